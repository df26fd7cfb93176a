/*
 * Hosts content against the main window's DataContext, which it copies when loaded; Escape closes
 * it.
 */
using System.ComponentModel;
using System.Windows;
using System.Windows.Input;

namespace InventoryPlus.Views.Others
{
    /// <summary>
    /// Interaction logic for HostWindowDlg.xaml
    /// </summary>
    public partial class HostWindowDlg
    {
        public HostWindowDlg()
        {
            InitializeComponent();
            Loaded += OnLoaded;
            Closing += HostWindowDlgBase_Closing;
        }

        void OnLoaded(object sender, RoutedEventArgs e)
        {
            KeyDown += OnKeyDown;
            // Bindings resolve only after load, against the context Application.Current.MainWindow
            // holds at that moment.
            DataContext = Application.Current.MainWindow.DataContext;
        }

        void OnKeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Escape) Close();
        }

        private void HostWindowDlgBase_Closing(object sender, CancelEventArgs e)
        {
            
        }
    }
}
