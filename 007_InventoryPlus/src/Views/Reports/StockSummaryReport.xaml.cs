/*
 * Builds a stock summary report page: on load it sets default dates, applies role-based hiding of
 * the value and location parts, restores a saved grid layout and runs an initial filter pass.
 * Extract picks a set of items from the checked scope box (all items, one item, a group subtree, a
 * category subtree, or slow-moving stock) and fills the view model's StockSummaryColl. Rows are
 * computed either by a reporting service, when it reports itself available, or by the view model.
 * ApplyFilters then trims rows and sets grid columns, the print button and the custom report
 * choices. The grid layout is saved under layout record 4 when the grid view unloads, and printing
 * binds company info and the rows into an XtraReport shown in a preview window.
 */
using DevExpress.Xpf.Bars;
using DevExpress.XtraReports.UI;
using Business.Data;
using InventoryPlus.Service;
using InventoryPlus.ViewModel;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace InventoryPlus.Views.Reports
{
    /// <summary>
    /// Interaction logic for StockSummaryReport.xaml
    /// </summary>
    public partial class StockSummaryReport : Page
    {
        #region Properties
        /// <summary>
        /// Also the page's DataContext; its StockSummaryColl holds the current report rows and is
        /// replaced as a whole by each extraction and filter pass.
        /// </summary>
        public StockbookViewModel Vm { get; set; }
        #endregion

        #region Ctor and Initialize
        public StockSummaryReport():base()
        {
            InitializeComponent();
            // Set before the handlers are attached so the Loaded handler can rely on Vm and its
            // collections.
            Vm = ViewModelFactory.GetStockbookViewModel();
            this.DataContext = Vm;
            this.KeyDown += StockSummaryReport_KeyDown;
            Loaded += StockSummaryReport_Loaded;
        }
        #endregion

        #region Events
        private void StockSummaryReport_Loaded(object sender, RoutedEventArgs e)
        {
            // The slow-moving range defaults to one year back up to today, both taken from the
            // server date with the time part dropped, not from the local clock.
            txtFromDateSlowMOving.EditValue = Library.Utility.Instance.GetServerDate().AddYears(-1).Date;
            txtToDateSlowMOving.EditValue = Library.Utility.Instance.GetServerDate().Date;
            // ApplyFilters below enumerates StockSummaryColl, so a null list is first replaced
            // with an empty one.
            if (Vm.StockSummaryColl == null)
                Vm.StockSummaryColl = new System.Collections.Generic.List<Sales_Ledger>();
            if (UserRightsParent.RolePermission(Constants.USR__REPORT_STOCK_SUMMARY, Constants.USR_ADDITIONAL_STOCK_SUMMARY__HIDE_VALUE_IN_REPORT) == true)
                grdStockBook.Columns.Where(c => c.FieldName == "value").FirstOrDefault().Visible = false;
            // With the hide-location right, the location combo and its separator collapse and
            // selectedLocation is left as is; otherwise it becomes -2, which ApplyFilters checks
            // to show the location column.
            if (UserRightsParent.RolePermission(Constants.USR__REPORT_STOCK_SUMMARY, Constants.USR_ADDITIONAL_STOCK_SUMMARY__HIDE_LOCATION_COL) == true)
            {
                cmbLocations.Visibility = seperatorLocations.Visibility = System.Windows.Visibility.Collapsed;
            }
            else
            {
                Vm.selectedLocation = -2;
            }
            // Starts with no item or group chosen; ExtractData returns early while these combos
            // have no EditValue.
            cmbItems.SelectedIndex = -1;

            cmbGroups.SelectedIndex = -1;

            chkAllItems.IsChecked = true;
            // Runs on the empty or existing rows so the print button and columns match the current
            // data before any extraction.
            ApplyFilters();
            UiHelper.ApplyColumnSettings(grdStockBook);
            // Every time the grid view leaves the visual tree its layout is written back through
            // grdStockBookView_Unloaded.
            grdStockBook.View.Unloaded += grdStockBookView_Unloaded;
            // Restoring is best effort: any error while reading or applying the stored bytes is
            // swallowed and the grid keeps its current layout.
            try
            {
                Layout_Info layout = Library.Utility.Instance.FindLayoutInfo(4);
                if (layout != null && layout.LayoutData != null)
                    grdStockBook.RestoreLayoutFromStream(new MemoryStream(layout.LayoutData));
            }
            catch
            { }
        }

        /// <summary>
        /// Serializes the grid layout and upserts layout record 4: an existing record found by
        /// FindLayoutInfo is updated, otherwise a new one is created.
        /// </summary>
        private void grdStockBookView_Unloaded(object sender, RoutedEventArgs e)
        {
            MemoryStream stream = new MemoryStream();
            grdStockBook.SaveLayoutToStream(stream);
            stream.Seek(0, SeekOrigin.Begin);
            Layout_Info layout = Library.Utility.Instance.FindLayoutInfo(4);
            if (layout == null)
                layout = new Layout_Info();
            layout.FormId = 4;
            layout.LayoutData = stream.ToArray();
            Library.Utility.Instance.SaveLayout(layout);
        }

        /// <summary>
        /// Ctrl+Shift+S asks for confirmation, then passes the stored layout record 4 to
        /// SaveUserLayout and reloads the page; every other key passes through.
        /// </summary>
        private void StockSummaryReport_KeyDown(object sender, KeyEventArgs e)
        {
            Key keyPressed = e.Key;
            switch (keyPressed)
            {
                case Key.S:
                    // Only the Control and Shift bits are tested, so holding Alt as well still
                    // triggers the save.
                    if ((Keyboard.Modifiers & ModifierKeys.Control) == ModifierKeys.Control
                        && (Keyboard.Modifiers & ModifierKeys.Shift) == ModifierKeys.Shift)
                    {
                        // Marked handled before the prompt, so the key is consumed even when the
                        // answer is No.
                        e.Handled = true;
                        if (MessageBox.Show(Constants.MSG_CONFIRM_SAVE_LAYOUT, Application.Current.MainWindow.Title,
                                            MessageBoxButton.YesNo, MessageBoxImage.Information, MessageBoxResult.No) == MessageBoxResult.No)
                            return;
                        // Uses the record as stored by FindLayoutInfo; nothing here serializes the
                        // on-screen grid first.
                        Layout_Info layout = Library.Utility.Instance.FindLayoutInfo(4);
                        if (layout != null)
                            Library.Utility.Instance.SaveUserLayout(layout);
                        NavigationService.Refresh();
                    }
                    break;
                default:
                    break;
            }
        }
        #endregion

        #region UI Events
        private void btnExtract_Click(object sender, RoutedEventArgs e)
        {
            ExtractData();
        }

        /// <summary>
        /// Slow-moving stock takes priority over the other scope boxes and ends the method.
        /// Otherwise each scope box is tested in turn; a scope whose combo has no selection stops
        /// the whole method. Group and category scopes expand to the chosen node plus its child ids
        /// from ItemGroupsColl or ItemsCategories, so a parent pulls in its descendants.
        /// </summary>
        private void ExtractData()
        {
            if (chkSlowMovingStock.IsChecked == true)
            {
                UiHelper.BeginBusyCheck();
                ExtractSlowMovingStock();
                return;
            }

            if (chkAllItems.IsChecked == true)
            {
                UiHelper.BeginBusyCheck();
                UpdateUI(ServiceFactory.Inventory.GetAllItems(false).ToList());
            }

            if (chkSelectedItem.IsChecked == true)
            {
                UiHelper.BeginBusyCheck();
                if (cmbItems.EditValue == null)
                    return;
                UpdateUI(ServiceFactory.Inventory.GetAllItems(false).Where(s => s.Item_Id == ((Items)cmbItems.EditValue).Item_Id).ToList());
            }

            if (chkAllGroup.IsChecked == true)
            {
                UiHelper.BeginBusyCheck();
                if (cmbGroups.EditValue == null)
                    return;
                List<long> lstGroups = Library.Utility.Instance.CollectChildGroupIds(((Item_groups)cmbGroups.EditValue).GroupId, Vm.ItemGroupsColl);
                UpdateUI(ServiceFactory.Inventory.GetAllItems(false).Where(s => lstGroups.Contains(s.item_group)).ToList());
            }

            if (chkAllCategory.IsChecked == true)
            {
                if (cmbCategory.EditValue == null)
                    return;
                List<long> lstCategory = Library.Utility.Instance.CollectChildCategoryIds(((Item_Category)cmbCategory.EditValue).CategoryId, Vm.ItemsCategories);

                // Items without a category are compared as 0 and match only if 0 is among the
                // collected category ids.
                UpdateUI(ServiceFactory.Inventory.GetAllItems(false).Where(s => lstCategory.Contains(s.category ?? 0)).ToList());
            }
        }

        /// <summary>
        /// Builds a date-range filter text from resource fragments, the database helper's text and
        /// the two picked dates, plus an optional group prefix, and asks the view model for ids of
        /// items not included in sales. Summary rows for those items are kept only where
        /// ledgerBalance is at or below the entered quantity: with 5, balances of 5, 0 and -2 stay
        /// and 6 goes.
        /// </summary>
        private void ExtractSlowMovingStock()
        {
            string strQuery = "";
            string dateFilter = ResourceTable.GetString(26858) + InvPlusDbHelper.Instance.ToString()
                + ResourceTable.GetString(26866) + InvPlusDbHelper.Instance.ToString()
                + ResourceTable.GetString(26879) + txtFromDateSlowMOving.DateTime.ToString()
                + ResourceTable.GetString(26877) + InvPlusDbHelper.Instance.ToString()
                + ResourceTable.GetString(26821) + InvPlusDbHelper.Instance.ToString()
                + ResourceTable.GetString(26879) + txtToDateSlowMOving.DateTime.ToString()
                + ResourceTable.GetString(26834);
            if (chkAllGroup.IsChecked == true)
            {
                if (cmbGroups.EditValue != null)
                {
                    long Id = ((Item_groups)cmbGroups.EditValue).GroupId;
                    // Only the chosen group id is used here, not its child groups as in
                    // ExtractData.
                    strQuery = Id.ToString() + ResourceTable.GetString(26838);
                }
            }
            List<long> Itms = Vm.GetProductsNotIncludedInSales(strQuery, dateFilter);
            Vm.StockSummaryColl = new List<Sales_Ledger>();
            // Computed synchronously on the UI thread with no progress reporter.
            Vm.StockSummaryColl = Vm.GetStockSummaryReportAllItems(ServiceFactory.Inventory.GetAllItems(false).Where(s => Itms.Contains(s.Item_Id)).ToList(), null);
            // Convert.ToDecimal turns a null EditValue into 0, so an empty quantity box keeps only
            // balances of zero or below.
            Vm.StockSummaryColl = Vm.StockSummaryColl.Where(s => s.ledgerBalance <= Convert.ToDecimal(txtSlowMovingQuantity.EditValue)).ToList();
            ApplyFilters();
        }

        /// <summary>
        /// A Progress created on the UI thread runs both its constructor callback (tooltip) and the
        /// ProgressChanged handler for each report. cnt counts reports and is a double so the
        /// percentage is not integer division: 25 reports against 100 items give 25, where integer
        /// math would give 0.
        /// </summary>
        private async void UpdateUI(List<Items> Itms)
        {
            double cnt = 0;
            var progress = new Progress<string>(data => dxProgress.ToolTip = data);
            progress.ProgressChanged += delegate (object senderProg, string value)
            {
                cnt = cnt + 1;
                Dispatcher.Invoke(new Action(() =>
                {
                    dxProgress.Content = cnt.ToString() + ResourceTable.GetString(26563) + Itms.Count.ToString() + ResourceTable.GetString(26561) + value;
                    dxProgress.Value = cnt / Itms.Count * 100;
                }), new object[0]);
            };
            Stopwatch timer = new Stopwatch();
            dxProgress.Visibility = Visibility.Visible;
            // Cleared before the work so each group's rows are appended to a fresh list.
            this.Vm.StockSummaryColl = new List<Sales_Ledger>();
            timer.Start();
            if (chkAllItems.IsChecked == true)
            {
                // Groups run one after another, each awaited before the next starts, so AddRange
                // calls on the shared list do not overlap. In this branch Itms only supplies the
                // progress total; rows come from Vm.ItemsColl filtered by group.
                foreach (Item_groups gp in Vm.ItemGroupsColl)
                {
                    await Task.Run(() =>
                    {
                        // Availability is checked per group, so one run can take some groups from
                        // the service and others from the view model.
                        if (!ReportingServiceClient.Instance.IsServiceAvailable)
                        {
                            Vm.GetStockSummaryReportAllItems(Vm.ItemsColl.Where(s => s.item_group == gp.GroupId).ToList(), progress);
                            return;
                        }
                        Vm.StockSummaryColl.AddRange(ReportingServiceClient.Instance.GetStockSummaryReportAllItems(Vm.ItemsColl.Where(s => s.item_group == gp.GroupId).ToList()));
                    });
                }
                // The per-group results are re-sorted by item name; the single-scope branch keeps
                // the order returned.
                Vm.StockSummaryColl = Vm.StockSummaryColl.OrderBy(c => c.itemName).ToList();
            }
            else
            {
                await Task.Run(() =>
                {
                    if (!ReportingServiceClient.Instance.IsServiceAvailable)
                    {
                        Vm.GetStockSummaryReportAllItems(Itms, progress);
                        return;
                    }
                    Vm.StockSummaryColl = ReportingServiceClient.Instance.GetStockSummaryReportAllItems(Itms);
                });
            }

            // Await resumes on the UI context, so filtering and column changes here run on the UI
            // thread.
            ApplyFilters();
            timer.Stop();
            TimeSpan timespan = timer.Elapsed;

            // Seconds is the 0 to 59 component, not the total; 1.25 s gives 1 and 250 for the
            // first format, 0.4 s gives 400 for the second.
            string time_elapsed = timespan.Seconds > 0
                ? String.Format(ResourceTable.GetString(26575), timespan.Seconds, timespan.Milliseconds)
                : String.Format(ResourceTable.GetString(26567), timespan.Milliseconds);

            dxProgress.Content = ResourceTable.GetString(26590) + time_elapsed;

            // The completion text stays up for this delay before the bar is collapsed.
            await Task.Delay(ConstantProvider.DecodeInt(80));

            dxProgress.Visibility = Visibility.Collapsed;
        }

        /// <summary>
        /// Runs after every data change and on load; it rewrites StockSummaryColl and the
        /// visibility of grid columns, print button and custom report list.
        /// </summary>
        private void ApplyFilters()
        {
            System.Nullable<bool> chkIncludeZero = chkIncludeAllZeroLedger.IsChecked;
            if (chkIncludeZero == true)
            {
                // ToList keeps every row in a new list, so the RemoveAll calls below never touch
                // the list handed back by the view model.
                Vm.StockSummaryColl = Vm.StockSummaryColl.ToList();
            }
            else
            {
                // Unless zero balances are included, only rows with a positive quantity remain.
                var removedFilter = Vm.StockSummaryColl.Where(s => s.quantity > 0).ToList();
                Vm.StockSummaryColl = removedFilter;
            }

            // For each item in Vm.ItemsColl and each unit in its rows, quantities are summed; rows
            // stay only when the item's reorder level is nonzero and the total does not exceed it.
            // With a level of 10, a total of 8 stays and 12 is removed; a missing or zero level
            // removes all of that item's rows.
            if (chkReOrderQtyStock.IsChecked == true)
            {
                foreach (Items itm in Vm.ItemsColl)
                {
                    Items item = BranchSqlHelper.Instance.GetItem(itm.Item_Id);
                    var units = Vm.StockSummaryColl.Where(s => s.ItemId == itm.Item_Id).Select(s => s.unit).ToList();
                    foreach (long unit in units)
                    {
                        decimal quantity = Vm.StockSummaryColl.Where(s => s.ItemId == itm.Item_Id && s.unit == unit).Sum(s => s.quantity);
                        short reorderQty = item.Re_Order_Quantity.GetValueOrDefault(0);
                        if (reorderQty != 0 && !(quantity > reorderQty))
                            continue;
                        Vm.StockSummaryColl.RemoveAll(s => s.ItemId == itm.Item_Id && s.unit == unit);
                    }
                }
            }

            // Sales-related columns appear only when at least one row carries a sales number.
            if (Vm.StockSummaryColl.Where(s => !string.IsNullOrEmpty(s.Sales_No)).Count() > 0)
            {
                grdStockBook.Columns[ResourceTable.GetString(26840)].Visible = false;
                grdStockBook.Columns[ResourceTable.GetString(26406)].Visible = true;
                grdStockBook.Columns[ResourceTable.GetString(26413)].Visible = true;
            }
            else
            {
                grdStockBook.Columns[ResourceTable.GetString(26413)].Visible = false;
                grdStockBook.Columns[ResourceTable.GetString(26406)].Visible = false;
            }

            // Custom layouts are listed only when there are rows and more than one choice; with
            // one choice the default report id is printed.
            if (Vm.StockSummaryColl.Count() > 0)
            {
                btnPrint.IsEnabled = true;
                List<ChoiceList> choiceList = new List<ChoiceList>();
                choiceList = Library.Utility.Instance.CustomizableReport(ConstantProvider.DecodeInt(28));
                grdCustomReports.Visibility = Visibility.Collapsed;
                if (choiceList.Count > 1)
                {
                    grdCustomReports.ItemsSource = choiceList;
                    grdCustomReports.Visibility = Visibility.Visible;
                }
            }
            else
            {
                btnPrint.IsEnabled = false;
            }

            // Repeated on each pass so the value column stays hidden after other columns are
            // switched on.
            if (UserRightsParent.RolePermission(Constants.USR__REPORT_STOCK_SUMMARY, Constants.USR_ADDITIONAL_STOCK_SUMMARY__HIDE_VALUE_IN_REPORT) == true)
                grdStockBook.Columns[ResourceTable.GetString(26420)].Visible = false;

            // Null values count as 0; value columns are shown once any row is positive and nothing
            // here hides them again.
            if (Vm.StockSummaryColl.Count(s => (s.value ?? 0) > 0) > 0)
            {
                grdStockBook.Columns[ResourceTable.GetString(26424)].Visible = true;
                grdStockBook.Columns[ResourceTable.GetString(26373)].Visible = true;
            }

            if (Vm.selectedLocation == -2)
                grdStockBook.Columns[ResourceTable.GetString(26386)].Visible = true;
        }
        #endregion

        private void cmbGroups_PopupOpened(object sender, RoutedEventArgs e)
        {
        }

        /// <summary>
        /// Shared handler for the filter boxes, which identifies the sender by comparing its
        /// Content text with resource strings. Checking a scope box unchecks the other scopes,
        /// making them act as one exclusive choice. The IsInitialized guard skips events raised
        /// while the XAML is still loading.
        /// </summary>
        private void chkFilter_Checked(object sender, RoutedEventArgs e)
        {
            if (this.IsInitialized == false)
                return;

            CheckBox chk = sender as CheckBox;
            if (chk.Content.ToString() == ResourceTable.GetString(26395))
            {
                chkIncludeAllZeroLedger.IsEnabled = true;
                chkIncludeAllZeroLedger.IsChecked = true;
            }

            if (chk.Content.ToString() == ResourceTable.GetString(26464))
            {
                chkAllGroup.IsChecked = false;
                chkSelectedItem.IsChecked = false;
                cmbGroups.SelectedIndex = -1;
                chkAllCategory.IsChecked = false;
            }
            if (chk.Content.ToString() == ResourceTable.GetString(26472))
            {
                chkAllGroup.IsChecked = false;
                chkAllItems.IsChecked = false;
                chkAllCategory.IsChecked = false;
            }
            if (chk.Content.ToString() == ResourceTable.GetString(26491))
            {
                chkSelectedItem.IsChecked = false;
                chkAllItems.IsChecked = false;
                chkAllCategory.IsChecked = false;
            }
            if (chk.Content.ToString() == ResourceTable.GetString(26434))
            {
                chkSelectedItem.IsChecked = false;
                chkAllItems.IsChecked = false;
                chkAllGroup.IsChecked = false;
            }
            // Shows the slow-moving quantity and date panels only while that box is checked.
            if (chk.Content.ToString() == ResourceTable.GetString(26451))
            {
                if (chkSlowMovingStock.IsChecked == true)
                {
                    spSlowMovingQty.Visibility = Visibility.Visible;
                    spSlowMovingDate.Visibility = Visibility.Visible;
                }
                else
                {
                    spSlowMovingQty.Visibility = Visibility.Collapsed;
                    spSlowMovingDate.Visibility = Visibility.Collapsed;
                }
            }
        }

        /// <summary>
        /// Builds a one-element company list stamped with the local print time and, unless location
        /// is hidden, the location text. The report layout comes from the default id or the picked
        /// custom report, then the company and row lists are bound to two detail bands and the
        /// document is shown in the shared preview window.
        /// </summary>
        private void btnPrint_Click(object sender, RoutedEventArgs e)
        {
            UiHelper.BeginBusyCheck();
            List<company_Info> itemcomp = new List<company_Info>();
            itemcomp.Add(Library.Utility.Instance.GetCompanyInfo());
            itemcomp.FirstOrDefault().PrintDate = DateTime.Now;
            if (UserRightsParent.RolePermission(Constants.USR__REPORT_STOCK_SUMMARY, Constants.USR_ADDITIONAL_STOCK_SUMMARY__HIDE_LOCATION_COL) == false)
                itemcomp.FirstOrDefault().StockLocation = cmbLocations.DisplayText;

            XtraReport rpt = Library.Utility.Instance.CreatePrintableReport();
            int id = ConstantProvider.DecodeInt(28);
            // A custom pick is honored only while the list is visible, that is, when the last
            // ApplyFilters found more than one choice.
            if (grdCustomReports.Visibility == Visibility.Visible)
            {
                if (grdCustomReports.CurrentItem != null)
                {
                    id = ((ChoiceList)grdCustomReports.CurrentItem).ValueID;
                }
            }
            Stream stream = Library.Utility.Instance.GetReportStream(id);
            rpt.LoadLayout(stream);
            (rpt.Bands[ResourceTable.GetString(26541)] as DetailReportBand).DataSource = itemcomp;
            (rpt.Bands[ResourceTable.GetString(26531)] as DetailReportBand).DataSource = Vm.StockSummaryColl;

            DxPreview dxPre = DxPreview.GetInstance();
            // The document is generated from the bound data before it is handed to the preview
            // control.
            rpt.CreateDocument();
            dxPre.PreviewControl.DocumentSource = rpt;
            dxPre.Topmost = true;
            dxPre.Show();
        }

        private void mnugridlayout_onExport(object sender, RoutedEventArgs e)
        {
            UiHelper.PrintGrid(grdStockBook, (Window)Window.GetWindow(this));
        }

        /// <summary>
        /// Clears the stored layout data of record 4, creating the record if absent, then reloads
        /// the page; the Loaded handler skips restoring when LayoutData is null.
        /// </summary>
        private void mnugridlayoutReset_onExport(object sender, ItemClickEventArgs e)
        {
            Layout_Info itmsvalue = Library.Utility.Instance.FindLayoutInfo(4);
            if(itmsvalue == null)
            {
                itmsvalue = new Layout_Info();
            }
            itmsvalue.FormId = 4;
            itmsvalue.LayoutData = null;
            Library.Utility.Instance.SaveLayout(itmsvalue);
            NavigationService.Refresh();
        }
    }
}
