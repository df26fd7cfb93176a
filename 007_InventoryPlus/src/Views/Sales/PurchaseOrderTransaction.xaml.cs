/*
 * Lists purchase orders in a searchable grid. On load, both date pickers are set to the login date
 * and a first search runs. SearchInvoice builds a SQL condition from whichever filter checkboxes
 * are ticked, passes it to the view model and binds the returned rows to the grid. The filter
 * button runs the same search again, and Escape closes the window. Selecting several rows shows
 * the bulk-delete button, except when the window was opened for import.
 */
using System;
using System.Collections.Generic;
using InventoryPlus.Library;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Input;
using DevExpress.Xpf.Core;
using DevExpress.Xpf.Editors;
using InventoryPlus.ViewModel;
using Business.Data;
using DevExpress.Xpf.Grid;
using DevExpress.Xpf.Printing;
using DevExpress.XtraReports.UI;
using System.Data.SqlClient;

namespace InventoryPlus.Views.Sales
{
    /// <summary>
    /// Interaction logic for PurchaseOrderTransaction.xaml
    /// </summary>
    public partial class PurchaseOrderTransaction : ThemedWindow
    {
        private PurchaseOrderViewModel _vm;
        /// <summary>
        /// Holds the most recent search result that is bound to the grid.
        /// </summary>
        public List<InvoiceSummaryReport> purchaseDetail;

        public PurchaseOrderTransaction()
        {
            InitializeComponent();
            Loaded += Window_Loaded;
            // The view model comes from the factory and also serves as the binding source for the
            // XAML.
            Vm = ViewModelFactory.GetPurchaseOrderViewModel();
            DataContext = Vm;
        }

        public PurchaseOrderViewModel Vm
        {
            get { return _vm; }
            private set { _vm = value; }
        }


        /// <summary>
        /// When true, the focused-row handler ignores selection changes, so the bulk-delete button
        /// stays in its current state.
        /// </summary>
        private bool _openedForimport = false;

        public bool OpenedForImport
        {
            get { return _openedForimport; }
            set { _openedForimport = value; }
        }

        void Window_Loaded(object sender, RoutedEventArgs e)
        {

            txtToDate.DateTime = InventoryPlus.Library.Utility.Instance.LoginDate;
            txtFromDate.DateTime = InventoryPlus.Library.Utility.Instance.LoginDate;
            SearchInvoice();
            grdPurchaseOrder.ItemsSource = purchaseDetail;
            purchaseDetail = new List<InvoiceSummaryReport>();
            // The Print button stays in the layout but is hidden when the user lacks the print
            // right.
            btnPrint.Visibility = AccessControlService.Instance.IsGranted(Constants.AccessRights.Print) ? Visibility.Visible : Visibility.Hidden;

            this.KeyDown += PurchaseOrderTransaction_KeyDown;
        }

        private void PurchaseOrderTransaction_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Escape)
            {
                this.Close();
            }
        }

        void SearchInvoice()
        {
            // Each ticked filter adds one condition, joined by " and ". For example, ticking the
            // date and pending options gives "Received_Date between 'from' and 'to' and
            // isnull(...) <> 'Approved'".
            string strCriteria = "";
            if (chkByDate.IsChecked == true)
            {
                strCriteria = " Received_Date between '" + txtFromDate.DateTime.ConvertToDbString() + "' and '" + txtToDate.DateTime.ConvertToDbString() + "' ";
            }
            if (chkByVendor.IsChecked == true)
            {
                // A ticked vendor filter with no vendor selected adds nothing.
                if (cmbVendor.SelectedIndex != -1)
                {

                    if (strCriteria.Length > 0)
                    {
                        strCriteria += " and ";
                    }
                    strCriteria += " Purchase_Order.Vendor_Id  = " + ((Heads)(cmbVendor.SelectedItem)).HeadId;
                }
            }
            if (chkByNo.IsChecked == true)
            {
                if (txtBillNO.Text != null && txtBillNO.Text.Length > 0)
                {
                    if (strCriteria.Length > 0)
                    {
                        strCriteria += " and ";
                    }
                    // Single quotes in the bill number are doubled so the value stays inside its
                    // SQL string literal.
                    strCriteria += " Purchase_Order.Invoice_No  = '" + txtBillNO.Text.Replace("'", "''") + "'";
                }
            }

            if (ChkDisplay_Only_Pending_Orders.IsChecked == true)
            {
                if (strCriteria.Length > 0)
                {
                    strCriteria += " and ";
                }
                strCriteria += " isnull(Purchase_Order.Status,'') <> 'Approved' ";

            }

            // If no filter adds a condition, the user gets a message and no query runs, so the
            // grid keeps its previous rows.
            if (strCriteria.Length == 0)
            {
                MessageBox.Show("Please select any one search criteria.", "Invoice Purchase", MessageBoxButton.OK, MessageBoxImage.Information);
                return;
            }
            UiHelper.BeginBusyCheck();

            purchaseDetail = Vm.SearchInvoice(strCriteria, txtTotalRecords.Text);

            grdPurchaseOrder.ItemsSource = purchaseDetail;

    }

        void grdViewPurchaseOrder_FocusedRowChanged(object sender, FocusedRowChangedEventArgs e)
        {
            // Focus changes can fire while the grid is first being filled, before the window has
            // finished loading; those are ignored.
            if (IsLoaded == false )
            {
                return;
            }
            if (OpenedForImport == true) { return; }
            if (grdPurchaseOrder.GetSelectedRowHandles().Length > 1)
            {
                btnBulkDelete.Visibility = Visibility.Visible;
            }

        }

        private void btnFilter_Click(object sender, RoutedEventArgs e)
        {
            SearchInvoice();
        }

    }
}
