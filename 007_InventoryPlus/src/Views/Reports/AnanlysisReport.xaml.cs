/*
 * Code-behind for a report view whose tabs (tbOptions) hold customer, order and product pivot
 * grids. OnLoaded creates the AnalysisViewModel as the DataContext and sets the end date. Extract
 * builds a date-range title and asks the view model to load the report for the selected tab. Print
 * previews the pivot grid for the current tab and list. The remaining handlers move pivot fields
 * between the row, column, data and filter areas to switch layouts within a tab.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media.Animation;
using DevExpress.Data;
using DevExpress.Data.Filtering;
using DevExpress.Mvvm.POCO;
using DevExpress.Xpf.Editors;
using DevExpress.Xpf.PivotGrid;
using InventoryPlus.Library;
using InventoryPlus.ViewModel;
using NLog;

namespace InventoryPlus.Views.Reports
{
    /// <summary>
    /// Interaction logic for AnanlysisReport.xaml
    /// </summary>
    public partial class AnanlysisReport
    {
        private static Logger Logger = NLog.LogManager.GetCurrentClassLogger();
        public AnanlysisReport()
        {
            InitializeComponent();
            // Setup waits for Loaded, so the DataContext is not this view's AnalysisViewModel
            // until OnLoaded has run, and Vm must not be used before then.
            Loaded += OnLoaded;
        }

        private void OnLoaded(object sender, RoutedEventArgs e)
        {
            DataContext = ViewModelSource.Create<AnalysisViewModel>();
            // The end date is the login date plus 29 days in total (1 + 28).
            txtToDate.EditValue = Utility.Instance.LoginDate.AddDays(1).AddDays(28);

        }
    
        /// <summary>
        /// The cast assumes OnLoaded has already set the DataContext to an AnalysisViewModel.
        /// </summary>
        public AnalysisViewModel Vm
        {
            get
            {
                return (AnalysisViewModel)DataContext;
            }
        }

        private void Extract()
        {
            // Concat formats each EditValue with ToString and treats a null value as empty, giving
            // for example " || From: <from> To: <to> || ".
            var title = string.Concat(" || ", "From: ", txtFromDate.EditValue, " To: ",
                txtToDate.EditValue, " || ");

            // Tab index 0 loads customers, 1 loads orders and 2 loads products. Any other index
            // loads nothing.
            if (tbOptions.SelectedIndex == 0)
            {
                Vm.LoadCustomerReport(title);
            }
            if (tbOptions.SelectedIndex == 1)
            {
                Vm.LoadOrderReport(title);
            }
            if (tbOptions.SelectedIndex == 2)
            {
                Vm.LoadProductReport(title);
            }
        }

        private void btnExtract_Click(object sender, RoutedEventArgs e)
        {
            Extract();

        }

        private void btnPrint_Click(object sender, RoutedEventArgs e)
        {
            var button = sender as Button;
            // The preview is shown only when the sender's content text is exactly "Print",
            // compared case-sensitively.
            var isPrint = button.Content.ToString().Equals("Print");

            if (!isPrint)
                return;

            // The customer tab holds three grids, and reportsList picks the one to preview,
            // matching the grid made visible in reportsList_SelectedIndexChanged.
            if (tbOptions.SelectedIndex == 0)
            {
                if (reportsList.SelectedIndex == 0)
                {
                    // Fits field widths to their content before the preview is built.
                    // GetWindow(this) passes the hosting window to the preview.
                    pvCustomersPivotGrid.BestFit(true, false);
                    pvCustomersPivotGrid.ShowPrintPreview(System.Windows.Window.GetWindow(this));
                }
                if (reportsList.SelectedIndex == 1)
                {
                    pvTopProductsPivotGrid.BestFit(true, false);
                    pvTopProductsPivotGrid.ShowPrintPreview(System.Windows.Window.GetWindow(this));
                }
                if (reportsList.SelectedIndex == 2)
                {
                    pvTopCustomersPivotGrid.BestFit(true, false);
                    pvTopCustomersPivotGrid.ShowPrintPreview(System.Windows.Window.GetWindow(this));
                }
            }

            if (tbOptions.SelectedIndex == 1)
            {
                pvGridOrder.BestFit(true, false);
                pvGridOrder.ShowPrintPreview(System.Windows.Window.GetWindow(this));
            }

            if (tbOptions.SelectedIndex == 2)
            {
                pvGridProduct.BestFit(true, false);
                pvGridProduct.ShowPrintPreview(System.Windows.Window.GetWindow(this));
            }

        }

        private void reportsList_SelectedIndexChanged(object sender, RoutedEventArgs e)
        {
            // Everything is hidden first so that exactly one grid is shown for indexes 0–2. The
            // product filter group appears only with the top-products and top-customers grids.
            gbProductFiltering.Visibility = Visibility.Collapsed;
            pvCustomersPivotGrid.Visibility = Visibility.Collapsed;
            pvTopProductsPivotGrid.Visibility = Visibility.Collapsed;
            pvTopCustomersPivotGrid.Visibility = Visibility.Collapsed;

            if (reportsList.SelectedIndex == 0)
            {
                pvCustomersPivotGrid.Visibility = Visibility.Visible;
            }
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

        private void OrderReportsList_Click(object sender, RoutedEventArgs e)
        {
            // Selection events raised before the view has loaded are ignored.
            if (!IsLoaded)
                return;

            // BeginUpdate and EndUpdate batch all the area changes below, so the grid updates
            // once, at EndUpdate.
            pvGridOrder.BeginUpdate();
            this.groupOptions.Visibility = Visibility.Collapsed;
            // Resets to the default layout, which index 0 keeps: an empty Excluded filter excludes
            // no orders, orders go in rows, and unit price, discount and quantity are data fields.
            fieldOrder.FilterValues.Clear();
            fieldOrder.FilterValues.FilterType = FieldFilterType.Excluded;
            fieldOrder.Area = FieldArea.RowArea;
            fieldUnitPrice.Area = FieldArea.DataArea;
            fieldDiscount.Area = FieldArea.DataArea;
            fieldQuantity.Area = FieldArea.DataArea;

            switch (reportsListOrders.SelectedIndex)
            {
                // Single-order summary. The order combo is filled from the grid's unique order
                // values on first use only, its first entry is selected, and then only that order
                // is shown.
                case 1:
                    fieldOrder.AreaIndex = 0;
                    this.groupOptions.Visibility = Visibility.Visible;
                    if (orderIDFilter.Items.Count == 0)
                    {
                        orderIDFilter.Items.AddRange(fieldOrder.GetUniqueValues());
                        orderIDFilter.SelectedIndex = 0;
                    }
                    OrderSummaryShowing();
                    break;
                // Moves order, unit price and discount to the filter area, leaving quantity as the
                // only one of the four in the data area.
                case 2:
                    fieldOrder.Area = FieldArea.FilterArea;
                    fieldUnitPrice.Area = FieldArea.FilterArea;
                    fieldDiscount.Area = FieldArea.FilterArea;
                    break;
                // Leaves unit price as the only one of the four fields in the data area.
                case 3:
                    fieldOrder.Area = FieldArea.FilterArea;
                    fieldQuantity.Area = FieldArea.FilterArea;
                    fieldDiscount.Area = FieldArea.FilterArea;
                    break;
            }
            pvGridOrder.EndUpdate();
        }

        private void OrderSummaryShowing()
        {
            // An Included filter holding one value restricts the grid to the order chosen in
            // orderIDFilter.
            this.fieldOrder.FilterValues.FilterType = FieldFilterType.Included;
            fieldOrder.FilterValues.Clear();
            fieldOrder.FilterValues.Add(orderIDFilter.EditValue);
        }

        private void btnSearch_Click(object sender, RoutedEventArgs e)
        {
            // Re-applies the single-order filter with the order currently chosen in the combo.
            OrderSummaryShowing();
        }


        private void ProductsReportList_Click(object sender, RoutedEventArgs e)
        {
            // Returns when the event fires before the named pivot fields are assigned.
            if (fieldCategory == null)
                return;

            // Restores a baseline layout before the switch, so each case sets only its
            // differences. This baseline clears the top-N sorting set by case 5, the custom totals
            // set by case 3 and the extra options panels.
            this.fieldCategory.Area = FieldArea.RowArea;
            this.fieldProduct.Area = FieldArea.FilterArea;
            this.fieldQuarter.Area = FieldArea.FilterArea;
            this.fieldYear.Area = FieldArea.FilterArea;
            this.fieldAverageSale.Visible = false;
            this.fieldMinimumSale.Visible = false;
            this.fieldProduct.SortByField = null;
            this.fieldProduct.SortOrder = FieldSortOrder.Ascending;
            this.fieldProduct.TopValueCount = 0;
            this.fieldMonth.Area = FieldArea.FilterArea;
            fieldMonth.Visible = false;
            this.fieldQuarter.Area = FieldArea.FilterArea;
            this.fieldCategory.TotalsVisibility = FieldTotalsVisibility.AutomaticTotals;
            this.fieldCategory.CustomTotals.Clear();
            cbxShowCategories.Visibility = Visibility.Collapsed;
            spGroupingLayout.Visibility = Visibility.Collapsed;
            spGroupingTopProductLayout.Visibility = Visibility.Collapsed;

            switch (reportsListProducts.SelectedIndex)
            {
                case 0:
                    this.fieldCategory.Area = FieldArea.RowArea;
                    this.fieldProduct.Area = FieldArea.FilterArea;
                    break;
                case 1:
                    this.fieldCategory.Area = FieldArea.FilterArea;
                    this.fieldProduct.Area = FieldArea.RowArea;
                    cbxShowCategories.Visibility = Visibility.Visible;
                    break;
                // Category and product go in the rows. The grouping combo is passed as the sender
                // because GroupingLayout_SelectedIndexChanged reads the index from its sender, and
                // its choice of year, quarter and month areas overrides the quarter column set
                // here.
                case 2:
                    this.fieldMonth.Visible = true;
                    this.fieldCategory.Area = FieldArea.RowArea;
                    this.fieldProduct.Area = FieldArea.RowArea;
                    this.fieldQuarter.Area = FieldArea.ColumnArea;
                    this.fieldProduct.AreaIndex = 1;
                    spGroupingLayout.Visibility = Visibility.Visible;
                    GroupingLayout_SelectedIndexChanged(cbeGroupingLayout, e);
                    break;
                // Each category gets Average, Sum, Max and Min subtotals in place of automatic
                // totals, with year and quarter as columns.
                case 3:
                    this.fieldCategory.TotalsVisibility = FieldTotalsVisibility.CustomTotals;
                    this.fieldCategory.Area = FieldArea.RowArea;
                    this.fieldProduct.Area = FieldArea.RowArea;
                    this.fieldCategory.CustomTotals.Add(FieldSummaryType.Average);
                    this.fieldCategory.CustomTotals.Add(FieldSummaryType.Sum);
                    this.fieldCategory.CustomTotals.Add(FieldSummaryType.Max);
                    this.fieldCategory.CustomTotals.Add(FieldSummaryType.Min);
                    fieldMonth.Visible = true;
                    this.fieldQuarter.Area = FieldArea.ColumnArea;
                    this.fieldYear.Area = FieldArea.ColumnArea;
                    this.fieldProduct.AreaIndex = 1;
                    break;
                // Quarter is placed first in the rows and category second. The average and minimum
                // sale fields are shown as extra data fields at positions 1 and 2.
                case 4:
                    this.fieldQuarter.SetAreaPosition(FieldArea.RowArea, 0);
                    this.fieldCategory.Area = FieldArea.RowArea;
                    this.fieldAverageSale.SetAreaPosition(FieldArea.DataArea, 1);
                    this.fieldMinimumSale.SetAreaPosition(FieldArea.DataArea, 2);
                    this.fieldAverageSale.Visible = this.fieldMinimumSale.Visible = true;
                    this.fieldCategory.AreaIndex = 1;
                    break;
                // Top-N products: products are sorted by fieldSales descending and cut to
                // txtTopProduct's value. For example, 5 keeps the five with the highest sales, and
                // the int cast truncates 5.7 to 5.
                case 5:
                    spGroupingTopProductLayout.Visibility = Visibility.Visible;
                    this.fieldProduct.Area = FieldArea.RowArea;
                    this.fieldCategory.Area = FieldArea.RowArea;
                    this.fieldProduct.SortByField = fieldSales;
                    this.fieldProduct.SortOrder = FieldSortOrder.Descending;
                    this.fieldProduct.TopValueCount = (int)txtTopProduct.Value;
                    this.fieldProduct.AreaIndex = 1;
                    break;
            }
        }

        private void cbxShowCategories_Checked(object sender, RoutedEventArgs e)
        {
            // Only a checked box (true) moves category to the rows. Unchecked or null sends it to
            // the filter area. AreaIndex 0 puts category ahead of product.
            this.fieldCategory.Area = cbxShowCategories.IsChecked == true ? FieldArea.RowArea : FieldArea.FilterArea;
            this.fieldCategory.AreaIndex = 0;
        }

        private void GroupingLayout_SelectedIndexChanged(object sender, RoutedEventArgs e)
        {
            // Guards against the event firing before the pivot fields are assigned.
            if (fieldMonth == null)
                return;
            // The sender must be a ComboBoxEdit, which holds for the call from
            // ProductsReportList_Click since it passes cbeGroupingLayout.
            int index = ((ComboBoxEdit)sender).SelectedIndex;
            switch (index)
            {
                // Index 0 groups by year only, 1 by quarter only, 2 by month only and 3 by year,
                // quarter and month together in the columns.
                case 0:
                    this.fieldQuarter.Area = FieldArea.FilterArea;
                    this.fieldMonth.Area = FieldArea.FilterArea;
                    this.fieldYear.Area = FieldArea.ColumnArea;
                    break;
                case 1:
                    this.fieldYear.Area = FieldArea.FilterArea;
                    this.fieldMonth.Area = FieldArea.FilterArea;
                    this.fieldQuarter.Area = FieldArea.ColumnArea;
                    break;
                case 2:
                    this.fieldYear.Area = FieldArea.FilterArea;
                    this.fieldQuarter.Area = FieldArea.FilterArea;
                    this.fieldMonth.Area = FieldArea.ColumnArea;
                    break;

                case 3:

                    this.fieldYear.Area = FieldArea.ColumnArea;
                    this.fieldQuarter.Area = FieldArea.ColumnArea;
                    this.fieldMonth.Area = FieldArea.ColumnArea;
                    break;
            }
        }

        private void txtTopProduct_EditValueChanged(object sender, DevExpress.Xpf.Editors.EditValueChangedEventArgs e)
        {
            // Applies a new top-N count straight away, without reselecting the product list. The
            // int cast truncates fractions as in case 5.
            this.fieldProduct.TopValueCount = (int)txtTopProduct.Value;
        }
    }
}
