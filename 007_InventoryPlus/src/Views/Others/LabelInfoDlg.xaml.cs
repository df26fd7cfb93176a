/*
 * Edits label settings through a SettingsViewModel from ViewModelFactory, which is set as
 * DataContext in the constructor. Save asks for confirmation before SaveLabelInfo runs. Clone
 * copies the selected grid row onto the next label type.
 */
using Business.Data;
using DevExpress.Xpf.Grid;
using InventoryPlus.ViewModel;
using System.Windows;
using System.Windows.Input;

namespace InventoryPlus.Views.Others
{
    /// <summary>
    /// Interaction logic for LabelInfoDlg.xaml
    /// </summary>
    public partial class LabelInfoDlg
    {
        public SettingsViewModel ViewModel2 { get; private set; }

        public LabelInfoDlg()
        {
            InitializeComponent();
            ViewModel2 = ViewModelFactory.GetSettingsViewModel();
            DataContext = ViewModel2;
            Loaded += OnLoaded;
        }

        void OnLoaded(object sender, RoutedEventArgs e)
        {
            KeyDown += OnKeyDown;
        }

        void OnKeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Escape) Close();
        }

        void btnSave_Click(object sender, RoutedEventArgs e)
        {
            // Answering No returns before anything is saved.
            if (MessageBox.Show("Are you sure you want to save the label information?", InventoryPlus.Library.Config.AppName, MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No) {
                return;
            }
            ViewModel2.SaveLabelInfo();
            MessageBox.Show("Label information saved.", InventoryPlus.Library.Config.AppName);
        }

        private void btnClose_Click(object sender, RoutedEventArgs e)
        {
            Close();
        }

        private void btnClone_Click(object sender, RoutedEventArgs e)
        {
            // If no row is current or the row isn't a Label_Info, the click does nothing.
            var copyInfo = grdLabelInfo.CurrentItem as Label_Info;
            if (copyInfo != null)
            {
                // The target is the entry for the next type id. For a row with label_type_id 2,
                // Clone receives that row, GetLabelInfo(3) and the name "label_type_id".
                ApplicationExtensions.Clone(copyInfo, ViewModel2.Settings.GetLabelInfo(copyInfo.label_type_id + 1), nameof(copyInfo.label_type_id));
                // The grid is refreshed so that it shows the copied values.
                grdLabelInfo.RefreshData();
            }
        }
    }
}
