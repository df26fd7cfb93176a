/*
 * Shows a report page whose grid is filled on demand by calling the financial report view model's
 * trial_balance with the date in txtDate. The constructor binds the page to a view model from
 * ViewModelFactory. Loading the page presets the date to the login date. The extract button fills
 * grdReport, and the export item passes that grid to UiHelper.PrintGrid.
 */
using InventoryPlus.ViewModel;
using System.Windows.Input;
using System.Windows.Controls;
using System.Windows;
using Business.Data;
using DevExpress.Xpf.Bars;
// ReSharper disable UnusedParameter.Local

namespace InventoryPlus.Views.Reports
{
    /// <summary>
    /// Interaction logic for TradingAccount.xaml
    /// </summary>
    public partial class TradingAccount : Page
    {
        public FinancialReportViewModel Vm { get; private set; }

        public TradingAccount()
        {
            InitializeComponent();
            
            Vm = ViewModelFactory.GetFinancialReportViewModel();
            DataContext = Vm;
            Loaded += OnPageLoaded;
        }

        private void OnPageLoaded(object sender, RoutedEventArgs e)
        {
            // ReSharper disable once PossibleInvalidOperationException
            txtDate.EditValue = InventoryPlus.Library.Utility.Instance.LoginDate;
        }

        private void BtnExtract_OnClick(object sender, RoutedEventArgs e)
        {
            // The grid's rows are replaced with whatever trial_balance returns for the chosen
            // date, and nothing is kept on the page between clicks.
            var trail_balance = Vm.trial_balance(txtDate.DateTime);
            grdReport.ItemsSource = trail_balance;
        }

        private void BtnPrint_Click(object sender, RoutedEventArgs e)
        {
            
        }

        private void BtnExport_ItemClick(object sender, ItemClickEventArgs e)
        {
            UiHelper.PrintGrid(grdReport, Window.GetWindow(this));
        }

        private void gv_MouseDoubleClick(object sender, MouseButtonEventArgs e)
        {
            
        }
        
        private void gv_OnPreviewKeyDown(object sender, KeyEventArgs e)
        {
           
        }
    }
}
