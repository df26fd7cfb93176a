/*
 * Shows a report of physical stock ledger lines for a chosen date range, with a grid on screen and
 * a printable report. When the page loads, it binds to the general ledger view model and sets the
 * from-date to the first day of the login month. Extract queries the ledger, fills in each row's
 * item name, unit name, incoming stock and balance, then stores the rows as the grid's source and
 * enables Print. Print reads back that same stored source, so it shows whatever Extract last
 * loaded, with company details and the date range.
 */
using DevExpress.Xpf.Bars;

using InventoryPlus.ViewModel;

using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using static InventoryPlus.Library.Utility;
using DevExpress.XtraReports.UI;
using System.IO;
using Business.Data;
using Common.Utilities;
using InventoryPlus.Service;
using InventoryPlus.Library;

namespace InventoryPlus.Views.Reports
{
    /// <summary>
    /// Interaction logic for PhysicalStockVerificationReport.xaml
    /// </summary>
    public partial class PhysicalStockVerificationReport : Page
    {
        #region Variables

        /// <summary>
        /// Backing field for Vm; the constructor fills it from the view model factory.
        /// </summary>
        GeneralLedgerViewModel vm;

        #endregion

        public GeneralLedgerViewModel Vm
        {
            get { return vm; }
            set { vm = value; }
        }

        #region Constructors
        public PhysicalStockVerificationReport()
        {
            InitializeComponent();
            this.Loaded += PhysicalStockVerificationReport_Loaded; ;
            this.Vm = ViewModelFactory.GetGeneralLedgerViewModel();
            // The DataContext is set here and set again on Loaded.
            this.DataContext = Vm;
        }

        private void PhysicalStockVerificationReport_Loaded(object sender, RoutedEventArgs e)
        {
            DataContext = Vm;

            UiHelper.UpdateLabelLayout(this);

            DateTime _Login_Date = InventoryPlus.Library.Utility.Instance.LoginDate;
            // Only the month and year of the login date are kept, so a login on the 17th of March
            // gives 1 March of that year; the to-date is left unchanged.
            txtFromDate.EditValue = new DateTime(_Login_Date.Year, _Login_Date.Month, 1);

            UiHelper.ApplyColumnSettings(grdReportDetails);
            Vm.LoadContent();
        }

        #endregion
        private void btnExtract_Click(object sender, RoutedEventArgs e)
        {
            LoadData();
        }
        private void LoadData()
        {            
            UiHelper.BeginBusyCheck();
            // Both dates are formatted as yyyy-MM-dd, the same form strftime produces, so the
            // string comparison follows date order. Both bounds are inclusive, so equal from and
            // to dates select that single day.
            string _where = string.Format(" 1=1 " + Environment.NewLine +
                " AND Stock_Type_ID=" + StockType.Physical.ID + Environment.NewLine +
                " AND strftime('%Y-%m-%d', Stock_Register_Ledger.Transaction_Date)>='{0}'" + Environment.NewLine +
                " AND strftime('%Y-%m-%d', Stock_Register_Ledger.Transaction_Date)<='{1}'" + Environment.NewLine +
                " AND Stock_Register_Ledger.Transaction_Table_ID_ID={2}",
                txtFromDate.DateTime.Date.ToString("yyyy-MM-dd"),
                txtToDate.DateTime.Date.ToString("yyyy-MM-dd"),
                4);
            // The rows are copied into an observable collection so the grid can bind to them.
            ObservableCollection<Business.Data.Stock_Register_Ledger> stock = RepositoryServiceRouter.Instance.GetStock_Register_Ledger(_where).ToObservableCollection<Business.Data.Stock_Register_Ledger>();

            foreach (Business.Data.Stock_Register_Ledger ledgerLine in stock)
            {
                var item = Service.ServiceFactory.Inventory.GetItemById(ledgerLine.Item_ID);
                // A missing item or a null name becomes an empty string, so the Item_Name column
                // never holds null.
                ledgerLine.Item_Name = ((item != null) ? item.Item_Name : null);
                if (ledgerLine.Item_Name == null) { ledgerLine.Item_Name = ""; }

                // Missing values count as zero, so a multiplier of 12 with an IN quantity of 5
                // gives 60, and a missing multiplier gives 0.
                ledgerLine.Incoimg_Stock = (ledgerLine.IN_Stock_Qty_Multiplier ?? 0m) * (ledgerLine.IN_Quantity ?? 0m);
                ledgerLine.Unit_Type_Name = InventoryPlus.Library.Utility.Instance.GetUnitTypeName(ledgerLine.Unit_Type_ID);

                // Adjustment rows and all other rows alike subtract the outgoing quantity, so IN 10
                // and OUT 3 give 7.
                ledgerLine.Balance_Quantity = (ledgerLine.IN_Quantity ?? 0m) - (ledgerLine.OUT_Quantity ?? 0m);
            }

            // btnPrint_Click reads this source back, so the printed report matches the last
            // extract.
            dsInvoiceReport.SourceData = stock;
            btnPrint.IsEnabled = true;
        }

        private void BtnAdd_Item_Click(object sender, ItemClickEventArgs e)
        {
            // Prints the grid as it appears on screen, not the report layout used by
            // btnPrint_Click.
            UiHelper.PrintGrid(grdReportDetails, (Window)Window.GetWindow(this));

        }
        private void btnPrint_Click(object sender, RoutedEventArgs e)
        {
            UiHelper.BeginBusyCheck();
            XtraReport print = InventoryPlus.Library.Utility.Instance.CreatePrintableReport();
            Stream layout = InventoryPlus.Library.Utility.Instance.GetReportStream(46);
            // The band names looked up below come from this loaded layout, so it must be loaded
            // before those lookups.
            print.LoadLayout(layout);
            var detailBand = print.Bands["InvoiceReportDetail"] as DetailReportBand;
            detailBand.DataSource = dsInvoiceReport.SourceData;
            List<Business.Data.company_Info> cmpInfo = new List<Business.Data.company_Info>();
            // The company record is wrapped in a one-item list so that it can serve as a band data
            // source.
            cmpInfo.Add(InventoryPlus.Library.Utility.Instance.GetCompanyInfo());

            // The from and to dates from the pickers are stored on the company record so the
            // printed report can show the period.
            cmpInfo.FirstOrDefault().DateTime = txtFromDate.DateTime;
            cmpInfo.FirstOrDefault().DateTime2 = txtToDate.DateTime;

            ((DetailReportBand)print.Bands["CompanyInfo"]).DataSource = cmpInfo;

            DxPreview previewForm = DxPreview.GetInstance();
            // The document is built before it is handed to the preview control.
            print.CreateDocument();
            previewForm.PreviewControl.DocumentSource = print;
            previewForm.Topmost = true;
            previewForm.Show();
        }


    }
}
