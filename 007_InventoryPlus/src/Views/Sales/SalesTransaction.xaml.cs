/*
 * Lists sales invoices in a grid by date range, customer, bill number and reference number, and
 * lets the user delete or print them. On load the window makes a SalesViewModel its DataContext
 * and sets both date boxes to the login date. It allows multi-row selection only for users with
 * the delete right, then runs a first search. SearchTransaction joins SQL filter clauses with "
 * and " and passes them, with a row limit, to the view model. The result is kept in SalesDetail
 * and bound to the grid. One click handler picks its action from the button's Name or Tag, and
 * deletes remove rows through the view model and from SalesDetail.
 */
namespace InventoryPlus.Views.Sales
{
    using Business.Data;
    using DevExpress.Xpf.Core;
    using DevExpress.Xpf.Editors;
    using DevExpress.Xpf.Grid;
    using InventoryPlus.Library;
    using InventoryPlus.Reports;
    using InventoryPlus.ViewModel;
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Windows;
    using System.Windows.Controls;
    using System.Windows.Input;

    /// <summary>
    /// Interaction logic for SalesTransaction.xaml
    /// </summary>
    public partial class SalesTransaction : ThemedWindow
    {
        #region Constructor

        public SalesTransaction()
        {
            InitializeComponent();

            Loaded += SalesTransaction_Loaded;
        }

        #endregion

        #region Properties

        /// <summary>
        /// Reads and writes DataContext, so it works only after Loaded assigns the view model; the
        /// cast throws if DataContext holds any other type.
        /// </summary>
        public SalesViewModel Vm { get => (SalesViewModel)DataContext; set => DataContext = value; }
        /// <summary>
        /// Holds the rows bound to the grid; each search replaces it, and deletes remove entries
        /// from it by Id.
        /// </summary>
        public List<Sales_header> SalesDetail;

        #endregion

        private void SalesTransaction_Loaded(object sender, RoutedEventArgs e)
        {
            Focusable = true;

            // Must be set before SearchTransaction below, which reaches the view model through Vm.
            this.DataContext = new SalesViewModel();

            btnPrint.IsEnabled = AccessControlService.Instance.IsGranted(Constants.AccessRights.PrintSales);

            KeyDown += SalesTransaction_KeyDown;

            // With both dates set to the login date, a first search using the date filter covers
            // only that one day.
            txtFromDate.EditValue = Utility.Instance.LoginDate;
            txtToDate.EditValue = Utility.Instance.LoginDate;

            if (AccessControlService.Instance.IsGranted(Constants.AccessRights.InvoiceDelete))
                grdSales.SelectionMode = MultiSelectMode.MultipleRow;

            SalesDetail = new List<Sales_header>();

            grdSales.ItemsSource = SalesDetail;

            SearchTransaction();
        }

        private void SalesTransaction_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Escape)
                Close();
        }

        private void grdSales_FocusedRowChanged(object sender, FocusedRowChangedEventArgs e)
        {
            // Focus changes raised before the window has loaded are ignored.
            if (!this.IsLoaded)
            {
                return;
            }
            // Bulk delete starts hidden and is shown only to users with the delete right who have
            // more than one row selected.
            this.btnBulkDelete.Visibility = Visibility.Collapsed;

            if (AccessControlService.Instance.IsGranted(Constants.AccessRights.InvoiceDelete) && grdSales.GetSelectedRowHandles().Length > 1)
            {
                btnBulkDelete.Visibility = Visibility.Visible;
            }
        }

        #region Custom Methods

        private void SearchTransaction()
        {
            string recordCnt = null;
            string sQuery = "";

            if (chkByDate.IsChecked == true)
            {
                // SalesReportKey is the style argument of every SQL convert; both dates are sent
                // as yyyy-MM-dd, and both ends of the range are inclusive.
                string key = InvPlusDbHelper.Instance.SalesReportKey.ToString();

                sQuery = string.Format(string.Concat(new string[]
                {
                    "convert(date, [Transaction_Date], ", key,
                    ") >= convert(date, '{0}', ", key,
                    ") and convert(date, [Transaction_Date], ", key,
                    ") <= convert(date, '{1}', ", key,
                    ")"
                }), txtFromDate.DateTime.ToString("yyyy-MM-dd"), txtToDate.DateTime.ToString("yyyy-MM-dd"));
            }

            // Applies only when a customer is picked in the combo; each clause after the first is
            // prefixed with " and ".
            if (chkByCustomer.IsChecked == true && cmbCustomers.SelectedIndex != -1)
            {
                if (sQuery.Length > 0)
                {
                    sQuery += " and ";
                }
                if (cmbCustomers.SelectedCustomer != null && cmbCustomers.SelectedCustomer.ID > 0)
                {
                    sQuery += string.Format("[Customer_ID] = {0}", cmbCustomers.SelectedCustomer.ID);
                }
                else
                {
                    sQuery += string.Format("[Customer_ID] = {0}", (cmbCustomers.SelectedCustomer == null ? null : (long?)cmbCustomers.SelectedCustomer.ID));
                }
            }

            if (chkByNo.IsChecked == true)
            {
                long billNo;
                // An empty bill number, or one that does not parse as a long, adds no clause, so
                // the other filters still apply.
                if (txtBillNO.Text != null && txtBillNO.Text.Length > 0 && long.TryParse(txtBillNO.Text.Trim(), out billNo))
                {
                    if (sQuery.Length > 0)
                    {
                        sQuery += " and ";
                    }

                    sQuery += string.Format("[Id] = {0}", billNo);
                }
            }

            if (chkByRefNo.IsChecked == true)
            {
                if (!string.IsNullOrWhiteSpace(txtRefNO.Text))
                {
                    if (sQuery.Length > 0)
                    {
                        sQuery += " and ";
                    }

                    // Doubling single quotes keeps the text inside the SQL literal; the like
                    // pattern matches any reference number that contains the text.
                    sQuery += string.Format("[Ref_No] like '%{0}%'", txtRefNO.Text.Replace("'", "''"));
                }
            }

            // With no clause built, the search stops with a warning and the grid keeps its current
            // rows.
            if (sQuery.Length == 0)
            {
                MessageBox.Show("Select Any of Filters", CommonClass.Settings.AppTitle, MessageBoxButton.OK, MessageBoxImage.Warning);
                return;
            }

            UiHelper.BeginBusyCheck();

            // The row limit defaults to the TotalTransToLoad setting; a non-empty Total Records
            // box overrides it with its trimmed text.
            recordCnt = CommonClass.Settings.TotalTransToLoad.ToString();

            if (txtTotalRecords.Text.Length > 0)
                recordCnt = txtTotalRecords.Text.Trim();

            SalesDetail = Vm.SearchInvoice(sQuery, recordCnt, false);

            grdSales.ItemsSource = SalesDetail;

            // A null or empty result hides bulk print.
            if (SalesDetail != null && SalesDetail.Count() > 0)
                btnBulkPrint.Visibility = Visibility.Visible;
            else
                btnBulkPrint.Visibility = Visibility.Collapsed;
        }

        #endregion

        private async void Button_Click(object sender, RoutedEventArgs e)
        {
            var button = sender as Button;
            if (button == null)
                return;

            // Names are matched by substring, so any name containing "Search" only searches and
            // never reaches the print or delete paths.
            string name = string.IsNullOrEmpty(button.Name) ? Convert.ToString(button.Tag) : button.Name;

            if (name.Contains("Search"))
            {
                SearchTransaction();
                return;
            }

            bool flg = name.Contains("Print");
            if(flg == true)
                AccessControlService.Instance.Validate(AccessControlService.Instance.IsGranted(Constants.AccessRights.PrintSales));

            // flg is reused: from here on it marks a delete button. Print-only buttons leave it
            // false and fall through to printing.
            flg = name.Contains("DelInv");
            if (flg == true)
            {
                AccessControlService.Instance.Validate(AccessControlService.Instance.IsGranted(Constants.AccessRights.InvoiceDelete));

                MessageBoxResult messageBoxResult = System.Windows.MessageBox.Show(
                    "Are you sure to delete the selected transaction ?",
                    CommonClass.Settings.AppTitle,
                    MessageBoxButton.YesNo,
                    MessageBoxImage.Question);

                // Only an explicit No cancels the delete.
                if(messageBoxResult == MessageBoxResult.No)
                {
                    return;
                }
            }

            #region Delete Sales Invoice

            // The bulk button deletes every selected row; other delete buttons delete the current row.
            if (flg == true && grdSales.CurrentItem != null)
            {
                // Names containing "Bulk" map every selected handle to its row; OfType drops
                // handles whose row is not a Sales_header. The whole block needs a current row,
                // even for bulk deletes.
                var selected = name.Contains("Bulk")
                    ? grdSales.GetSelectedRowHandles().Select(h => grdSales.GetRow(h)).OfType<Sales_header>().ToList()
                    : new List<Sales_header> { (Sales_header)grdSales.CurrentItem };

                foreach (var sales in selected)
                {
                    if (sales == null)
                        continue;

                    Vm.DeleteInvoice(sales);

                    // Removing by Id keeps the local list in step with the deletions without
                    // searching again; RefreshData then redraws the grid, because the same list
                    // instance is rebound.
                    SalesDetail.RemoveAll(c => c.Id == sales.Id);
                }

                grdSales.ItemsSource = SalesDetail;

                grdSales.RefreshData();

                return;
            }

            #endregion

            if (grdSales.CurrentItem == null)
                return;

            // The row's Id is read at run time through dynamic and handed to BillingController for
            // printing.
            dynamic d = grdSales.CurrentItem;

            var iSalesId = d.Id;

            await new BillingController().CustomerBillPrinting(iSalesId);
        }
    }
}
