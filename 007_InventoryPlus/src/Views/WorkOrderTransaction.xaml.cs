/*
 * Searches work-order journal entries and shows them in a grid, filtered by date range, broker and
 * invoice number. The constructor takes the work-order view model from the factory, and the Loaded
 * handler sets up the form and runs a first search. Setup defaults both dates to the login date,
 * enables printing by access right and makes Escape close the window. RefreshJournal turns the
 * checked filters into a WHERE fragment and passes it to the view model's SearchInvoice, then
 * binds the returned list to the grid.
 */
using InventoryPlus.GeneralSettings;
using InventoryPlus.Library;
using InventoryPlus.ViewModel;
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using Business.Data;
using DevExpress.Xpf.Core;

namespace InventoryPlus.Views
{
    /// <summary>
    /// Interaction logic for WorkOrderTransaction.xaml
    /// </summary>
    public partial class WorkOrderTransaction : ThemedWindow
    {
        WorkOrderViewModel vm;
        public List<InvoiceSummaryReport> workOrderDetails;

        public WorkOrderTransaction()
        {
            InitializeComponent();

            // The view model becomes the DataContext before the window loads, so bindings resolve
            // from the start; Loaded assigns the same instance again.
            DataContext = Vm = ViewModelFactory.GetWorkOrderViewModel();
            this.Loaded += WorkOrderTransaction_Loaded;
        }

        public WorkOrderViewModel Vm
        {
            get { return vm; }
            private set { vm = value; }
        }
        private void WorkOrderTransaction_Loaded(object sender, RoutedEventArgs e)
        {
            DataContext = Vm;

            txtFromDate.EditValue = InventoryPlus.Library.Utility.Instance.LoginDate;
            txtToDate.EditValue = InventoryPlus.Library.Utility.Instance.LoginDate;
            UiHelper.UpdateLabelLayout(this);
            this.KeyDown += WorkOrderTransaction_KeyDown;

            workOrderDetails = new List<InvoiceSummaryReport>();
            // Printing is available only when the current user holds the print work-order right.
            btnPrint.IsEnabled = AccessControlService.Instance.IsGranted(Constants.AccessRights.PrintWorkOrder);
            // The grid shows an empty list until the first search below replaces its source.
            grdWorkOrderTransactions.ItemsSource = workOrderDetails;
            // If no filter box is checked at load, this search shows the warning and leaves the
            // grid empty.
            RefreshJournal();
        }

        private void WorkOrderTransaction_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Escape)
            {
                Close();
            }
        }

        private void RefreshJournal()
        {
            // Each active filter appends one condition, and " and " goes in only when something is
            // already present: date plus bill number gives "... JournalType = n and
            // workorder.invoiceno = 'A1'".
            string strWhere = "";
            if (chkByDate.IsChecked == true)
            {
                // The date filter also limits rows to the view model's JournalType, and each
                // column name carries the database helper's table prefix.
                strWhere = String.Format(String.Concat(new string[] { " ", InvPlusDbHelper.Instance.TablePrefix, "workorder.Date >= '{0}' and ", InvPlusDbHelper.Instance.TablePrefix, "workorder.Date <= '{1}' and ", InvPlusDbHelper.Instance.TablePrefix, "workorder.JournalType = {2}" }), Library.Utility.FormatDbDateTime(txtFromDate.DateTime), Library.Utility.FormatDbDateTime(txtToDate.DateTime), Vm.JournalType);
            }

            // The broker filter applies only when a broker is actually selected; the selected item
            // is read as a Brokerage for its Id.
            if (chkByVendor.IsChecked == true && cmbBrokers.SelectedIndex != -1)
            {
                if (strWhere.Length > 0)
                    strWhere = String.Format("{0} and ", strWhere);
                strWhere = String.Format("{0}brokerage.id = {1}", strWhere, ((Brokerage)cmbBrokers.SelectedItem).Id);
            }
            if (chkByNo.IsChecked == true)
            {
                if (txtBillNO.Text != null && txtBillNO.Text.Length > 0)
                {
                    if (strWhere.Length > 0)
                        strWhere = String.Format("{0} and ", strWhere);
                    // Quotes are doubled so a number like O'1 becomes 'O''1' inside the SQL
                    // literal.
                    strWhere = String.Format("{0}workorder.invoiceno = '{1}'", strWhere, txtBillNO.Text.Trim().Replace("'", "''"));
                }
            }
            // With no conditions at all, the user is warned and the current grid contents stay as
            // they are.
            if (strWhere.Length == 0)
            {
                MessageBoxService.ShowMessage("please select atleast one option", Utility.DatabaseName, MessageBoxButton.OK, MessageBoxImage.Warning);
                return;
            }
            else
            {
                UiHelper.BeginBusyCheck();

                // The record-count text box value goes to the view model as typed, and the result
                // replaces both the field and the grid source.
                workOrderDetails = Vm.SearchInvoice(strWhere, txtTotalRecords.Text);
                grdWorkOrderTransactions.ItemsSource = workOrderDetails;
            }
        }
    }
}
