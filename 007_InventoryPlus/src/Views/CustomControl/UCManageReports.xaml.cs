/*
 * User control for managing report configuration. Its constructor binds a factory-built
 * ReportConfigViewModel as the DataContext, so the XAML bindings resolve against it.
 */
using DevExpress.Xpf.Grid;
using InventoryPlus.ViewModel;
using NLog;
using System.Windows;
using System.Windows.Controls;

namespace InventoryPlus.Views.CustomControl
{
    /// <summary>
    /// Interaction logic for UCManageReports.xaml
    /// </summary>
    public partial class UCManageReports : UserControl
    {
        private static Logger logger = LogManager.GetLogger("UCManageReports");

        #region Constructor

        public UCManageReports()
        {
            InitializeComponent();
            Loaded += UCManageReports_Loaded;

            Vm = ViewModelFactory.GetReportConfigViewModel();
            this.DataContext = Vm;
        }

        public ReportConfigViewModel Vm
        {
            get;
            private set;
        }

        #endregion

        #region EventHandlers

        /// <summary>
        /// This Loaded handler has an empty body, so loading does nothing beyond the setup the
        /// constructor already did.
        /// </summary>
        private void UCManageReports_Loaded(object sender, RoutedEventArgs e)
        {
        }

        #endregion
    }
}
