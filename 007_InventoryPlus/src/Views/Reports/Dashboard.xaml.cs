/*
 * Drives a WPF page that shows a sales dashboard and a set of DevExpress pivot-grid reports. On
 * load, on F5 and from the refresh button, RefreshDashboard cancels the previous run and fetches
 * totals through the main view model without returning to the UI thread. It turns the daily and
 * monthly tables into running totals, then sends one dispatcher callback that fills text blocks,
 * charts and lists. The report side builds a date-range filter string for the analysis view model
 * and rearranges pivot fields (areas, filters, sorting, totals) to follow list and combo
 * selections. Unloaded cancels the shared token source, clears data sources, detaches handlers and
 * drops the view model.
 */
using System;
using System.Data;
using System.Globalization;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Markup;
using System.Windows.Threading;
using DevExpress.Xpf.Core;
using DevExpress.Xpf.Editors;
using DevExpress.Xpf.PivotGrid;
using InventoryPlus.ViewModel;

namespace InventoryPlus.Views.Reports
{
    /// <summary>
    /// Interaction logic for Dashboard.xaml
    /// </summary>
    public partial class Dashboard : Page
    {
        private AnalysisViewModel vm;
        /// <summary>
        /// Publicly read-only. It is assigned in the constructor, set to null on unload, and also
        /// used as the DataContext, so XAML bindings resolve against it.
        /// </summary>
        public AnalysisViewModel Vm
        {
            get { return vm; }
            private set { vm = value; }
        }

        /// <summary>
        /// Token source for the refresh in flight. Each RefreshDashboard cancels and disposes the
        /// previous source before creating a new one, so a newer refresh supersedes the token an
        /// older one is still holding.
        /// </summary>
        private CancellationTokenSource cancel;
        private static NLog.Logger logger = NLog.LogManager.GetCurrentClassLogger();

        public Dashboard()
        {
            InitializeComponent();

            // The view model is in place as DataContext before Loaded fires, so bindings exist
            // when the first refresh fills the page.
            Vm = ViewModelFactory.GetAnalysisViewModel();
            DataContext = Vm;

            Loaded += Dashboard_Loaded;
            Unloaded += Dashboard_Unloaded;
            KeyDown += Dashboard_KeyDown;
        }

        void Dashboard_Unloaded(object sender, RoutedEventArgs e)
        {
            // Every teardown step is guarded separately, and anything escaping the inner guards is
            // logged rather than thrown out of the event.
            try
            {
                // Cancel throws ObjectDisposedException on a disposed source, so it sits in its
                // own try; Dispose and the null assignment below still run either way.
                try
                {
                    if (cancel != null)
                        cancel.Cancel();
                }
                catch { }

                if (cancel != null)
                    cancel.Dispose();
                cancel = null;

                // Both charts go through the shared utility's InitializeChart before their
                // DataSource is cleared. Each clear has its own try so one failing chart does not
                // stop the remaining cleanup.
                InventoryPlus.Library.Utility.Instance.InitializeChart(ChartDailyProfit);
                InventoryPlus.Library.Utility.Instance.InitializeChart(chartMonthlySales);
                try
                {
                    if (ChartDailyProfit != null)
                        ChartDailyProfit.DataSource = null;
                }
                catch { }

                try
                {
                    if (chartMonthlySales != null)
                        chartMonthlySales.DataSource = null;
                }
                catch { }
                if (statsPanel != null)
                    statsPanel.ItemsSource = null;
                if (cashPanel != null)
                    cashPanel.ItemsSource = null;
                if (topItemsList != null)
                    topItemsList.ItemsSource = null;

                try
                {
                    // Clearing DataContext and Vm removes the page's references to the view model.
                    this.DataContext = null;
                    Vm = null;
                }
                catch { }

                // With these handlers removed, the same page instance does not refresh again on a
                // later Loaded or F5.
                Loaded -= Dashboard_Loaded;
                KeyDown -= Dashboard_KeyDown;
                Unloaded -= Dashboard_Unloaded;
                // Forces a collection and waits for finalizers after the references above have
                // been released.
                GC.Collect();
                GC.WaitForPendingFinalizers();
            }
            catch (System.Exception ex)
            {
                logger.Error(ex, "Dashboard_Unloaded");
            }
        }

        async void Dashboard_KeyDown(object sender, KeyEventArgs e)
        {
            // F5 refreshes only while the first tab, the dashboard, is selected.
            if (e.Key == Key.F5 && tbControl.SelectedIndex == 0)
                await RefreshDashboard();
        }

        async void Dashboard_Loaded(object sender, RoutedEventArgs e)
        {
            // Sets the page Language to the current culture so XAML bindings format numbers and
            // dates in that culture.
            Language = XmlLanguage.GetLanguage(CultureInfo.CurrentCulture.IetfLanguageTag);
            // The upper report date defaults to seven days after the login date.
            txtToDate.EditValue = InventoryPlus.Library.Utility.Instance.LoginDate.AddDays(7);
            await RefreshDashboard();
        }

        async void RefreshButton_Click(object sender, RoutedEventArgs e)
        {
            // Switches to the dashboard tab first, so the refreshed figures are visible.
            tbControl.SelectedIndex = 0;
            await RefreshDashboard();
        }

        private void TabHeader_MouseLeftButtonDown(object sender, MouseButtonEventArgs e)
        {
            // Selects the DXTabItem that encloses the clicked header element. Nothing happens when
            // the sender is not a DependencyObject or no enclosing tab is found.
            DependencyObject element = sender as DependencyObject;
            if (element == null)
                return;

            DXTabItem tab = FindParent<DXTabItem>(element);
            if (tab != null)
                tab.IsSelected = true;
        }

        /// <summary>
        /// No-op delegate. Awaiting it at Background priority yields to the dispatcher.
        /// </summary>
        private static Action delegateMethod = () => { };

        private async Task RefreshDashboard()
        {
            try
            {
                UiHelper.BeginBusyCheck();

                // Cancelling and disposing the old source makes any earlier refresh that is still
                // awaiting TotalSalesAsync see a cancelled token. OperationCanceledException is
                // swallowed below, so a superseded run ends quietly.
                try { if (cancel != null) cancel.Cancel(); if (cancel != null) cancel.Dispose(); }
                catch { }

                cancel = new CancellationTokenSource();
                var cancelToken = cancel.Token;

                // Lets queued higher-priority dispatcher work, such as rendering the busy state,
                // run before the fetch starts.
                await Dispatcher.BeginInvoke(delegateMethod, DispatcherPriority.Background);
                MainViewModel vm = ViewModelFactory.GetMainViewModel();

                // After ConfigureAwait(false) the rest of the method may run on a thread-pool
                // thread. That is why every control update below goes through
                // Dispatcher.BeginInvoke. Members of the dynamic result are bound at run time, so
                // a missing member throws and is logged by the general catch.
                dynamic data = await vm.TotalSalesAsync(cancelToken, false).ConfigureAwait(false);
                data = vm.GetDashboardData(data);
                string currencySymbol = Library.Utility.Instance.GetCurrencySymbol(Library.Utility.Currency);
                // All control updates happen in a single UI-thread callback, so the page never
                // shows a mix of old and new figures.
                await Dispatcher.BeginInvoke(new Action(() =>
                {
                    txtDailyProfit.Text = string.Format("{0} {1}", currencySymbol, data.daiProfit);
                    txtDailyInvoices.Text = string.Format("{0} Invoices", data.daiCount);
                    txtMonthlyInvoices.Text = string.Format("{0} Invoices", data.momCount);
                    txtMonthlySales.Text = string.Format("{0} {1}", currencySymbol, data.momSales);
                    txtDailySales.Text = string.Format("{0} {1}", currencySymbol, data.daiSales);
                    txtMonthlyProfit.Text = string.Format("{0} {1}", currencySymbol, data.momProfit);
                    txtExpensePaid.Text = string.Format("{0} {1}", currencySymbol, data.momPayments);
                    txtPaymentReceived.Text = string.Format("{0} {1}", currencySymbol, data.momReceived);

                    // BeginInit/EndInit bracket the source swap. Setting null first makes the
                    // chart drop the old table before the new running-total table is assigned;
                    // UpdateData and Animate then redraw it.
                    ChartDailyProfit.BeginInit();
                    ChartDailyProfit.DataSource = null;
                    ChartDailyProfit.DataSource = GetFillDailyProfitData((DataTable)data.dailySales);
                    ChartDailyProfit.EndInit();
                    ChartDailyProfit.UpdateData();
                    ChartDailyProfit.Animate();

                    chartMonthlySales.BeginInit();
                    chartMonthlySales.DataSource = null;
                    chartMonthlySales.DataSource = GetFillMonthlyProfitData((DataTable)data.monthSales);
                    chartMonthlySales.EndInit();
                    chartMonthlySales.UpdateData();
                    chartMonthlySales.Animate();

                    // The statistics, cash-flow and hot-item collections are bound straight from
                    // the dashboard data.
                    statsPanel.ItemsSource = data.statistics;
                    cashPanel.ItemsSource = data.cashFlow;
                    topItemsList.ItemsSource = data.hotItems;
                }), DispatcherPriority.Normal).Task;
            }
            catch (OperationCanceledException) { }
            catch (System.Exception ex)
            {
                logger.Error(ex, "RefreshDashboard");
            }
        }

        /// <summary>
        /// Returns cumulative sales and invoice counts per day. Days 1–7 of the current month
        /// always appear. Later days appear only when the source has a row for them that is not in
        /// the future. Example: source rows day 2 (100 sales, 1 invoice) and day 9 (50, 2), with
        /// today the 10th. The result is day 1: 0/0, days 2–7: 100/1, day 9: 150/3.
        /// </summary>
        private DataTable GetFillMonthlyProfitData(DataTable table)
        {
            int day = 1;
            DateTime now = DateTime.Now;
            int currentMonth = now.Month;
            int year = now.Year;

            DataTable days = new DataTable();
            days.Columns.AddRange(new DataColumn[]
            {
                new DataColumn("Month", typeof(int)),
                new DataColumn("Day", typeof(int)),
                new DataColumn("Sales", typeof(int)),
                new DataColumn("Invoices", typeof(int))
            });

            // Guarantees exactly one row for each of days 1–7 of the current month. A found row is
            // imported and a gap is padded with zeros; if the source has duplicates,
            // FirstOrDefault takes the first match.
            while (day <= 7)
            {
                DataRow found = table.AsEnumerable().FirstOrDefault(r => Convert.ToInt32(r["Month"]) == currentMonth && Convert.ToInt32(r["Day"]) == day);
                if (found != null)
                    days.ImportRow(found);
                else
                    days.Rows.Add(new object[] { currentMonth, day, 0, 0 });
                day++;
            }

            foreach (DataRow row in table.Rows)
            {
                int month = Convert.ToInt32(row["Month"]);
                int rowDay = Convert.ToInt32(row["Day"]);
                // Dates are built with the current year for every row. A row passes only when day
                // > 7, so days 1–7 are never added twice, and when the date is not after now.
                if (!(new DateTime(year, month, rowDay) > now) && rowDay > 7)
                    days.ImportRow(row);
            }

            DataTable result = new DataTable();
            result.Columns.AddRange(new DataColumn[]
            {
                new DataColumn("Day", typeof(int)),
                new DataColumn("TotalSales", typeof(int)),
                new DataColumn("TotalInvoices", typeof(int))
            });

            // An empty filter string selects every row; the sort string orders them by Month, then
            // Day, before accumulating.
            DataRow[] rows = days.Select("", "Month, Day");
            int totalSales = 0;
            int totalInvoices = 0;
            // Each output row carries the totals of all earlier rows plus its own, so the chart
            // shows growth through the period.
            for (int i = 0; i < rows.Length; i++)
            {
                DataRow row = rows[i];
                int rowDay = Convert.ToInt32(row["Day"]);
                totalSales += Convert.ToInt32(row["Sales"]);
                totalInvoices += Convert.ToInt32(row["Invoices"]);
                result.Rows.Add(new object[] { rowDay, totalSales, totalInvoices });
            }

            return result;
        }

        /// <summary>
        /// Produces the running profit per day, built the same way as the monthly data but in
        /// decimal. Example: profit 10 on day 1, 5 on day 3 and −2 on day 8 gives days 1–2: 10,
        /// days 3–7: 15, day 8: 13.
        /// </summary>
        private DataTable GetFillDailyProfitData(DataTable table)
        {
            int day = 1;
            DateTime now = DateTime.Now;
            int currentMonth = now.Month;
            int year = now.Year;

            DataTable days = new DataTable();
            days.Columns.AddRange(new DataColumn[]
            {
                new DataColumn("Month", typeof(int)),
                new DataColumn("Day", typeof(int)),
                new DataColumn("Profit", typeof(decimal))
            });

            while (day <= 7)
            {
                DataRow found = table.AsEnumerable().FirstOrDefault(r => Convert.ToInt32(r["Month"]) == currentMonth && Convert.ToInt32(r["Day"]) == day);
                if (found != null)
                    days.ImportRow(found);
                else
                    days.Rows.Add(new object[] { currentMonth, day, decimal.Zero });
                day++;
            }

            foreach (DataRow row in table.Rows)
            {
                int month = Convert.ToInt32(row["Month"]);
                int rowDay = Convert.ToInt32(row["Day"]);
                DateTime date = new DateTime(year, month, rowDay);
                // Besides day > 7 and not in the future, a row must fall in the current month, so
                // rows for later days of other months are left out.
                if (!(date > now) && date.Month == now.Month && rowDay > 7)
                    days.ImportRow(row);
            }

            DataTable result = new DataTable();
            result.Columns.AddRange(new DataColumn[]
            {
                new DataColumn("Day", typeof(int)),
                new DataColumn("TotalProfit", typeof(decimal))
            });

            DataRow[] rows = days.Select("", "Month, Day");
            decimal total = 0m;
            for (int i = 0; i < rows.Length; i++)
            {
                DataRow row = rows[i];
                int rowDay = Convert.ToInt32(row["Day"]);
                decimal amount = Convert.ToDecimal(row["Profit"]);
                total += amount;
                // The total is cumulative, so a negative day lowers the curve rather than being
                // plotted on its own.
                result.Rows.Add(new object[] { rowDay, total });
            }

            return result;
        }

        /// <summary>
        /// Extracts the product, order or customer report based on the filters provided.
        /// </summary>
        private void Extract()
        {
            // The culture is switched to en-US only while the filter text is built, so
            // ToShortDateString writes dates as M/d/yyyy whatever the user's culture. It is
            // restored only if it actually changed.
            UiHelper.BeginBusyCheck();
            string culture = Thread.CurrentThread.CurrentCulture.Name;
            UiHelper.ApplyCulture("en-US");

            // SalesReportKey prefixes both the OrderDate column and the ToDate call in the filter
            // text. The range includes both the from and to dates.
            string key = InvPlusDbHelper.Instance.SalesReportKey.ToString();
            var data = string.Concat(new string[]
            {
                "WHERE ", key, ".OrderDate >= ", key, ".ToDate('", txtFromDate.DateTime.ToShortDateString(),
                "') AND ", key, ".OrderDate <= ", key, ".ToDate('", txtToDate.DateTime.ToShortDateString(), "')"
            });

            if (culture != Thread.CurrentThread.CurrentCulture.Name)
                UiHelper.ApplyCulture(culture);

            // The selected tab picks the report: 0 loads customers, 1 orders, 2 products. Any
            // other index loads nothing.
            if (tbOptions.SelectedIndex == 0)
                Vm.LoadCustomerReport(data);
            if (tbOptions.SelectedIndex == 1)
                Vm.LoadOrderReport(data);
            if (tbOptions.SelectedIndex == 2)
                Vm.LoadProductReport(data);
        }

        private void btnExtract_Click(object sender, RoutedEventArgs e)
        {
            Extract();
        }

        private void btnPrint_Click(object sender, RoutedEventArgs e)
        {
            Button btn = sender as Button;
            // Only a button whose content text is exactly "Print" continues.
            bool isPrint = btn.Content.ToString() == "Print";

            if (!isPrint)
                return;

            UiHelper.BeginBusyCheck();

            // Picks the grid to prepare from the tab and, on the customer tab, from the report
            // list index. Each chosen grid gets the same layout call and the owning window for the
            // printer-distance setting.
            if (tbOptions.SelectedIndex == 0)
            {
                if (reportsList.SelectedIndex == 0)
                {
                    pvCustomersPivotGrid.SetReportLayoutType(true, false);
                    pvCustomersPivotGrid.SetPrinterDistanceLeftToRight(Window.GetWindow(this));
                }
                if (reportsList.SelectedIndex == 1)
                {
                    pvTopProductsPivotGrid.SetReportLayoutType(true, false);
                    pvTopProductsPivotGrid.SetPrinterDistanceLeftToRight(Window.GetWindow(this));
                }
                if (reportsList.SelectedIndex == 2)
                {
                    pvTopCustomersPivotGrid.SetReportLayoutType(true, false);
                    pvTopCustomersPivotGrid.SetPrinterDistanceLeftToRight(Window.GetWindow(this));
                }
            }

            if (tbOptions.SelectedIndex == 1)
            {
                pvGridOrder.SetReportLayoutType(true, false);
                pvGridOrder.SetPrinterDistanceLeftToRight(Window.GetWindow(this));
            }

            if (tbOptions.SelectedIndex == 2)
            {
                pvGridProduct.SetReportLayoutType(true, false);
                pvGridProduct.SetPrinterDistanceLeftToRight(Window.GetWindow(this));
            }
        }

        private void reportsList_Selected(object sender, RoutedEventArgs e)
        {
            // Hides every customer-tab grid and the product filter group first, then shows only
            // the grid for the current index. The filter group is shown for indexes 1 and 2.
            gbProductFiltering.Visibility = Visibility.Collapsed;
            pvCustomersPivotGrid.Visibility = Visibility.Collapsed;
            pvTopProductsPivotGrid.Visibility = Visibility.Collapsed;
            pvTopCustomersPivotGrid.Visibility = Visibility.Collapsed;

            if (reportsList.SelectedIndex == 0)
                pvCustomersPivotGrid.Visibility = Visibility.Visible;

            if (reportsList.SelectedIndex == 1)
            {
                pvTopProductsPivotGrid.Visibility = Visibility.Visible;
                gbProductFiltering.Visibility = Visibility.Visible;
            }
            if (reportsList.SelectedIndex == 2)
            {
                pvTopCustomersPivotGrid.Visibility = Visibility.Visible;
                gbProductFiltering.Visibility = Visibility.Visible;
            }
        }

        private void reportsListOrders_Selected(object sender, RoutedEventArgs e)
        {
            UiHelper.BeginBusyCheck();

            // Returns before any field changes while the page has not finished loading.
            if (!IsLoaded)
                return;

            // BeginUpdate/EndUpdate batch the field moves, so the grid recalculates once.
            pvGridOrder.BeginUpdate();

            // Resets the baseline: every order is shown (an excluded-filter with no values hides
            // nothing), orders become rows, and unit price, discount and quantity become data.
            // Index 0 keeps this layout.
            groupOptions.Visibility = Visibility.Collapsed;
            fieldOrder.FilterValues.Clear();
            fieldOrder.FilterValues.FilterType = FieldFilterType.Excluded;
            fieldOrder.Area = FieldArea.RowArea;
            fieldUnitPrice.Area = FieldArea.DataArea;
            fieldDiscount.Area = FieldArea.DataArea;
            fieldQuantity.Area = FieldArea.DataArea;

            switch (reportsListOrders.SelectedIndex)
            {
                case 1:
                    fieldOrder.AreaIndex = 0;
                    groupOptions.Visibility = Visibility.Visible;
                    // The order-ID combo is filled with the grid's unique order values only the
                    // first time, and its first entry is selected before the filter is applied.
                    if (orderIDFilter.Items.Count == 0)
                    {
                        orderIDFilter.Items.AddRange(fieldOrder.GetUniqueValues());
                        orderIDFilter.SelectedIndex = 0;
                    }

                    ApplyOrderFilter();
                    break;
                case 2:
                    // Index 2 leaves only quantity in the data area; index 3 below leaves only
                    // unit price.
                    fieldOrder.Area = FieldArea.FilterArea;
                    fieldUnitPrice.Area = FieldArea.FilterArea;
                    fieldDiscount.Area = FieldArea.FilterArea;
                    break;
                case 3:
                    fieldOrder.Area = FieldArea.FilterArea;
                    fieldQuantity.Area = FieldArea.FilterArea;
                    fieldDiscount.Area = FieldArea.FilterArea;
                    break;
            }

            pvGridOrder.EndUpdate();
        }

        private void orderIDFilter_Selected(object sender, RoutedEventArgs e)
        {
            ApplyOrderFilter();
        }

        private void ApplyOrderFilter()
        {
            // Switches to an inclusive filter holding just the selected order ID, so the grid
            // shows that single order.
            fieldOrder.FilterValues.FilterType = FieldFilterType.Included;
            fieldOrder.FilterValues.Clear();
            fieldOrder.FilterValues.Add(orderIDFilter.EditValue);
        }

        private void reportsListProducts_SelectedItemsChanged(object sender, RoutedEventArgs e)
        {
            UiHelper.BeginBusyCheck();

            // Guards against the handler running before the named pivot fields are connected.
            if (fieldCategory == null)
                return;

            // Resets every product field, total and option panel to the baseline before the case
            // for the selected layout changes them. TopValueCount 0 removes any top-N limit left
            // by index 5.
            fieldCategory.Area = FieldArea.RowArea;
            fieldProduct.Area = FieldArea.FilterArea;
            fieldQuarter.Area = FieldArea.FilterArea;
            fieldYear.Area = FieldArea.FilterArea;
            fieldAverageSale.Visible = false;
            fieldMinimumSale.Visible = false;
            fieldProduct.SortByField = null;
            fieldProduct.SortOrder = FieldSortOrder.Ascending;
            fieldProduct.TopValueCount = 0;
            fieldMonth.Area = FieldArea.FilterArea;
            fieldMonth.Visible = false;
            fieldCategory.TotalsVisibility = FieldTotalsVisibility.AutomaticTotals;
            fieldCategory.CustomTotals.Clear();
            cbxShowCategories.Visibility = Visibility.Collapsed;
            spGroupingLayout.Visibility = Visibility.Collapsed;
            spGroupingTopProductLayout.Visibility = Visibility.Collapsed;

            switch (reportsListProducts.SelectedIndex)
            {
                case 0:
                    fieldCategory.Area = FieldArea.RowArea;
                    fieldProduct.Area = FieldArea.FilterArea;
                    break;
                case 1:
                    fieldCategory.Area = FieldArea.FilterArea;
                    fieldProduct.Area = FieldArea.RowArea;
                    cbxShowCategories.Visibility = Visibility.Visible;
                    break;
                case 2:
                    fieldMonth.Visible = true;
                    fieldCategory.Area = FieldArea.RowArea;
                    fieldProduct.Area = FieldArea.RowArea;
                    fieldQuarter.Area = FieldArea.ColumnArea;
                    fieldProduct.AreaIndex = 1;

                    spGroupingLayout.Visibility = Visibility.Visible;
                    // Calls the grouping-combo handler with the combo itself, so the current
                    // grouping choice overrides the quarter placement set just above.
                    cbeGroupingLayout_SelectedIndexChanged(cbeGroupingLayout, e);
                    break;
                case 3:
                    // Categories get average, sum, max and min totals, shown in place of the
                    // automatic totals.
                    fieldCategory.TotalsVisibility = FieldTotalsVisibility.CustomTotals;
                    fieldCategory.Area = FieldArea.RowArea;
                    fieldProduct.Area = FieldArea.RowArea;
                    fieldCategory.CustomTotals.Add(FieldSummaryType.Average);
                    fieldCategory.CustomTotals.Add(FieldSummaryType.Sum);
                    fieldCategory.CustomTotals.Add(FieldSummaryType.Max);
                    fieldCategory.CustomTotals.Add(FieldSummaryType.Min);
                    fieldMonth.Visible = true;
                    fieldQuarter.Area = FieldArea.ColumnArea;
                    fieldYear.Area = FieldArea.ColumnArea;
                    fieldProduct.AreaIndex = 1;
                    break;
                case 4:
                    // Puts quarter at row position 0 with category after it. Average and minimum
                    // sale become data columns at positions 1 and 2.
                    fieldQuarter.SetAreaPosition(FieldArea.RowArea, 0);
                    fieldCategory.Area = FieldArea.RowArea;
                    fieldAverageSale.SetAreaPosition(FieldArea.DataArea, 1);
                    fieldMinimumSale.SetAreaPosition(FieldArea.DataArea, 2);
                    fieldMinimumSale.Visible = true;
                    fieldAverageSale.Visible = true;
                    fieldCategory.AreaIndex = 1;
                    break;
                case 5:
                    spGroupingTopProductLayout.Visibility = Visibility.Visible;
                    fieldProduct.Area = FieldArea.RowArea;
                    fieldCategory.Area = FieldArea.RowArea;
                    // Shows only the top products by sales, in descending order, with the count
                    // read from the spin editor. Products are nested under categories.
                    fieldProduct.SortByField = fieldSales;
                    fieldProduct.SortOrder = FieldSortOrder.Descending;
                    fieldProduct.TopValueCount = (int)txtTopProduct.Value;
                    fieldProduct.AreaIndex = 1;
                    break;
            }
        }

        private void cbxShowCategories_Checked(object sender, RoutedEventArgs e)
        {
            UiHelper.BeginBusyCheck();

            // A null IsChecked counts as unchecked. When checked, categories go back to row
            // position 0.
            fieldCategory.Area = cbxShowCategories.IsChecked.GetValueOrDefault()
                                ? FieldArea.RowArea
                                : FieldArea.FilterArea;
            fieldCategory.AreaIndex = 0;
        }

        private void cbeGroupingLayout_SelectedIndexChanged(object sender, RoutedEventArgs e)
        {
            UiHelper.BeginBusyCheck();

            if (fieldMonth == null)
                return;

            // The sender must be a ComboBoxEdit, or this cast throws; the product-report handler
            // passes the grouping combo directly.
            var clickedItem = (ComboBoxEdit)sender;
            var selectedIndex = clickedItem.SelectedIndex;
            // 0 shows years, 1 quarters and 2 months as columns, with the other two filtered out;
            // 3 shows all three. Any other index leaves the fields unchanged.
            switch (selectedIndex)
            {
                case 0:
                    fieldQuarter.Area = FieldArea.FilterArea;
                    fieldMonth.Area = FieldArea.FilterArea;
                    fieldYear.Area = FieldArea.ColumnArea;
                    break;

                case 1:
                    fieldYear.Area = FieldArea.FilterArea;
                    fieldMonth.Area = FieldArea.FilterArea;
                    fieldQuarter.Area = FieldArea.ColumnArea;
                    break;

                case 2:
                    fieldYear.Area = FieldArea.FilterArea;
                    fieldQuarter.Area = FieldArea.FilterArea;
                    fieldMonth.Area = FieldArea.ColumnArea;
                    break;

                case 3:
                    fieldYear.Area = FieldArea.ColumnArea;
                    fieldQuarter.Area = FieldArea.ColumnArea;
                    fieldMonth.Area = FieldArea.ColumnArea;
                    break;
            }
        }

        private void txtTopProduct_EditValueChanged(object sender, EditValueChangedEventArgs e)
        {
            // Applies the new count right away, with the spin value truncated to int. The next
            // layout change resets it to 0 unless the top-product layout is chosen, which reads
            // the box again.
            fieldProduct.TopValueCount = (int)txtTopProduct.Value;
        }
    }
}
