/*
 * Queries invoice rows for a date range, either as line-level ledger entries or as per-party
 * summaries, and shows them in one of two grids. From there the user can print them or open the
 * selected invoice for editing. ExtractReport builds a filter string from the checked options and
 * date pickers, fetches rows from the reporting service into the shared view model, and hands them
 * to BindInvoiceReport or BindInvoiceSummary; those restore saved layouts and set column
 * visibility by invoice kind. The summary-by-party checkbox chooses the grid, the layout slot (6
 * for summary, 5 for detail), the print report type and the open-invoice path. Layouts are saved
 * on a grid view event and reset by Ctrl+Shift+L or a bar button.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using Business.Data;
using DevExpress.Xpf.Bars;
using DevExpress.Xpf.Grid;
using DevExpress.XtraReports.UI;
using InventoryPlus.Library;
using InventoryPlus.Service;
using InventoryPlus.ViewModel;
using InventoryPlus.Views.Sales;
using NLog;

namespace InventoryPlus.Views.Reports
{
    public partial class InvoiceDetailsReport : System.Windows.Controls.Page
    {
        /// <summary>
        /// Backing field for Vm; each constructor assigns it once from the factory, before anything
        /// reads it.
        /// </summary>
        StockbookViewModel _Vm;
        /// <summary>
        /// Set true by LoadItemsObjectintoSalesAsync once item objects are known to be usable, so
        /// later prints on this page skip the full item reload.
        /// </summary>
        public bool IsAllItemObjectLoaded;
        private static readonly Logger Logger = LogManager.GetCurrentClassLogger();

        /// <summary>
        /// Each row pairs a custom field's Field_ID (first value) with the resource id of the grid
        /// column's name (second value); ShowCustomColumns reads it. Detail rows use these five
        /// slots for both purchase and sales.
        /// </summary>
        private static readonly int[,] DetailCustomColumns =
        {
            { 1, 21118 }, { 2, 21057 }, { 3, 21060 }, { 4, 21074 }, { 5, 21071 }
        };

        /// <summary>
        /// Purchase headers use the same five slot-to-column pairs that open
        /// SalesHeaderCustomColumns.
        /// </summary>
        private static readonly int[,] PurchaseHeaderCustomColumns =
        {
            { 1, 21227 }, { 2, 21212 }, { 3, 20795 }, { 4, 20784 }, { 5, 20798 }
        };

        /// <summary>
        /// Sales headers add five more slots, 6 to 10; BindInvoiceSummary hides all ten columns
        /// before re-showing the ones in use.
        /// </summary>
        private static readonly int[,] SalesHeaderCustomColumns =
        {
            { 1, 21227 }, { 2, 21212 }, { 3, 20795 }, { 4, 20784 }, { 5, 20798 },
            { 6, 21177 }, { 7, 21196 }, { 8, 21180 }, { 9, 21161 }, { 10, 20737 }
        };

        /// <summary>
        /// The setter is private, so only the constructors can swap the view model the page binds
        /// to.
        /// </summary>
        public StockbookViewModel Vm
        {
            get { return _Vm; }
            private set { _Vm = value; }
        }

        /// <summary>
        /// Default entry point. The from date is set to day 1 of the login date's month, so a login
        /// in month M of year Y starts the range at day 1 of M. The to date keeps whatever the
        /// markup sets.
        /// </summary>
        public InvoiceDetailsReport()
        {
            InitializeComponent();
            Vm = InventoryPlus.ViewModel.ViewModelFactory.GetStockbookViewModel();
            DataContext = Vm;
            // Grid setup is deferred to Loaded so that columns and views exist when
            // InitializeComponent has finished building the tree.
            this.Loaded += InvoiceDetailsReport_Loaded;
            txtFromDate.EditValue = new DateTime(InventoryPlus.Library.Utility.Instance.LoginDate.Year, InventoryPlus.Library.Utility.Instance.LoginDate.Month, 1);
        }

        /// <summary>
        /// Opens the report preselected on item arg. A null fromDate falls back to the current
        /// time, not to the start of a month. The to date is overwritten only when one is supplied.
        /// </summary>
        public InvoiceDetailsReport(long arg, DateTime? fromDate, DateTime? toDate)
        {
            InitializeComponent();
            Vm = InventoryPlus.ViewModel.ViewModelFactory.GetStockbookViewModel();
            DataContext = Vm;
            Vm.SelectedItemId = arg;
            this.Loaded += InvoiceDetailsReport_Loaded;
            txtFromDate.EditValue = fromDate.GetValueOrDefault(DateTime.Now);
            if (toDate.HasValue)
                txtToDate.EditValue = toDate.Value;
        }

        /// <summary>
        /// Runs after the page is in the visual tree, and again whenever it re-enters it. Each run
        /// empties the detail results, binds the empty grid (which disables printing), then applies
        /// column helpers and permission- and setting-driven column visibility.
        /// </summary>
        void InvoiceDetailsReport_Loaded(object sender, RoutedEventArgs e)
        {
            DataContext = Vm;

            // Starts from an empty list, so the first BindInvoiceReport sees zero rows and leaves
            // Print disabled.
            Vm.InvoiceColl = new List<Sales_Ledger>();
            BindInvoiceReport();
            Vm.loadCustomFields();

            SingletonHolder475.Apply(grdInvoiceReport, grdInvoiceReport.Columns[ResourceTable.GetString(21049)], false);
            GridColumnHelper.Apply(grdInvoiceReport, grdInvoiceReport.Columns[ResourceTable.GetString(21041)]);
            SingletonHolder475.Apply(grdInvoiceSummary, grdInvoiceSummary.Columns[ResourceTable.GetString(21049)], false);
            GridColumnHelper.Apply(grdInvoiceSummary, grdInvoiceSummary.Columns[ResourceTable.GetString(21041)]);
            // Both views share one handler. SaveGridLayouts picks the grid to save from the
            // summary checkbox, not from the sender.
            StaticHolder547.Attach(grdInvoiceSummary.View, new RoutedEventHandler(SaveGridLayouts));
            StaticHolder547.Attach(grdInvoiceReport.View, new RoutedEventHandler(SaveGridLayouts));

            // With locations off, the selector and its separator are hidden. Otherwise -1 means
            // "no location chosen", and ExtractReport skips its location clause for that value.
            if (!LocationRules.IsLocationEnabled(SessionState.Current.Company))
            {
                cmbLocations.Visibility = Visibility.Collapsed;
                seperatorLocations.Visibility = Visibility.Collapsed;
            }
            else
            {
                Vm.selectedLocation = -1;
            }

            if (StaticHolder434.IsEnabled(SessionState.Current.Company))
            {
                grdInvoiceReport.Columns[ResourceTable.GetString(21052)].Visible = true;
            }
            // Either right is enough to show the price columns in both grids; without both they
            // stay as the markup defines them.
            if (InventoryPlus.Library.AccessControlService.Instance.IsGranted(
                Business.Data.Constants.AccessRights.SALESPRICE_UPDATE)
                || InventoryPlus.Library.AccessControlService.Instance.IsGranted(
                    Business.Data.Constants.AccessRights.ENABLE_SALEPRICE_FIELDS))
            {
                grdInvoiceSummary.Columns[ResourceTable.GetString(21003)].Visible = true;
                grdInvoiceReport.Columns[ResourceTable.GetString(21003)].Visible = true;
                grdInvoiceReport.Columns[ResourceTable.GetString(21013)].Visible = true;
                StaticHolder237.Apply(grdInvoiceReport.Columns[ResourceTable.GetString(21013)], true);
            }

            // The column is first marked by StaticHolder237.Apply with false, and it is shown and
            // retitled only when system parameter 1 reads as 4.
            StaticHolder237.Apply(grdInvoiceSummary.Columns[ResourceTable.GetString(21018)], false);
            if (BranchCodeReader.Read(Utility.Instance.GetSystemParameterValue(1)) == 4)
            {
                grdInvoiceSummary.Columns[ResourceTable.GetString(21018)].Visible = true;
                grdInvoiceSummary.Columns[ResourceTable.GetString(21018)].Header = ColumnCaptionProvider.GetCaption();
            }

            // The column is shown only with two or more price entries; zero or one leaves it as
            // declared.
            if (Vm.PriceInformationsColl.Count > 1)
            {
                grdInvoiceSummary.Columns[ResourceTable.GetString(21096)].Visible = true;
                StaticHolder237.Apply(grdInvoiceSummary.Columns[ResourceTable.GetString(21096)], true);
            }
            // Runs last so it sees every visibility change made above.
            UiHelper.ApplyColumnSettings(grdInvoiceReport);
        }

        /// <summary>
        /// Saves only the grid of the active mode: summary goes to form id 6, detail to form id 5.
        /// An existing Layout_Info is updated in place; otherwise a new one is created with the id
        /// set.
        /// </summary>
        private void SaveGridLayouts(object sender, RoutedEventArgs e)
        {
            if (chkSummaryByParty.IsChecked.GetValueOrDefault(false))
            {
                Stream summaryStream = new MemoryStream();
                grdInvoiceSummary.SaveLayoutToStream(summaryStream);
                // The stream is rewound after the grid writes to it, so the conversion reads the
                // layout from its first byte.
                summaryStream.Seek(0, SeekOrigin.Begin);

                var summaryLayout = Utility.Instance.FindLayoutInfo(6);
                if (summaryLayout == null)
                    summaryLayout = new Layout_Info();
                summaryLayout.Form_ID = 6;
                summaryLayout.Layout_Data = StaticHolder464.ToLayoutData(summaryStream);
                Utility.Instance.SaveLayout(summaryLayout);
                // Returning here keeps the hidden detail grid's layout from overwriting slot 5
                // while in summary mode.
                return;
            }

            Stream reportStream = new MemoryStream();
            grdInvoiceReport.SaveLayoutToStream(reportStream);
            reportStream.Seek(0, SeekOrigin.Begin);

            var reportLayout = Utility.Instance.FindLayoutInfo(5);
            if (reportLayout == null)
                reportLayout = new Layout_Info();
            reportLayout.Form_ID = 5;
            reportLayout.Layout_Data = StaticHolder464.ToLayoutData(reportStream);
            Utility.Instance.SaveLayout(reportLayout);
        }

        /// <summary>
        /// Binds Vm.InvoiceColl to the detail grid after restoring the saved layout from slot 5. It
        /// enables Print only when rows exist and resets the custom detail columns for the chosen
        /// invoice kind.
        /// </summary>
        private void BindInvoiceReport()
        {
            // For a grid that is already bound, the new collection is assigned here too; the Print
            // state is recomputed from the row count further down anyway.
            if (grdInvoiceReport.ItemsSource != null)
            {
                btnPrint.IsEnabled = true;
                grdInvoiceReport.ItemsSource = Vm.InvoiceColl;
            }
            // Any failure while reading or applying the stored layout is swallowed, so the grid
            // keeps its current columns and binding still goes ahead.
            try
            {
                var layout = Utility.Instance.FindLayoutInfo(5);
                if (layout != null && layout.Layout_Data != null)
                {
                    grdInvoiceReport.RestoreLayoutFromStream(StaticHolder553.ToStream(layout.Layout_Data));
                }
            }
            catch
            {
            }
            grdInvoiceReport.ItemsSource = Vm.InvoiceColl;
            SingletonHolder476.Apply(grdInvoiceReport);

            // LoadTypes runs only when there is something to print, so the report-choice grid
            // updates with each non-empty result.
            if (Vm.InvoiceColl.Count > 0)
            {
                btnPrint.IsEnabled = true;
                LoadTypes();
            }
            else
            {
                btnPrint.IsEnabled = false;
            }

            if (StaticHolder434.IsEnabled(SessionState.Current.Company))
            {
                grdInvoiceReport.Columns[ResourceTable.GetString(21111)].Visible = true;
            }
            // These ids are the column half of DetailCustomColumns. All five are hidden first, so
            // a column from the previous invoice kind does not stay visible. With no invoice radio
            // checked, all stay hidden.
            foreach (int columnId in new[] { 21118, 21057, 21060, 21074, 21071 })
            {
                grdInvoiceReport.Columns[ResourceTable.GetString(columnId)].Visible = false;
            }

            if (rbtnPurchase.IsChecked.GetValueOrDefault(false) || rbtnPurchaseReturn.IsChecked.GetValueOrDefault(false))
            {
                ShowCustomColumns(grdInvoiceReport, Vm.CustomfieldPurchaseDetailsColl, DetailCustomColumns);
            }
            if (rbtnSales.IsChecked.GetValueOrDefault(false) || rbtnSalesReturn.IsChecked.GetValueOrDefault(false))
            {
                ShowCustomColumns(grdInvoiceReport, Vm.CustomfieldSalesDetailsColl, DetailCustomColumns);
            }
        }

        /// <summary>
        /// Print is set from the row count before the early return, so it stays correct on every
        /// rebind.
        /// </summary>
        private void BindInvoiceSummary()
        {
            if (Vm.InvoiceSummaryColl.Count > 0)
                btnPrint.IsEnabled = true;
            else
                btnPrint.IsEnabled = false;

            // After the first bind, later calls only swap the list. Layout restore and column
            // visibility run once, on the first bind after the page is created.
            if (dsInvoiceSummary.ListSource != null)
            {
                dsInvoiceSummary.ListSource = Vm.InvoiceSummaryColl;
                return;
            }
            try
            {
                var layout = Utility.Instance.FindLayoutInfo(6);
                if (layout != null && layout.Layout_Data != null)
                {
                    grdInvoiceSummary.RestoreLayoutFromStream(StaticHolder553.ToStream(layout.Layout_Data));
                }
            }
            catch
            {
            }
            dsInvoiceSummary.ListSource = Vm.InvoiceSummaryColl;
            SingletonHolder476.Apply(grdInvoiceSummary);

            if (Vm.InvoiceSummaryColl.Count > 0)
            {
                btnPrint.IsEnabled = true;
                LoadTypes();
            }
            else
            {
                btnPrint.IsEnabled = false;
            }

            grdInvoiceSummary.Columns[ResourceTable.GetString(21077)].Visible = false;
            // The list covers all ten ids in SalesHeaderCustomColumns plus seven fixed sales-only
            // ids. Hiding them all first means purchase results can re-show only their five custom
            // columns.
            foreach (int columnId in new[] { 21230, 20775, 21207, 21244, 21147, 21127, 21164, 21227, 21212, 20795, 20784, 20798, 21177, 21196, 21180, 21161, 20737 })
            {
                grdInvoiceSummary.Columns[ResourceTable.GetString(columnId)].Visible = false;
            }

            if (rbtnPurchase.IsChecked.GetValueOrDefault(false) || rbtnPurchaseReturn.IsChecked.GetValueOrDefault(false))
            {
                ShowCustomColumns(grdInvoiceSummary, Vm.CustomfieldPurchaseHeaderColl, PurchaseHeaderCustomColumns);
            }

            // Sales and sales-return results show column 21077, the seven fixed ids and up to ten
            // labelled custom columns.
            if (rbtnSales.IsChecked.GetValueOrDefault(false) || rbtnSalesReturn.IsChecked.GetValueOrDefault(false))
            {
                grdInvoiceSummary.Columns[ResourceTable.GetString(21077)].Visible = true;
                foreach (int columnId in new[] { 21230, 20775, 21207, 21244, 21147, 21127, 21164 })
                {
                    grdInvoiceSummary.Columns[ResourceTable.GetString(columnId)].Visible = true;
                }
                ShowCustomColumns(grdInvoiceSummary, Vm.CustomfieldSalesHeaderColl, SalesHeaderCustomColumns);
            }
        }

        /// <summary>
        /// For each field, scans the map rows for a matching Field_ID. A match with a non-empty
        /// label shows that column, applies StaticHolder237 with true and uses the label as its
        /// header. Fields whose id is not in the map, or whose label is empty, leave the column
        /// hidden. If two fields share an id, the later one's label wins. Example: Field_ID 3
        /// labelled "Colour" against DetailCustomColumns shows the column named by resource 21060
        /// with header "Colour".
        /// </summary>
        private static void ShowCustomColumns(GridControl grid, IEnumerable<Custom_field_master> fields, int[,] columnMap)
        {
            foreach (var field in fields)
            {
                for (int i = 0; i < columnMap.GetLength(0); i++)
                {
                    if (field.Field_ID != columnMap[i, 0] || string.IsNullOrEmpty(field.Field_Label))
                        continue;

                    var column = grid.Columns[ResourceTable.GetString(columnMap[i, 1])];
                    column.Visible = true;
                    StaticHolder237.Apply(column, true);
                    column.Header = field.Field_Label;
                }
            }
        }

        private void btnExtract_Click(object sender, RoutedEventArgs e)
        {
            ExtractReport();
        }

        /// <summary>
        /// Builds a text filter from resource fragments, then calls the service for summary or
        /// detail rows depending on the checkbox. The base filter holds the company id and both
        /// formatted dates, each date preceded by the database's date qualifier. Each optional
        /// clause is joined with the 20909 fragment.
        /// </summary>
        private void ExtractReport()
        {
            UiHelper.BeginBusyCheck();

            string invoiceType = ResourceTable.GetString(20745);
            string filter = ResourceTable.GetString(20747);
            filter = string.Concat(new string[]
            {
                filter,
                ResourceTable.GetString(20749),
                SessionState.Current.CompanyId.ToString(),
                ResourceTable.GetString(20766),
                StaticHolder140.GetDateQualifier(InvPlusDbHelper.Instance),
                ResourceTable.GetString(20852),
                StaticHolder140.GetDateQualifier(InvPlusDbHelper.Instance),
                ResourceTable.GetString(20806),
                StaticHolder141.FormatDate(txtFromDate.EditValue),
                ResourceTable.GetString(20804),
                StaticHolder140.GetDateQualifier(InvPlusDbHelper.Instance),
                ResourceTable.GetString(20812),
                StaticHolder140.GetDateQualifier(InvPlusDbHelper.Instance),
                ResourceTable.GetString(20806),
                StaticHolder141.FormatDate(txtToDate.EditValue),
                ResourceTable.GetString(20830)
            });

            // The location clause is added only in detail mode and only when a real location is
            // chosen (not -1).
            if (Vm.selectedLocation != -1 && !chkSummaryByParty.IsChecked.GetValueOrDefault(false))
            {
                filter = string.Concat(filter, ResourceTable.GetString(20898), Vm.selectedLocation.ToString());
            }

            if (chkSelectedItem.IsChecked == true && cmbItems.SelectedItem != null)
            {
                // The filter already holds the company id, so this length test and the ones below
                // always pass and the joining fragment is always added.
                if (filter.Length > 0)
                    filter = filter + ResourceTable.GetString(20909);
                filter = filter + string.Format(ResourceTable.GetString(20919), ((Items)cmbItems.SelectedItem).Item_ID.ToString());
            }

            // Group and category clauses apply only in detail mode.
            if (!chkSummaryByParty.IsChecked.GetValueOrDefault(false) && chkAllGroup.IsChecked == true && cmbGroups.SelectedItem != null)
            {
                if (filter.Length > 0)
                    filter = filter + ResourceTable.GetString(20909);
                // Expands the chosen group into itself and its children. The ids are joined with
                // the 20886 fragment and placed between 20865 and 20884; for example ids 4, 9 and
                // 12 become "4", sep, "9", sep, "12".
                List<long> groupIds = Utility.Instance.CollectChildGroupIds(Convert.ToInt64(cmbGroups.EditValue), Vm.ItemGroupsColl);
                filter = string.Concat(filter, ResourceTable.GetString(20865),
                    string.Join(ResourceTable.GetString(20886), groupIds.Select(s => s.ToString()).ToArray()),
                    ResourceTable.GetString(20884));
            }

            if (chkParty.IsChecked == true && cmbParty.SelectedItem != null)
            {
                if (filter.Length > 0)
                    filter = filter + ResourceTable.GetString(20909);
                // The party clause is closed with the same 20747 fragment that opens the whole
                // filter.
                filter = string.Concat(filter, ResourceTable.GetString(20890), ((Heads)cmbParty.SelectedItem).HeadID.ToString(), ResourceTable.GetString(20747));
            }

            if (!chkSummaryByParty.IsChecked.GetValueOrDefault(false) && chkAllCategory.IsChecked == true && cmbCategory.SelectedItem != null)
            {
                if (filter.Length > 0)
                    filter = filter + ResourceTable.GetString(20909);
                // Aggregate has no seed, so it needs at least one id; an empty list makes it throw
                // InvalidOperationException. With ids 2 and 7 it yields "2", then the 20591
                // fragment, then "7", which is placed into the 20966 template.
                List<long> categoryIds = Utility.Instance.CollectChildCategoryIds(((Item_Category)cmbCategory.SelectedItem).LeafNodeID, Vm.ItemsCategories);
                filter = filter + string.Format(ResourceTable.GetString(20966),
                    categoryIds.Select(i => i.ToString()).Aggregate((i, j) => string.Concat(i, ResourceTable.GetString(20591), j)));
            }

            // Purchase kinds fill the filter's format placeholders with string.Format. Summary
            // mode passes an empty string and 20947; detail mode passes 20951 for both.
            if (rbtnPurchase.IsChecked == true || rbtnPurchaseReturn.IsChecked == true)
            {
                invoiceType = ResourceTable.GetString(20991);
                if (rbtnPurchaseReturn.IsChecked == true)
                    invoiceType = ResourceTable.GetString(20989);
                if (filter.Length > 0)
                    filter = string.Concat(filter, ResourceTable.GetString(20931), invoiceType, ResourceTable.GetString(20806));
                if (chkSummaryByParty.IsChecked.GetValueOrDefault(false))
                    filter = string.Format(filter, "", ResourceTable.GetString(20947));
                else
                    filter = string.Format(filter, ResourceTable.GetString(20951), ResourceTable.GetString(20951));
            }

            // Sales kinds append their type clause but skip the string.Format step used for
            // purchases. With neither radio pair checked, invoiceType keeps its 20745 default.
            if (rbtnSales.IsChecked == true || rbtnSalesReturn.IsChecked == true)
            {
                invoiceType = ResourceTable.GetString(20955);
                if (rbtnSalesReturn.IsChecked == true)
                    invoiceType = ResourceTable.GetString(20953);
                if (filter.Length > 0)
                    filter = string.Concat(filter, ResourceTable.GetString(20959), invoiceType, ResourceTable.GetString(20806));
            }

            if (chkSummaryByParty.IsChecked.GetValueOrDefault(false))
            {
                // The grids are swapped before binding, so only the grid that matches the new
                // results is visible.
                Vm.InvoiceSummaryColl = ReportingServiceClient.Instance.GetAllInvoiceSummary(filter, invoiceType);
                grdInvoiceSummary.Visibility = Visibility.Visible;
                grdInvoiceReport.Visibility = Visibility.Collapsed;
                BindInvoiceSummary();
                return;
            }

            Vm.InvoiceColl = ReportingServiceClient.Instance.GetAllInvoice(filter, invoiceType);
            grdInvoiceSummary.Visibility = Visibility.Collapsed;
            grdInvoiceReport.Visibility = Visibility.Visible;
            BindInvoiceReport();
        }

        /// <summary>
        /// Builds a printable report for the visible mode, binds its bands and opens the shared
        /// preview. The header band gets a single company_Info carrying the picker dates and, when
        /// locations are on, the chosen location id. A selected row in the custom-report grid
        /// overrides the default report type.
        /// </summary>
        async void btnPrint_Click(object sender, RoutedEventArgs e)
        {
            UiHelper.BeginBusyCheck();

            XtraReport report = Utility.Instance.CreatePrintableReport();
            var companyDetails = new List<company_Info>();
            companyDetails.Add(Utility.Instance.GetCompanyInfo());
            companyDetails.FirstOrDefault().FromDate = (DateTime?)txtFromDate.EditValue;
            companyDetails.FirstOrDefault().ToDate = (DateTime?)txtToDate.EditValue;

            if (LocationRules.IsLocationEnabled(SessionState.Current.Company))
            {
                companyDetails.FirstOrDefault().Tra_From_ID = Convert.ToInt64(cmbLocations.EditValue);
            }

            if (chkSummaryByParty.IsChecked.GetValueOrDefault(false))
            {
                // Summary prints use the type from ConstantProvider.DecodeInt(24), the same value
                // LoadTypes uses for its summary choices.
                int summaryType = ConstantProvider.DecodeInt(24);
                if (grdCustomReports.Visibility == Visibility.Visible && grdCustomReports.CurrentItem != null)
                    summaryType = ((ChoiceList)grdCustomReports.CurrentItem).ChoiceID;

                Stream summaryStream = Utility.Instance.GetReportStream(summaryType);
                report.LoadLayout(summaryStream);
                (report.Bands[ResourceTable.GetString(20724)] as DetailReportBand).DataSource = Vm.InvoiceSummaryColl;
            }
            else
            {
                int detailType = 16;
                if (grdCustomReports.Visibility == Visibility.Visible && grdCustomReports.CurrentItem != null)
                    detailType = ((ChoiceList)grdCustomReports.CurrentItem).ChoiceID;

                Stream reportStream = Utility.Instance.GetReportStream(detailType);
                // Reading the layout text leaves the stream at its end, so the Seek back to 0 is
                // required before LoadLayout. Without it the report would load from an exhausted
                // stream.
                string rptcontent = await LoadItemsObjectintoSalesAsync(reportStream);
                reportStream.Seek(0, SeekOrigin.Begin);
                report.LoadLayout(reportStream);

                var rptSubInvoices = report.Bands[ResourceTable.GetString(20724)] as DetailReportBand;
                // Categories are sorted and brokers copied into lists before the parallel loop, so
                // every worker reads the same fixed snapshot.
                var categories = Vm.ItemsCategories.OrderBy(s => s.LeafNodeID).ToList();
                var brokerColl = Vm.BrokerColl.ToList();

                // Each worker writes only to its own ledger row; a row may trigger a repository
                // call when a broker must be found from its sales header.
                Parallel.ForEach(Vm.InvoiceColl, itm => PopulateLedgerRow(itm, categories, rptcontent, brokerColl));

                rptSubInvoices.DataSource = Vm.InvoiceColl;
            }

            (report.Bands[ResourceTable.GetString(20678)] as DetailReportBand).DataSource = companyDetails;

            DxPreview appSettings = DxPreview.GetInstance();
            report.CreateDocument();
            appSettings.PreviewControl.DocumentSource = report;
            appSettings.Show(true);
            appSettings.Init();
        }

        /// <summary>
        /// Fills report-only fields on one ledger row. TmpSortOrder gets the category name whose
        /// LeafNodeID equals the item's group id, or "" when none matches; itm.Items must be
        /// non-null. A broker name is filled only when the layout text holds the 20605 fragment and
        /// brokers exist: first from the row's Brokerage1, then from its sales header.
        /// </summary>
        private static void PopulateLedgerRow(Sales_Ledger itm, List<Item_Category> categories, string rptcontent, List<Brokerage> brokerColl)
        {
            itm.TmpSortOrder = categories.Where(ct => ct.LeafNodeID == itm.Items.Item_Group_Id)
                .Select(ct => ct.ItemCategory).DefaultIfEmpty("").FirstOrDefault();

            if (!rptcontent.Contains(ResourceTable.GetString(20605)) || brokerColl == null)
                return;
            if (brokerColl.Count <= 0)
                return;

            long? itmBroker = itm.Brokerage1;
            // Brokerage1 values of null, zero or below skip the direct lookup and fall through to
            // the header query.
            if (itmBroker.GetValueOrDefault(0) > 0)
            {
                itm.Broker = brokerColl.Where(ct => ct.HeadID == itm.Brokerage1)
                    .Select(ct => ct.Head_name).DefaultIfEmpty("").FirstOrDefault();
            }

            // A non-empty name from the direct lookup ends the work; an id with no matching broker
            // gives "" and falls through.
            if (!string.IsNullOrEmpty(itm.Broker))
                return;

            // Rows that are neither sales nor sales returns keep the 20553 type, the same value
            // used for sales invoices.
            string salesType = ResourceTable.GetString(20553);
            if (itm.Invoice_Type == Constants.SALES_INVOICE_TYPE)
                salesType = ResourceTable.GetString(20553);
            if (itm.Invoice_Type == Constants.SALES_RETURN_INVOICE_TYPE)
                salesType = ResourceTable.GetString(20559);

            // Queries the header by invoice id, date (now when Inv_Date is null), type and
            // company. When there is no header, Broker keeps its current value.
            Sales_header selectedSalesHeader = RepositoryServiceRouter.Instance.GetSales_Header(string.Concat(new string[]
            {
                ResourceTable.GetString(20557),
                itm.Invoice_ID.ToString(),
                ResourceTable.GetString(20667),
                StaticHolder140.GetDateQualifier(InvPlusDbHelper.Instance),
                ResourceTable.GetString(20669),
                StaticHolder140.GetDateQualifier(InvPlusDbHelper.Instance),
                ResourceTable.GetString(20619),
                StaticHolder141.FormatDate(itm.Inv_Date.GetValueOrDefault(DateTime.Now)),
                ResourceTable.GetString(20617),
                salesType,
                ResourceTable.GetString(20635),
                SessionState.Current.CompanyId.ToString()
            })).FirstOrDefault();

            if (selectedSalesHeader != null)
            {
                itm.Broker = brokerColl.Where(ct => ct.HeadID == selectedSalesHeader.Brokerage)
                    .Select(ct => ct.Head_name).DefaultIfEmpty("").FirstOrDefault();
            }
        }

        /// <summary>
        /// Reads the whole report layout as text, which moves the stream to its end, and returns
        /// the text for broker checks. Item objects are reloaded only when not already loaded, the
        /// text is non-empty and it contains the 20714 or 20722 fragment.
        /// </summary>
        private async Task<string> LoadItemsObjectintoSalesAsync(System.IO.Stream reportStream)
        {
            String rptcontent = StreamTextReader.ReadAll(reportStream);
            if (this.IsAllItemObjectLoaded || rptcontent.Length <= 0)
                return rptcontent;

            if (!(rptcontent.Contains(ResourceTable.GetString(20714)) || rptcontent.Contains(ResourceTable.GetString(20722))))
                return rptcontent;

            var priceColl = ServiceFactory.Inventory.GetAllItems(false);
            // When any cached item already has a sales price, the cache is treated as loaded and
            // no reload happens.
            if (priceColl.Count(s => s.Sales_Price.HasValue) > 0)
            {
                IsAllItemObjectLoaded = true;
                return rptcontent;
            }

            // After the await, execution resumes on the captured UI context, so the flag and the
            // loop below run where the page's state is normally changed.
            await ServiceFactory.Inventory.LoadAllItemsAsync(false, default(CancellationToken));
            IsAllItemObjectLoaded = true;
            // Each ledger row's Items is replaced by the cached item with the same Item_ID, so
            // PopulateLedgerRow and the report see freshly loaded objects.
            Parallel.ForEach(Vm.InvoiceColl, itm => { itm.Items = ServiceFactory.Inventory.GetItemById(itm.Item_ID); });
            return rptcontent;
        }

        /// <summary>
        /// Fills the custom-report choice grid for the current mode. The grid is shown only with
        /// two or more choices; with one or none it stays collapsed and btnPrint uses its default
        /// report type.
        /// </summary>
        private void LoadTypes()
        {
            List<ChoiceList> query;
            if (chkSummaryByParty.IsChecked.GetValueOrDefault(false)) query = Utility.Instance.GetPrintChoices(ConstantProvider.DecodeInt(24));
            else query = Utility.Instance.GetPrintChoices(16);

            grdCustomReports.Visibility = Visibility.Collapsed;
            if (query.Count > 1)
            {
                grdCustomReports.ItemsSource = query;
                grdCustomReports.Visibility = Visibility.Visible;
            }
        }

        /// <summary>
        /// Opens the selected row's invoice for editing. Purchases go to the Purchase page; sales
        /// open a SalesEntry inside a SalesDlg window sized to this page. A non-matching selection
        /// or an unknown invoice type does nothing.
        /// </summary>
        private void LoadReport()
        {
            string type = "";
            if (chkSummaryByParty.IsChecked.GetValueOrDefault(false))
            {
                if (grdInvoiceSummary.SelectedItem == null)
                    return;
                if (!(grdInvoiceSummary.SelectedItem is Business.Data.InvoiceSummaryReport))
                    return;

                var SelectedItem = grdInvoiceSummary.SelectedItem as Business.Data.InvoiceSummaryReport;
                if (SelectedItem.Invoice_Type == Constants.PURCHASE_INVOICE_TYPE || SelectedItem.Invoice_Type == Constants.PURCHASE_RETURN_INVOICE_TYPE)
                {
                    var purchase = new Purchase();
                    // Fields are filled in the LoadCompletedEvent handler so that they are set on
                    // the target page's loaded controls. The captured type is set before it is
                    // copied to the header and to PurchaseType.
                    purchase.LoadCompletedEvent += () =>
                    {
                        UiHelper.BeginBusyCheck();
                        if (SelectedItem.Invoice_Type == Constants.PURCHASE_INVOICE_TYPE)
                        {
                            type = ResourceTable.GetString(20589);
                            purchase.rbtnPurchase.IsChecked = true;
                        }
                        if (SelectedItem.Invoice_Type == Constants.PURCHASE_RETURN_INVOICE_TYPE)
                        {
                            type = ResourceTable.GetString(20595);
                            purchase.rbtnPurchaseReturn.IsChecked = true;
                        }
                        purchase.Vm.SelectedPurchaseHeader.Inv_No = SelectedItem.Inv_No;
                        purchase.Vm.SelectedPurchaseHeader.Refno = SelectedItem.Refno;
                        // A null invoice date becomes DateTime's default value, and only its date
                        // part is kept.
                        purchase.Vm.SelectedPurchaseHeader.Inv_Date = SelectedItem.Inv_Date.GetValueOrDefault().Date;
                        purchase.Vm.SelectedPurchaseHeader.Inv_Type = type;
                        purchase.txtInvDate.EditValue = SelectedItem.Inv_Date.GetValueOrDefault().Date;
                        purchase.Vm.PurchaseType = type;
                        purchase.LoadPurchase();
                        purchase.txtRefNo.Focus();
                    };
                    NavigationService.Navigate(purchase);
                }

                if (SelectedItem.Invoice_Type == Constants.SALES_INVOICE_TYPE || SelectedItem.Invoice_Type == Constants.SALES_RETURN_INVOICE_TYPE)
                {
                    var sales = new SalesEntry();
                    sales.IsPopupWindow = true;
                    var x = new SalesDlg();
                    // The handler sets the sales type, refreshes customer info with the
                    // credit-payment flag, and then looks the sale up by invoice id, date and that
                    // type; the order matters because FindSale reads Vm.SalesType.
                    sales.LoadCompletedEvent += () =>
                    {
                        UiHelper.BeginBusyCheck();
                        sales.btnOpenNewSalesWindow.Visibility = Visibility.Collapsed;
                        if (SelectedItem.Invoice_Type == Constants.SALES_INVOICE_TYPE)
                        {
                            sales.Vm.SalesType = ResourceTable.GetString(20593);
                        }
                        if (SelectedItem.Invoice_Type == Constants.SALES_RETURN_INVOICE_TYPE)
                        {
                            sales.Vm.SalesType = ResourceTable.GetString(20599);
                        }
                        sales.Vm.RefreshInfoCustomer((sales.Vm.PaymentType == Constants.CREDIT_PAYMENT_MODE.ToString()), true);
                        sales.Vm.FindSale(SelectedItem.InvoiceID, SelectedItem.Inv_Date.GetValueOrDefault(), sales.Vm.SalesType);
                    };
                    // The dialog takes this page's current rendered size, so a page that has not
                    // yet been measured gives zero.
                    x.Width = this.ActualWidth;
                    x.Height = this.ActualHeight;
                    x.Content = sales;
                    x.Show();
                    sales.lblStatusDescription.Text = "";
                }
                return;
            }

            // Detail mode repeats the summary flow for a Sales_Ledger row, using its Invoice_ID
            // and its own set of type resources.
            if (grdInvoiceReport.SelectedItem == null)
                return;
            if (!(grdInvoiceReport.SelectedItem is Sales_Ledger))
                return;

            var selectedLedger = grdInvoiceReport.SelectedItem as Sales_Ledger;
            if (selectedLedger.Invoice_Type == Constants.PURCHASE_INVOICE_TYPE || selectedLedger.Invoice_Type == Constants.PURCHASE_RETURN_INVOICE_TYPE)
            {
                var purchase = new Purchase();
                purchase.LoadCompletedEvent += () =>
                {
                    UiHelper.BeginBusyCheck();
                    if (selectedLedger.Invoice_Type == Constants.PURCHASE_INVOICE_TYPE)
                    {
                        type = ResourceTable.GetString(20597);
                        purchase.rbtnPurchase.IsChecked = true;
                    }
                    if (selectedLedger.Invoice_Type == Constants.PURCHASE_RETURN_INVOICE_TYPE)
                    {
                        type = ResourceTable.GetString(20603);
                        purchase.rbtnPurchaseReturn.IsChecked = true;
                    }
                    purchase.Vm.SelectedPurchaseHeader.Inv_No = selectedLedger.Inv_No;
                    purchase.Vm.SelectedPurchaseHeader.Refno = selectedLedger.Refno;
                    purchase.Vm.SelectedPurchaseHeader.Inv_Date = selectedLedger.Inv_Date.GetValueOrDefault().Date;
                    purchase.Vm.SelectedPurchaseHeader.Inv_Type = type;
                    purchase.txtInvDate.EditValue = selectedLedger.Inv_Date.GetValueOrDefault().Date;
                    purchase.Vm.PurchaseType = type;
                    purchase.LoadPurchase();
                    purchase.txtRefNo.Focus();
                };
                NavigationService.Navigate(purchase);
            }

            if (selectedLedger.Invoice_Type == Constants.SALES_INVOICE_TYPE || selectedLedger.Invoice_Type == Constants.SALES_RETURN_INVOICE_TYPE)
            {
                var sales = new SalesEntry();
                sales.IsPopupWindow = true;
                var x = new SalesDlg();
                sales.LoadCompletedEvent += () =>
                {
                    UiHelper.BeginBusyCheck();
                    sales.btnOpenNewSalesWindow.Visibility = Visibility.Collapsed;
                    if (selectedLedger.Invoice_Type == Constants.SALES_INVOICE_TYPE)
                    {
                        sales.Vm.SalesType = ResourceTable.GetString(20601);
                    }
                    if (selectedLedger.Invoice_Type == Constants.SALES_RETURN_INVOICE_TYPE)
                    {
                        sales.Vm.SalesType = ResourceTable.GetString(20607);
                    }
                    sales.Vm.RefreshInfoCustomer((sales.Vm.PaymentType == Constants.CREDIT_PAYMENT_MODE.ToString()), true);
                    sales.Vm.FindSale(selectedLedger.Invoice_ID, selectedLedger.Inv_Date.GetValueOrDefault(), sales.Vm.SalesType);
                };
                x.Width = this.ActualWidth;
                x.Height = this.ActualHeight;
                x.Content = sales;
                x.Show();
                sales.lblStatusDescription.Text = "";
            }
        }

        private void OnGridMouseDoubleClick(object sender, MouseButtonEventArgs e)
        {
            LoadReport();
        }

        /// <summary>
        /// Enter opens the selected invoice. Ctrl+Shift+L, with other modifiers allowed, asks for
        /// confirmation with No as the default, passes each stored layout in slots 6 and 5 that
        /// exists to SaveUserLayout, and reloads the page.
        /// </summary>
        private void OnGridKeyUp(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Enter)
            {
                LoadReport();
            }

            if (e.Key != Key.L)
                return;
            if ((Keyboard.Modifiers & ModifierKeys.Control) != ModifierKeys.Control)
                return;
            if ((Keyboard.Modifiers & ModifierKeys.Shift) != ModifierKeys.Shift)
                return;

            // Handled stops the key from also reaching the grid's own handling.
            e.Handled = true;
            var res = MessageBox.Show(StaticHolder565.GetResetLayoutMessage(), AppTitleProvider.GetTitle(),
                MessageBoxButton.YesNo, MessageBoxImage.Information, MessageBoxResult.No);
            if (res == MessageBoxResult.No)
                return;

            var layout = Utility.Instance.FindLayoutInfo(6);
            if (layout != null)
                Utility.Instance.SaveUserLayout(layout);
            layout = Utility.Instance.FindLayoutInfo(5);
            if (layout != null)
                Utility.Instance.SaveUserLayout(layout);
            NavigationService.Refresh();
        }

        /// <summary>
        /// Prints the summary grid, owned by the window hosting this page.
        /// </summary>
        private void BarButtonItem_ItemClick(object sender, ItemClickEventArgs e)
        {
            UiHelper.PrintGrid(grdInvoiceSummary, (System.Windows.Window) Window.GetWindow(this));
        }

        /// <summary>
        /// Prints the detail grid, owned by the window hosting this page.
        /// </summary>
        private void BarButtonItem_ItemClick_1(object sender, ItemClickEventArgs e)
        {
            UiHelper.PrintGrid(grdInvoiceReport, (System.Windows.Window)Window.GetWindow(this));
        }

        /// <summary>
        /// Clears the stored layout data in slots 6 and 5, creating the records if missing, then
        /// reloads the page. Both bind methods skip a null layout, so the grids then use their
        /// markup defaults.
        /// </summary>
        private void BarButtonItem_ItemClick_2(object sender, ItemClickEventArgs e)
        {
            var layout = Utility.Instance.FindLayoutInfo(6);
            if (layout == null)
                layout = new Layout_Info();
            layout.Form_ID = 6;
            layout.Layout_Data = null;
            Utility.Instance.SaveLayout(layout);

            layout = Utility.Instance.FindLayoutInfo(5);
            if (layout == null)
                layout = new Layout_Info();
            layout.Form_ID = 5;
            layout.Layout_Data = null;
            Utility.Instance.SaveLayout(layout);

            NavigationService.Refresh();
        }
    }
}
