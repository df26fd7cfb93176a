/*
 * Runs an expired-item stock report screen: the user picks a location, a date range, and one of
 * three item scopes (all items, one item or one item group). GetData turns those choices into one
 * condition string and passes it to the reporting service. The rows come back in the view model's
 * ExpiredItemColl, which Querybtn shows in the grid and PrintBtn_Click binds into a printable
 * report, so Print always reflects the last extract. Enter or a double-click on a grid row of
 * purchase type opens that purchase in a Purchase form.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using InventoryPlus.ViewModel;
using Business.Data;
using InventoryPlus.Library;
using DevExpress.Xpf.Editors;
using DevExpress.Mvvm;
using DevExpress.Xpf.Grid;
using DevExpress.XtraPrinting;
using DevExpress.XtraReports.UI;
using InventoryPlusPlugIn;
using System.ComponentModel.Composition;
using System.Windows.Input;

namespace InventoryPlus.Views.Reports
{
    public partial class ExpiredItemsReport
    {
        /// <summary>
        /// Holds the collections that feed the combo boxes and the ExpiredItemColl result shared by
        /// extract, grid and print.
        /// </summary>
        public StockbookViewModel Vm { get; private set; }
        public ExpiredItemsReport()
        {
            InitializeComponent();
            Vm = ViewModelFactory.GetStockbookViewModel();
            DataContext = Vm;
            Loaded += StockbookView_Loaded;
        }

        private void StockbookView_Loaded(object sender, RoutedEventArgs e)
        {
            // The combo sources are bound only once the view is loaded. Setting IsChecked in code
            // raises Checked rather than Click, so CheckBox_Click does not clear the other boxes
            // here.
            cmbItems.ItemsSource = Vm.ItemsColl;
            cmbGroups.ItemsSource = Vm.itemgroupColl;
            cmbLocations.ItemsSource = Vm.LocationColl;
            cmbLocations.ValueMember = "Id";
            cmbLocations.DisplayMember = "Location";
            cmbDays.SelectedIndex = 0;
            UiHelper.ApplyColumnSettings(grdStockBook);
            chkAllItem.IsChecked = true;
            cmbItems.SelectedIndex = 0;
        }

        private void BtnExtract_Click(object sender, RoutedEventArgs e)
        {
            GetData();
        }

        private void GetData()
        {
            // Fragments are appended in a fixed order: location, then dates, then item or group.
            // The finished string goes whole to GetExpiredItemStock.
            string selectCon = "";
            UiHelper.BeginBusyCheck();
            // A location filter is added only when one is selected (-1 means none) and its name is
            // not "All".
            if (Vm.selectedLocation != -1)
                if (InventoryPlus.Library.Utility.Instance.GetLocationName(Vm.selectedLocation) != "All")
                {
                    selectCon = string.Concat(selectCon, ResourceTable.GetString(26981));
                    // Quotes are doubled so a name such as Kid's Wear becomes Kid''s Wear inside
                    // the literal.
                    selectCon = string.Concat(selectCon, EscapeSql(InventoryPlus.Library.Utility.Instance.GetLocationName(Vm.selectedLocation)));
                }

            // Index 0 filters on the to-date alone with one date fragment. Every other choice
            // bounds the range with both the from-date and the to-date. Both paths use the
            // database-specific DateFunction and ToDbDate formatting.
            if (cmbDays.SelectedIndex == 0)
                selectCon = string.Concat(new string[] {
                    selectCon,
                    ResourceTable.GetString(26975),
                    InvPlusDbHelper.Instance.DateFunction,
                    ResourceTable.GetString(27041),
                    InvPlusDbHelper.Instance.DateFunction,
                    ResourceTable.GetString(27058),
                    InvPlusDbHelper.ToDbDate(txtToDate.DateTime),
                    ResourceTable.GetString(27056) });
            else
                selectCon = string.Concat(new string[] {
                    selectCon,
                    ResourceTable.GetString(26975),
                    InvPlusDbHelper.Instance.DateFunction,
                    ResourceTable.GetString(27060),
                    InvPlusDbHelper.Instance.DateFunction,
                    ResourceTable.GetString(27058),
                    InvPlusDbHelper.ToDbDate(txtFromDate.DateTime),
                    ResourceTable.GetString(27016),
                    InvPlusDbHelper.Instance.DateFunction,
                    ResourceTable.GetString(27058),
                    InvPlusDbHelper.ToDbDate(txtToDate.DateTime),
                    ResourceTable.GetString(27056) });

            // With no item picked the method returns without querying, so the grid and the Print
            // button keep their previous state.
            if (chkSelectedItem.IsChecked == true)
            {
                if (cmbItems.SelectedItem == null)
                    return;
                selectCon = string.Concat(selectCon, ResourceTable.GetString(27024), EscapeSql(cmbItems.EditValue.ToString()));
            }

            if (chkAllGroup.IsChecked == true)
            {
                if (cmbGroups.SelectedItem == null)
                    return;
                // Collects the ids of loaded items in the chosen group. For example, ids 4, 9 and
                // 12 are joined below as "4,9,12" between the two resource fragments.
                var itemIds = Vm.ItemsColl.Where(s => s.Item_Group_Id == Convert.ToInt64(cmbGroups.EditValue)).Select(s => s.Id.ToString()).ToList();
                // A group with no loaded items lists no rows: the grid is cleared and Print is
                // disabled without querying.
                if (itemIds.Count() > 0)
                {
                    selectCon = string.Concat(selectCon, ResourceTable.GetString(27111), itemIds.Aggregate((i, j) => i + "," + j), ResourceTable.GetString(27124));
                }
                else
                {
                    grdStockBook.ItemsSource = null;
                    btnPrint.IsEnabled = false;
                    return;
                }
            }

            // If none of the three boxes is checked, no item filter is added and only the location
            // and date conditions apply.
            Vm.ExpiredItemColl = ReportingServiceClient.Instance.GetExpiredItemStock(selectCon);
            Querybtn();
        }

        /// <summary>
        /// A null value passes through, and string.Concat then appends nothing for it.
        /// </summary>
        private static string EscapeSql(string value)
        {
            if (value == null)
                return null;
            return value.Replace("'", "''");
        }

        /// <summary>
        /// Binds the grid to the latest result and enables Print only when at least one row came
        /// back.
        /// </summary>
        private void Querybtn()
        {
            grdStockBook.ItemsSource = Vm.ExpiredItemColl;
            if (Vm.ExpiredItemColl.Count() > 0)
                btnPrint.IsEnabled = true;
            else
                btnPrint.IsEnabled = false;
        }

        /// <summary>
        /// Makes the three boxes, identified by their Tag, behave like a radio group: clicking one
        /// unchecks the other two. Clicking a checked box clears it and can leave none checked.
        /// </summary>
        private void CheckBox_Click(object sender, RoutedEventArgs e)
        {
            if (!this.IsLoaded)
                return;

            CheckBox chk = sender as CheckBox;
            if ((string)((sender as CheckBox).Tag) == "ChkAllItem")
            {
                this.chkAllGroup.IsChecked = false;
                this.chkSelectedItem.IsChecked = false;
            }
            if ((string)(chk.Tag) == "ChkSelectedItem")
            {
                this.chkAllGroup.IsChecked = false;
                this.chkAllItem.IsChecked = false;
            }
            if ((string)(chk.Tag) == "ChkAllGroup")
            {
                this.chkAllItem.IsChecked = false;
                this.chkSelectedItem.IsChecked = false;
            }
        }

        private void ExportExcelBtn_Click(object sender, RoutedEventArgs e)
        {
            // Hands the grid and its owning window to UiHelper.PrintGrid.
            UiHelper.PrintGrid(grdStockBook, Window.GetWindow(this));
        }

        private void PrintBtn_Click(object sender, RoutedEventArgs e)
        {
            UiHelper.BeginBusyCheck();
            // The report's header band expects a list, so the single company record is wrapped in
            // one and stamped with the current time as its print date.
            List<company_Info> companyinfo = new List<company_Info>();
            companyinfo.Add(Library.Utility.Instance.GetCompanyInfo());
            companyinfo.FirstOrDefault().PrintDate = DateTime.Now;

            XtraReport report = Library.Utility.Instance.CreatePrintableReport();
            // Loads the stored layout, then binds data to bands looked up by name. A band name
            // missing from the layout would leave table0 or table1 null.
            var stream = Library.Utility.Instance.GetReportStream(29);
            report.LoadLayout(stream);

            DetailReportBand table0 = report.Bands[ResourceTable.GetString(26662)] as DetailReportBand;
            table0.DataSource = companyinfo;

            DetailReportBand table1 = report.Bands["DetailReport"] as DetailReportBand;
            table1.DataSource = Vm.ExpiredItemColl;

            DxPreview preview = DxPreview.GetInstance();
            // The document is built before it is handed to the preview, which is then shown
            // modally on top.
            report.CreateDocument();
            preview.PreviewControl.DocumentSource = report;
            preview.Topmost = true;
            preview.ShowDialog();
        }

        private void CmbDays_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            if (!this.IsLoaded)
                return;

            // Ranges count back from the login date and include both ends. Index 2 gives login-6
            // to login, which is 7 days; indices 3, 4 and 5 give 30, 60 and 90 days. Indices 0 and
            // 1 both set both dates to the login date.
            switch (cmbDays.SelectedIndex)
            {
                case 0:
                    txtFromDate.DateTime = Convert.ToDateTime(InventoryPlus.Library.Utility.Instance.LoginDate);
                    txtToDate.DateTime = Convert.ToDateTime(InventoryPlus.Library.Utility.Instance.LoginDate);
                    break;
                case 1:
                    txtFromDate.DateTime = Convert.ToDateTime(InventoryPlus.Library.Utility.Instance.LoginDate);
                    txtToDate.DateTime = Convert.ToDateTime(InventoryPlus.Library.Utility.Instance.LoginDate);
                    break;
                case 2:
                    txtFromDate.DateTime = Convert.ToDateTime(InventoryPlus.Library.Utility.Instance.LoginDate).AddDays(-6);
                    txtToDate.DateTime = Convert.ToDateTime(InventoryPlus.Library.Utility.Instance.LoginDate);
                    break;
                case 3:
                    txtFromDate.DateTime = Convert.ToDateTime(InventoryPlus.Library.Utility.Instance.LoginDate).AddDays(-29);
                    txtToDate.DateTime = Convert.ToDateTime(InventoryPlus.Library.Utility.Instance.LoginDate);
                    break;
                case 4:
                    txtFromDate.DateTime = Convert.ToDateTime(InventoryPlus.Library.Utility.Instance.LoginDate).AddDays(-59);
                    txtToDate.DateTime = Convert.ToDateTime(InventoryPlus.Library.Utility.Instance.LoginDate);
                    break;
                case 5:
                    txtFromDate.DateTime = Convert.ToDateTime(InventoryPlus.Library.Utility.Instance.LoginDate).AddDays(-89);
                    txtToDate.DateTime = Convert.ToDateTime(InventoryPlus.Library.Utility.Instance.LoginDate);
                    break;
            }
        }

        private void TableView_KeyDown(object sender, KeyEventArgs e)
        {
            // The Enter key pressed in the grid takes the same path as a double-click on the
            // current row.
            if (e.Key != Key.Enter)
                return;
            DoubleClick();
        }

        private void TableView_MouseDoubleClick(object sender, MouseButtonEventArgs e)
        {
            DoubleClick();
        }

        /// <summary>
        /// Acts only when the current row is a Sales_Ledger whose PurchaseType is "purchase"; any
        /// other row does nothing.
        /// </summary>
        private void DoubleClick()
        {
            if(grdStockBook.CurrentItem==null) return;
            Sales_Ledger salesLedger = (grdStockBook.CurrentItem) as Sales_Ledger;
            if (salesLedger == null) return;

            if (salesLedger.PurchaseType == "purchase")
            {
                Purchase purchase = new Purchase();
                // The header fields are filled inside the form's Loaded handler, after the form
                // has initialised its view model. LoadPurchase runs only once RefNo, type,
                // location and date are set. The date box and focus are set last so the loaded
                // purchase does not overwrite them.
                purchase.Loaded += (o, args) =>
                {
                    if (salesLedger.PurchaseType == ResourceTable.GetString(26744))
                        purchase.rbtnPurchase.IsChecked = true;
                    purchase.Vm.SelectedPurchaseHeader.RefNo = salesLedger.RefNo;
                    purchase.Vm.SelectedPurchaseHeader.PurchaseType = salesLedger.PurchaseType;
                    purchase.Vm.SelectedPurchaseHeader.Location = salesLedger.Location;
                    purchase.Vm.SelectedPurchaseHeader.InvDate = salesLedger.InvDate.Value.Date;
                    purchase.Vm.PurchaseType = salesLedger.PurchaseType;
                    purchase.LoadPurchase();
                    purchase.txtInvDate.DateTime = salesLedger.InvDate.Value.Date;
                    purchase.txtRefNo.Focus();
                };
                // The Purchase form is hosted through CommonFun.setFormView in the nearest parent
                // WrapPanel of this report.
                CommonFun.setFormView(this.FindParent<WrapPanel>(), purchase);
            }
        }
    }
}
