/*
 * Lists estimation invoices in a grid from the user's search filters. On load, the window sets
 * both date boxes to the login date and sets its controls from access rights and business domain.
 * It then runs a first search. SearchEstimation joins the active filters into one criteria string
 * with " AND " and passes it, with the total-records text, to the estimation view model. The list
 * it returns becomes the grid's source.
 */
using Business.Data;
using static Business.Data.Constants;
using DevExpress.Xpf.Core;
using DevExpress.Xpf.Grid;
using InventoryPlus.Library;
using InventoryPlus.Service;
using InventoryPlus.ViewModel;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace InventoryPlus.Views.Sales
{
    /// <summary>
    /// Interaction logic for EstimationTransaction.xaml
    /// </summary>
    public partial class EstimationTransaction : ThemedWindow
    {
        bool isSelected = false;
        public bool IsSelected
        {
            get { return isSelected; }
            set { isSelected = value; }
        }
        private EstimationViewModel vm;
        public EstimationViewModel Vm
        {
            get { return vm; }
            set { vm = value; }
        }

        public EstimationTransaction()
        {
            InitializeComponent();
            // The view model comes from the factory and becomes the DataContext, so XAML bindings
            // and SearchEstimation use the same instance.
            Vm = ViewModelFactory.GetEstimationViewModel();
            this.DataContext = Vm;
            this.Loaded += new RoutedEventHandler(Form_Loaded);
            this.Closing += new CancelEventHandler(Window_Closing);
        }

        void Window_Closing(object sender, CancelEventArgs e)
        {
            // Closing is never vetoed, so Escape or the title bar always closes the window.
            e.Cancel = false;
        }

        void Form_Loaded(object sender, RoutedEventArgs e)
        {
            txtFromDate.EditValue = Utility.Instance.LoginDate;
            txtToDate.EditValue = Utility.Instance.LoginDate;
            // Print is hidden for users granted ForceLocation and shown to everyone else.
            btnPrint.Visibility =AccessControlService.Instance.IsGranted(AccessRights.ForceLocation)?Visibility.Hidden : Visibility.Visible;
            // The key handler is attached only once the window has loaded; its only effect is that
            // Escape closes the window.
            this.KeyDown += new KeyEventHandler(this.PurchaseTransaction_KeyDown);
            cmbCustomers.ItemsSource = ViewModelFactory.GetCustomerMasterViewModel().CustomerColl;
            // Multi-row selection is turned on only for users granted ManagePurchase; otherwise
            // the grid keeps its markup setting.
            if (AccessControlService.Instance.IsGranted(AccessRights.ManagePurchase))
                grdEstimation.SelectionMode = MultiSelectMode.MultipleRow; 
            if (Utility.Instance.BUSDOMAIN  == BusinessDomain.SelviMex)
            {
                chkShowPendingOrders.IsChecked = true;
            }
            else if (Utility.Instance.BUSDOMAIN  == BusinessDomain.gartavik)
            {
                chkShowPendingOrders.IsChecked = true;
            }
            // The record limit is raised to the number of locations when that count is larger. For
            // example, 12 locations and a limit of 10 give 12. It is left alone when the count is
            // not larger.
            if (ServiceFactory.MasterData.GetLocations(false).Count() > txtTotalRecords.Text.ToInt())
            {
                txtTotalRecords.EditValue = ServiceFactory.MasterData.GetLocations(false).Count();
            }
            // An empty list is bound before the first search, so the grid has a source even if the
            // search returns early.
            purchaseDetail = new List<InvoiceSummaryReport>();
            grdEstimation.ItemsSource = purchaseDetail;
            this.SearchEstimation();
        }

        void PurchaseTransaction_KeyDown(object sender, KeyEventArgs e)
        {
            switch (e.Key)
            {
                case Key.Escape:
                    this.Close();
                    break;
            }
        }
        public List<InvoiceSummaryReport> purchaseDetail;
        /// <summary>
        /// Each checked filter adds a condition, with " AND " inserted only when criteria text
        /// already exists. If no filter contributes, a message is shown and the grid keeps its
        /// current list.
        /// </summary>
        public void SearchEstimation()
        {
            string searchCriteria = "";
            if (chkByDate.IsChecked.GetValueOrDefault())
            {
                searchCriteria = Where.ShowCriteria(ComparisionOperator.MoreEqual, "INVOHEAD.VOUCHER_DT", txtFromDate.DateTime, Constants.INVENTORY_DATE_FORMAT);
                searchCriteria = Where.ShowCriteria(ComparisionOperator.LessEqual, "INVOHEAD.VOUCHER_DT", txtToDate.DateTime, Constants.INVENTORY_DATE_FORMAT, "AND", searchCriteria);
            }
            if (chkByVendor.IsChecked.GetValueOrDefault() && cmbCustomers.SelectedIndex != -1)
            {
                if (searchCriteria.Length > 0)
                    searchCriteria += " AND ";
                // A selected customer with a positive ACNO is compared directly by number.
                // Otherwise the value, which may be null, goes through Where.ShowCriteria.
                if (cmbCustomers.SelectedCustomer != null && cmbCustomers.SelectedCustomer.ACNO > 0)
                    searchCriteria += "INVOHEAD.CUSTNM = " + cmbCustomers.SelectedCustomer.ACNO;
                else
                    searchCriteria+=  Where.ShowCriteria(ComparisionOperator.Equal, "INVOHEAD.CUSTNM", cmbCustomers.SelectedCustomer == null ? null : cmbCustomers.SelectedCustomer.ACNO);
            }
            // The bill-number filter is skipped when its text is empty, even if its box is
            // checked.
            if (chkByNo.IsChecked.GetValueOrDefault() && txtBillNO.Text != null && txtBillNO.Text.Length > 0)
            {
                if (searchCriteria.Length > 0)
                    searchCriteria += " AND ";
                searchCriteria += Where.ShowCriteria(ComparisionOperator.Equal, "INVOHEAD.INVO_NO", txtBillNO.Text.ToLong());
            }
            if (chkShowPendingOrders.IsChecked.GetValueOrDefault(false))
            {
                if (searchCriteria.Length > 0)
                    searchCriteria += " AND ";
                searchCriteria += " INVOHEAD.CST_NO = '' ";
            }
            if (searchCriteria.Length == 0)
            {
                Utility.Instance.ShowMessageBox("Select search criteria", MessageBoxButton.OK, MessageBoxImage.Information);
                return;
            }
            // The busy indicator starts only after the criteria check passes, so the early return
            // never shows it.
            UiHelper.BeginBusyCheck();
            purchaseDetail = Vm.SearchEstimations(searchCriteria, txtTotalRecords.Text);
            grdEstimation.ItemsSource = purchaseDetail;
        }

        void FocusedRowChanged(object sender, FocusedRowChangedEventArgs e)
        {
            // The handler does nothing unless IsSelected is true. When it is, Bulk Delete appears
            // once more than one row is selected; this handler never hides it again.
            if (IsSelected) { }
            else { return; }
            if (grdEstimation.GetSelectedRowHandles().Length > 1)
            {
                btnBulkDelete.Visibility = Visibility.Visible;
            }
        }
    }
}
