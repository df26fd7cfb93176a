using DevExpress.Xpf.Core;


namespace InventoryPlus.Views.Others
{
    /// <summary>
    /// Interaction logic for NoteDlg.xaml
    /// </summary>
    public partial class NoteDlg: ThemedWindow
    {
        public NoteDlg()
        {
            // Creates txtNote from the XAML; txtNote stays null until this runs.
            InitializeComponent();
        }
    }
}
