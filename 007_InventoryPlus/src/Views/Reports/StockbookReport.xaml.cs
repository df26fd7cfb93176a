/*
 * Code-behind for a stock book report page. Pressing Extract builds an item list filtered by the
 * chosen item, group or category, then fetches stock rows in parallel batches, either from a
 * reporting service or from the view model. ExtractData then sets up the grid's grouping and which
 * columns show, based on the check boxes and user rights. The grid layout is stored under the
 * stock book form id: it is restored on load, saved when the grid views unload, and reset through
 * Ctrl+Shift+P or a menu item. Printing fills a report layout chosen from the custom report grid
 * with company details and the fetched rows.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Markup;
using Business.Data;
using Common.Utilities;
using DevExpress.Xpf.Bars;
using DevExpress.XtraReports.UI;
using InventoryPlus.Library;
using InventoryPlus.Service;
using InventoryPlus.ViewModel;
using CheckBox = System.Windows.Controls.CheckBox;
using MessageBox = System.Windows.MessageBox;

namespace InventoryPlus.Views.Reports
{
    /// <summary>
    /// Interaction logic for StockbookReport.xaml
    /// </summary>
    public partial class StockbookReport
    {
        #region Properties
        /// <summary>
        /// Backing field for Vm; the constructor sets it from the factory and also uses it as the
        /// DataContext, so XAML bindings and code-behind share one view model.
        /// </summary>
        private StockbookViewModel _vm;
        public StockbookViewModel Vm
        {
            get { return _vm; }
            set { _vm = value; }
        }
        #endregion
        #region Constructors
        public StockbookReport()
        {
            InitializeComponent();
            Vm = ViewModelFactory.GetStockbookViewModel();
            DataContext = Vm;
            // Control defaults and the layout restore are done in OnLoaded, after the visual tree
            // exists, not in the constructor.
            Loaded += OnLoaded;
            PreviewKeyDown += StockbookReport_PreviewKeyDown;
        }

        #endregion
        #region Methods

        #region Events
        private void OnLoaded(object sender, RoutedEventArgs e)
        {
            // Makes bound dates and numbers format with the current culture instead of the WPF
            // default language.
            Language = XmlLanguage.GetLanguage(CultureInfo.CurrentCulture.IetfLanguageTag);
            // The from date starts at the server's date, not the local clock.
            txtFromDate.DateTime = Service.ServiceFactory.Inventory.GetServerDate();
            chkAllItem.IsChecked = true;
            cmbItems.SelectedIndex = 0;
            cmbGroups.SelectedIndex = -1;
            // The location list drops the entry with ID -2, and the view model's selection starts
            // at -1.
            if (Vm.LocationsColl != null && Vm.LocationsColl.Count() > 0)
            {
                cmbLocations.ItemsSource =
                    Vm.LocationsColl.Where(
                        s => s.ID != -2);
                Vm.selectedLocation = -1;
            }
            // Users who may not see locations for everyone get no location picker and no
            // separator.
            if (UserRights.OptionDisplayLocationForAll() == false)
            {
                cmbLocations.Visibility = Visibility.Collapsed;
                seperatorLocations.Visibility = Visibility.Collapsed;
            }
            // The table view and the tree view both save the layout of grdStockBook when they
            // unload.
            grdStockBook.View.Unloaded += GridView_Unloaded;
            grdTVStockBook.Unloaded += GridView_Unloaded;
            try
            {
                // The stored layout is looked up by form id; a missing record or missing bytes
                // leaves the designer layout, and any exception while restoring is swallowed, so a
                // bad stored layout also falls back to the default.
                var layOut = Utility.Instance.FindLayoutInfo((int)FormEnum.frmStockbookReport);
                if (layOut != null)
                    if (layOut.LayoutInfo != null)
                        grdStockBook.RestoreLayoutFromStream(new MemoryStream(layOut.LayoutInfo));
            }
            catch (Exception)
            {

            }
        }

        /// <summary>
        /// Writes the grid's current layout into memory, converts it to bytes, and stores them
        /// under the stock book form id, creating a new layout record if none exists yet.
        /// </summary>
        void GridView_Unloaded(object sender, RoutedEventArgs e)
        {
            Stream stream = new MemoryStream();
            stream.Seek(0, SeekOrigin.Begin);
            grdStockBook.SaveLayoutToStream(stream);
            var layOut = Utility.Instance.FindLayoutInfo((int)FormEnum.frmStockbookReport);
            if (layOut == null)
            {
                layOut = UIHelper.GetNewLayout();
            }
            layOut.FormName = ((int)FormEnum.frmStockbookReport);
            layOut.LayoutInfo = Tools.Extensions.ExtensionMethods.ReadFully(stream);
            Utility.Instance.SaveLayout(layOut);
        }

        /// <summary>
        /// Ctrl+Shift+P asks whether to reset the saved layout; any other key or modifier mix
        /// passes through untouched.
        /// </summary>
        void StockbookReport_PreviewKeyDown(object sender, KeyEventArgs e)
        {
            var key = e.Key;
            if (key != Key.P)
                return;

            if ((Keyboard.Modifiers & ModifierKeys.Control) != ModifierKeys.Control)
                return;

            if ((Keyboard.Modifiers & ModifierKeys.Shift) != ModifierKeys.Shift)
                return;

            // The key is marked handled before the prompt, so it is consumed even if the user
            // answers No.
            e.Handled = true;

            if (MessageBox.Show(LocResources.ResetLayoutAlert, LocResources.AppTitle, MessageBoxButton.YesNo,
                    MessageBoxImage.Question, MessageBoxResult.No) ==
                MessageBoxResult.No) return;

            // Only an existing layout record is passed to SaveUserLayout; the page is then
            // refreshed so OnLoaded runs again and applies whatever is stored.
            var layOut = Utility.Instance.FindLayoutInfo((int)FormEnum.frmStockbookReport);
            if (layOut != null)
            {
                Utility.Instance.SaveUserLayout(layOut);
            }

            NavigationService.Refresh();
        }

        /// <summary>
        /// Sets grouping, column visibility and the print button from the current options and
        /// Items_StockReportsColl, then binds the rows last, so Extract or ItemSelected must fill
        /// the collection first.
        /// </summary>
        private void ExtractData()
        {
            // Each run starts from a known state: grouped by cost center, not by closing quantity,
            // with the receipt voucher column hidden and the tree view read-only.
            grdStockBook.UngroupBy(grdStockBook.Columns[FieldNames.ClosingStockQty]);
            grdStockBook.GroupBy(grdStockBook.Columns[FieldNames.CostCenterName]);
            grdTVStockBook.AllowEditing = false;
            grdStockBook.Columns[FieldNames.Receipt_Voucher].Visible = false;

            // The tree view becomes editable only if some report row's Number matches an item
            // whose ItemType is 2.
            if (Vm.Items_StockReportsColl.Any(
                s => Vm.ItemsColl.Any(sf => sf.ID == s.Number && sf.ItemType == 2)))
                grdTVStockBook.AllowEditing = true;

            if (chkAllItem.IsChecked == true)
            {
                grdStockBook.GroupBy(grdStockBook.Columns[FieldNames.CostCenterName]);
                grdStockBook.UngroupBy(grdStockBook.Columns[FieldNames.ClosingStockQty]);
            }
            if (chkSelectedItem.IsChecked == true)
            {
                // A detailed report for one item groups by receipt voucher instead of cost center
                // and moves that column to the front.
                if (chkDetailedReport.IsChecked == true)
                {
                    grdStockBook.UngroupBy(grdStockBook.Columns[FieldNames.CostCenterName]);
                    grdStockBook.Columns[FieldNames.Receipt_Voucher].Visible = true;
                    grdStockBook.GroupBy(grdStockBook.Columns[FieldNames.Receipt_Voucher]);
                    grdStockBook.Columns[FieldNames.Receipt_Voucher].VisibleIndex = 0;
                }
            }

            // Printing is possible only when there are rows; the custom report chooser appears
            // only when more than one choice exists, and the detailed flag decides whether monthly
            // or stock book choices are loaded.
            if (Vm.Items_StockReportsColl.Count > 0)
            {
                btnPrint.IsEnabled = true;
                var choiceList = Utility.Instance.GetStockbookReportDynamicColumns(chkDetailedReport.IsChecked == true
                    ? (int)FormEnum.frmMonthlyStockReport
                    : (int)FormEnum.frmStockbookReport);
                grdCustomReports.Visibility = Visibility.Collapsed;
                if (choiceList.Count > 1)
                {
                    grdCustomReports.ItemsSource = choiceList;
                    grdCustomReports.Visibility = Visibility.Visible;
                }
            }
            else
                btnPrint.IsEnabled = false;
            // Issue and adjustment columns are shown once at least one row has a closing quantity
            // that is neither null nor zero.
            if (
                    Vm.Items_StockReportsColl.Count(s => s.ClosingStockQty != 0 && s.ClosingStockQty != null) > 0)
            {
                grdStockBook.Columns[FieldNames.Issue_Voucher].Visible = true;
                grdStockBook.Columns[FieldNames.Adjustments].Visible = true;
            }

            DateTime toDate = txtToDate.DateTime;
            // Correction columns appear only when the to date is not after the login date and both
            // stock options are on; for example, with a login date of the 10th, a to date of the
            // 10th shows them and the 11th hides them.
            if (toDate.Date <= Utility.Instance.LoginDate.Date && UserRights.OptionAutoCorrectStock() &&
                UserRights.OptionUpdateStockInRealTime())
            {
                grdStockBook.Columns[FieldNames.Correct].Visible = true;
                grdStockBook.Columns[FieldNames.CorrectAdjustments].Visible = true;
            }
            else
            {
                grdStockBook.Columns[FieldNames.Correct].Visible = false;
                grdStockBook.Columns[FieldNames.CorrectAdjustments].Visible = false;
            }
            // Users with either limited-view right never see the opening balance column for
            // limited users.
            if (AccessControlService.Instance.IsGranted(Business.Data.Constants.AccessRights.LimitedStockbookView) || AccessControlService.Instance.IsGranted(Business.Data.Constants.AccessRights.LimitedStockValueView))
            {
                grdStockBook.Columns[FieldNames.openingBalForLimitedUser].Visible = false;
                grdStockBook.Columns[FieldNames.openingBalForLimitedUser].IsSmart = true;
            }
            grdStockBook.ItemsSource = Vm.Items_StockReportsColl;
        }
        /// <summary>
        /// Handles Extract: picks the items, clears the result list, fetches stock for all batches
        /// on a worker thread, then calls ExtractData back on the UI thread and shows how long it
        /// took.
        /// </summary>
        private async void Extract()
        {
            UiHelper.BeginBusyCheck();
            // Starts from every item sorted by description; the branches below narrow or replace
            // this list.
            List<Items> items = Service.ServiceFactory.Inventory.GetAllItems(false).OrderBy(s => s.Description).ToList();
            if (chkSelectedItem.IsChecked == true)
            {
                UiHelper.BeginBusyCheck();
                // When no item is picked in single-item mode, the method stops before any fetch.
                if (cmbItems.EditValue == null)
                    return;
                // A detailed single-item report goes through ItemSelected instead of the batch
                // path.
                if (chkDetailedReport.IsChecked == true)
                {
                    ItemSelected(Service.ServiceFactory.Inventory.GetItemById(Convert.ToInt64(cmbItems.EditValue)));
                    return;
                }
                items = Service.ServiceFactory.Inventory.GetAllItems(false).Where(s => s.ID == Convert.ToInt64(cmbItems.EditValue)).ToList();
            }
            else
            {
                // The group filter keeps items whose group is among the ids collected for the
                // chosen group.
                if (chkAllGroup.IsChecked == true)
                {
                    if (cmbGroups.EditValue != null)
                    {
                        var lstGroups = Utility.Instance.CollectChildGroupIds(Convert.ToInt64(cmbGroups.EditValue),
                    Vm.ItemGroupsColl);
                        items = items.Where(s => lstGroups.Contains(s.itemGroup)).ToList();
                    }
                }

                // The category filter starts again from GetAllItems, so when both boxes are
                // checked its result replaces the group result; an item with no category counts as
                // category 0.
                if (chkAllCategory.IsChecked == true)
                {
                    if (cmbCategory.SelectedItem != null)
                    {
                        var lstCategory = Utility.Instance.CollectChildCategoryIds(
                            ((Item_Category)cmbCategory.SelectedItem).Number, Vm.ItemsCategories);
                        items =
                            Service.ServiceFactory.Inventory.GetAllItems(false)
                                .Where(s => lstCategory.Contains(s.item_category ?? 0))
                                .ToList();
                    }
                }
            }
            // Dates are read from the editors here, on the UI thread, because the worker thread
            // below cannot read controls.
            DateTime fromDate = txtFromDate.DateTime;
            var toDate = txtToDate.DateTime;
            dxProgress.Visibility = Visibility.Visible;
            var stopWatch = new Stopwatch();
            stopWatch.Start();

            // A fresh list each run, so rows from the previous run are not mixed in.
            Vm.Items_StockReportsColl = new List<Items_StockReports>();

            double cnt = 0;
            // Progress is created on the UI thread, so its callbacks run there; each report
            // carries a status text that becomes the tooltip.
            var prog = new Progress<string>(data => dxProgress.ToolTip = data);
            prog.ProgressChanged += (senderProg, value) =>
            {
                // Every report adds a fixed step to cnt, and the bar value is cnt divided by the
                // item count, times a fixed factor.
                cnt = cnt + 7.69;
                Dispatcher.Invoke(new Action(() =>
                {
                    dxProgress.Content = cnt + " / " + items.Count + ": " + value;
                    dxProgress.Value = cnt / items.Count * 92.207692307692;
                }));
            };

            await Task.Run(() =>
            {
                // Items are sent in batches of 50, and the batches run in parallel.
                var currItems = items.Batch(50);
                Parallel.ForEach(currItems, currentItem =>
                {
                    // Without the reporting service, stock is computed locally by the view model,
                    // which reports progress; the service path gets no progress object, so the bar
                    // does not move.
                    if (!ReportingServiceClient.Instance.IsServiceAvailable)
                    {
                        var stock = Vm.GetAllItemsStock(currentItem, fromDate, toDate, prog);
                        // The lock is needed because several batches may call AddRange on the same
                        // List at the same time.
                        lock (Vm.Items_StockReportsColl)
                            Vm.Items_StockReportsColl.AddRange(stock);
                    }
                    else
                    {
                        var stock = ReportingServiceClient.Instance.GetAllItemsStock(currentItem, fromDate, toDate);
                        lock (Vm.Items_StockReportsColl)
                            Vm.Items_StockReportsColl.AddRange(stock);
                    }
                }
                );
            });

            stopWatch.Stop();
            ExtractData();
            var elapsed = stopWatch.Elapsed;
            string duration;
            // For example, 75 seconds shows "1 min 15 sec" and 45 seconds shows "45 sec".
            if (elapsed.Minutes > 0)
                duration = string.Format("{0} min {1} sec", elapsed.Minutes, elapsed.Seconds);
            else
                duration = string.Format("{0} sec", elapsed.Seconds);
            dxProgress.Content = "Completed in " + duration;

            // The completion message stays for three seconds before the progress bar is hidden.
            await Task.Delay(3000);
            dxProgress.Visibility = Visibility.Collapsed;
        }
        /// <summary>
        /// Replaces the result list with the service's item-wise stock for one item, passing the
        /// detailed flag, then reconfigures the grid.
        /// </summary>
        private void ItemSelected(Items Itm)
        {

            DateTime fromDate = txtFromDate.DateTime, toDate = txtToDate.DateTime;

            UiHelper.BeginBusyCheck();
            Vm.Items_StockReportsColl =
                ReportingServiceClient.Instance.GetItemWiseStock(Itm, fromDate, toDate, chkDetailedReport.IsChecked == true);
            ExtractData();
        }

        #endregion
        #region Controls Events
        private void btnExtract_Click(object sender, RoutedEventArgs e)
        {

            Extract();
        }
        #endregion
        #region Check Box Events



        /// <summary>
        /// Keeps the two item-mode boxes opposite to each other; choosing a single item also clears
        /// the group and category filters.
        /// </summary>
        private void CheckBox_Checked(object sender, RoutedEventArgs e)
        {
            var name = sender as CheckBox;
            if ((sender as CheckBox).Name == "chkAllItem")
            {
                chkSelectedItem.IsChecked = !chkAllItem.IsChecked;

            }
            if (name.Name == "chkSelectedItem")
            {
                chkAllItem.IsChecked = !chkSelectedItem.IsChecked;
                chkAllGroup.IsChecked = false;
                chkAllCategory.IsChecked = false;
            }

        }
        #endregion


        #region Grid Events and Buttons

        private void grdStockBook_MouseDoubleClick(object sender, MouseButtonEventArgs e)
        {
            if (grdStockBook.SelectedItem == null)
                return;
            if (!(grdStockBook.SelectedItem is Items_StockReports))
                return;

            // Opens the monthly report for the focused row's Number; Enter in the grid below does
            // the same.
            NavigationService.Navigate(new StockMonthlyReport((grdStockBook.GetFocusedRow() as Items_StockReports).Number));
        }

        private void grdStockBook_PreviewKeyDown(object sender, KeyEventArgs e)
        {
            var key = e.Key;
            if (key != Key.Enter)
                return;
            if (grdStockBook.SelectedItem == null)
                return;
            if (!(grdStockBook.SelectedItem is Items_StockReports))
                return;

            NavigationService.Navigate(new StockMonthlyReport((grdStockBook.GetFocusedRow() as Items_StockReports).Number));
        }

        /// <summary>
        /// Builds a printable report: a one-entry company list carries the dates and, when allowed,
        /// the location name, and the fetched rows feed the detail band.
        /// </summary>
        private void btnType_click(object sender, RoutedEventArgs e)
        {
            UiHelper.BeginBusyCheck();
            UiHelper.BeginBusyCheck();
            var companies = new List<company_Info>();
            companies.Add(Utility.Instance.GetCompanyInfo());
            companies.FirstOrDefault().FromDate = txtFromDate.DateTime;
            companies.FirstOrDefault().ToDate = txtToDate.DateTime;
            XtraReport report = Utility.Instance.CreatePrintableReport();
            if (UserRights.OptionDisplayLocationForAll())
            {
                companies.FirstOrDefault().LocationName = cmbLocations.Text;
            }
            Stream stream = null;
            int id;
            // The default layout id follows the detailed flag, but a row selected in a visible
            // custom report grid overrides it with that choice's Number.
            if (chkDetailedReport.IsChecked != true)
            {
                id = (int)FormEnum.frmStockbookReport;
                if (((grdCustomReports.VisibleRowCount == 0 || grdCustomReports.SelectedItem == null)) == false)
                {
                    id = (grdCustomReports.SelectedItem as ChoiceList).Number;
                }
                stream = Utility.Instance.GetReportStream(id);

            }
            else
            {
                id = (int)FormEnum.frmMonthlyStockReport;
                if (((grdCustomReports.VisibleRowCount == 0 || grdCustomReports.SelectedItem == null)) == false)
                {
                    id = (grdCustomReports.SelectedItem as ChoiceList).Number;
                }
                stream = Utility.Instance.GetReportStream(id);
            }

            report.LoadLayout(stream);
            // The loaded layout must contain bands named CompanyDetailReport and DetailReport, or
            // these casts give null.
            var companyBand = report.Bands["CompanyDetailReport"] as DetailReportBand;
            companyBand.DataSource = companies;
            var detailRep = report.Bands["DetailReport"] as DetailReportBand;
            detailRep.DataSource = Vm.Items_StockReportsColl;

            DxPreview preview = DxPreview.GetInstance();
            // The document is built before it is assigned to the preview, and the dialog blocks
            // until the preview is closed.
            report.CreateDocument();
            preview.PreviewControl.DocumentSource = report;
            preview.Topmost = true;
            preview.ShowDialog();
        }

        private void btnAutoCorrectStock_Click(object sender, RoutedEventArgs e)
        {
            if (MessageBox.Show(LocResources.AutoCorrectStockAlert, LocResources.AppTitle,
                       MessageBoxButton.YesNo, MessageBoxImage.Question) ==
                                  MessageBoxResult.No) return;
            UiHelper.BeginBusyCheck();
            // Auto correction is sent only the Numbers of rows whose item has ItemType 2, after
            // the user confirms.
            Vm.AutoCorrectStock(Vm.Items_StockReportsColl.Where(s => Vm.ItemsColl.Any(sf => sf.ID == s.Number && sf.ItemType == 2)).Select(s => s.Number));


        }

        /// <summary>
        /// Stores the layout record with no layout bytes, so the refresh that follows lets OnLoaded
        /// skip the restore and keep the designer layout.
        /// </summary>
        private void bbResetLayout_ItemClick(object sender, ItemClickEventArgs e)
        {
            Layout_Info layOut = Utility.Instance.FindLayoutInfo((int)FormEnum.frmStockbookReport);
            if (layOut == null)
            {
                layOut = UIHelper.GetNewLayout();
            }
            layOut.FormName = ((int)FormEnum.frmStockbookReport);
            layOut.LayoutInfo = null;
            Utility.Instance.SaveLayout(layOut);
            NavigationService.Refresh();
        }

        private void btnPrint_ItemClick(object sender, ItemClickEventArgs e)
        {
            System.Windows.Window window = System.Windows.Window.GetWindow(this);
            // Prints the grid as shown, using the window that hosts this page as owner.
            UiHelper.PrintGrid(grdStockBook, window);
        }
        #endregion
        #endregion
    }
}
