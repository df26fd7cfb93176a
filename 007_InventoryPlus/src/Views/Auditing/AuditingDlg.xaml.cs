/*
 * Themed dialog window that binds a factory-built general ledger view model as its DataContext. It
 * applies the shared background colour when it loads.
 */
using DevExpress.Xpf.Core;
using InventoryPlus.Library;
using InventoryPlus.ViewModel;
using NLog;
using System.Windows;
using System.Windows.Controls;

namespace InventoryPlus.Views.Auditing
{
    /// <summary>
    /// Interaction logic for AuditingDlg.xaml
    /// </summary>
    public partial class AuditingDlg : ThemedWindow
    {
        public GeneralLedgerViewModel Vm { get; private set; }

        public AuditingDlg()
        {
            InitializeComponent();
            Loaded += (s, e) =>
            {
                this.Background = InventoryPlus.Library.Utility.Instance.GetBackgrndColor();
            };

            // Whatever path closes the window, Closing sets DialogResult to false.
            Closing += (s, e) => { DialogResult = false; };

            Vm = ViewModelFactory.GetGeneralLedgerViewModel();
            this.DataContext = Vm;
        }
    }
}
