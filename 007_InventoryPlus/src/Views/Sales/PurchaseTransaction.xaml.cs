/*
 * A window that searches purchase invoices and shows them in grdPurchase. On load it applies
 * access rights and defaults the date range to the first of the current month through the login
 * date. It then binds an empty list and runs a first search. SearchInvoices builds a filter string
 * from the checked options, stops with a message if none applies, and rebinds the grid to the
 * results from Vm.SearchInvoice. Focused-row changes show the bulk delete button only for users
 * with Modify rights who have selected more than one row.
 */
using DevExpress.Xpf.Core;
using DevExpress.Xpf.Grid;
using DevExpress.Xpf.LayoutControl;
using InventoryPlus.Library;
using InventoryPlus.ViewModel;
using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Input;
using Business.Data;

namespace InventoryPlus.Views.Sales
{
    /// <summary>
    /// Interaction logic for PurchaseTransaction.xaml
    /// </summary>
    public partial class PurchaseTransaction : ThemedWindow
    {
        #region Class Members

        public PurchaseViewModel Vm { get; set; }

        /// <summary>
        /// Replaced by each successful search rather than filled in place, so the grid's
        /// ItemsSource is reassigned every time.
        /// </summary>
        public List<InvoiceSummaryReport> purchaseDetail;

        #endregion Class Members

        #region Constructor

        public PurchaseTransaction()
        {
            InitializeComponent();
            this.Vm = ViewModelFactory.GetPurchaseViewModel();
            DataContext = Vm;
            Loaded += On_Loaded;            
        }

        #endregion Constructor


        #region Events
        void On_Loaded(object sender, RoutedEventArgs e)
        {
            Title = LocResources.Instance.PurchaseTransaction;

            btnPrint.IsEnabled = AccessControlService.Instance.IsGranted(Constants.AccessRights.Print);

            PreviewKeyDown += On_Escape;

            // Example: on 15 March the range starts on 1 March.
            txtFromDate.EditValue = new DateTime(DateTime.Now.Year, DateTime.Now.Month, 1);

            txtToDate.EditValue = Utility.Instance.LoginDate;

            // Multi-row selection exists only with Modify rights, and the bulk delete button
            // depends on it.
            if (AccessControlService.Instance.IsGranted(Constants.AccessRights.Modify))
                grdPurchase.SelectionMode = MultiSelectMode.Row;

            // The grid is bound to an empty list first so it still has a source if the search
            // below returns early.
            purchaseDetail = new List<InvoiceSummaryReport>();
            grdPurchase.ItemsSource = purchaseDetail;
            SearchInvoices();
        }

        private void On_Escape(object sender, System.Windows.Input.KeyEventArgs e)
        {
            if (e.Key == System.Windows.Input.Key.Escape)
                Close();
        }
        #endregion
        private void SearchInvoices()
        {
            var criteria = "";

            // Each checked filter is appended with " and ", so date plus vendor gives
            // "T.InvoiceDate between '…' and '…' and HeadsCode = '…'".
            if (chkByDate.IsChecked == true)
                criteria = string.Format("T.InvoiceDate between '{0}' and '{1}'", txtFromDate.EditValue, txtToDate.EditValue, Vm.PurchaseType);

            if (chkByVendor.IsChecked == true)
            {
                // A checked vendor filter with nothing selected adds nothing to the criteria.
                if (cmbVendor.SelectedIndex != -1)
                {
                    if (criteria.Length > 0) criteria = criteria + " and ";
                    // Single quotes are doubled so the value stays inside its quoted literal, e.g.
                    // ab'c becomes ab''c.
                    criteria = criteria + string.Format("HeadsCode = '{0}'", Convert.ToString(((Heads)cmbVendor.SelectedItem).HeadsCode).Replace("'", "''"));
                }
            }

            if (chkByNo.IsChecked == true)
            {
                if (txtBillNO.Text != null && txtBillNO.Text.Length > 0)
                {
                    if (criteria.Length > 0) criteria = criteria + " and ";
                    criteria = criteria + string.Format("S.OrderNo = '{0}'", txtBillNO.Text.Replace("'", "''"));
                }
            }

            // With no usable filter no query runs, and the grid keeps its previous results.
            if (criteria.Length == 0)
            {
                MessageBox.Show("Please specify some criteria for the search", LocResources.Instance.ApplicationName, MessageBoxButton.OK, MessageBoxImage.Information);
                return;
            }

            UiHelper.BeginBusyCheck();

            // The txtTotalRecords value is passed as the second argument; Convert.ToInt32 turns a
            // null EditValue into 0.
            purchaseDetail = Vm.SearchInvoice(criteria, Convert.ToInt32(txtTotalRecords.EditValue));
            grdPurchase.ItemsSource = purchaseDetail;
        }

        #region Methods for Bulk Update/Delete

        private void On_FocusedRowChanged(object sender, FocusedRowChangedEventArgs e)
        {
            // Ignores focus changes raised while the grid is first bound, before the window has
            // finished loading.
            if (IsLoaded == false) return;

            // Hidden first so the button ends up hidden whenever rights are missing or one row or
            // fewer is selected.
            btnBulkDelete.Visibility = Visibility.Hidden;
            if (AccessControlService.Instance.IsGranted(Constants.AccessRights.Modify) == false) return;

            if (grdPurchase.GetSelectedRowHandles().Length > 1)
                btnBulkDelete.Visibility = Visibility.Visible;
        }

        #endregion
    }
}
