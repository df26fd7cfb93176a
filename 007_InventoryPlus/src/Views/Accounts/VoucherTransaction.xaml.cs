/*
 * Searches vouchers of one type and shows them in a grid, with optional filters for date range,
 * account head and bill number. On load it fills default filters and runs a first search. The Load
 * button runs it again. Selected rows can then be deleted one at a time. The search string is
 * built from screen controls and passed with VoucherType to the view model, which returns the grid
 * rows.
 */
using DevExpress.Xpf.Core;
using InventoryPlus.Library;
using InventoryPlus.ViewModel;
using System;
using System.Linq;
using System.Text;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using Constants = InventoryPlus.Library.ScreenConstants;

namespace InventoryPlus.Views.Accounts
{
    /// <summary>
    /// Interaction logic for VoucherTransaction.xaml
    /// </summary>
    public partial class VoucherTransaction : ThemedWindow
    {
        /// <summary>
        /// Obtained from the factory in the constructor and set as DataContext, so XAML bindings
        /// and the search call use the same instance.
        /// </summary>
        public InventoryPlus.ViewModel.VoucherViewModel Vm { get; private set; }
        string _type;

        /// <summary>
        /// Read by the first search during Loaded, so it must be set before the window is shown or
        /// the search runs with a null type.
        /// </summary>
        public string VoucherType
        {
            get { return _type; }
            set { _type = value; }
        }
        public VoucherTransaction()
        {
            InitializeComponent();
            this.Loaded += VoucherTransaction_Loaded;
            Vm = ViewModelFactory.GetVoucherViewModel();
            this.DataContext = Vm;
        }

        private void VoucherTransaction_Loaded(object sender, RoutedEventArgs e)
        {
            this.Title = Utility.GetWindowTitle(this.GetType().Name);
            // Only admins get date defaults, print gating, Esc-to-close and row multi-select.
            // Non-admins still get the initial search, but their date pickers stay empty, so a
            // checked By Date only warns.
            if (AccessControlService.Instance.IsGranted(Business.Data.Constants.AccessRights.ADMIN))
            {
                btnPrint.IsEnabled = AccessControlService.Instance.IsGranted(Business.Data.Constants.AccessRights.PRINT);
                txtToDate.EditValue = Library.Utility.Instance.LoginDate;
                txtFromDate.EditValue = Library.Utility.Instance.LoginDate;
                PreviewKeyUp += VoucherTransaction_PreviewKeyUp;
                grdVRA.SelectionMode = DevExpress.Xpf.Grid.MultiSelectMode.Row;
            }
            LoadFilteredVouchers();


        }

        void VoucherTransaction_PreviewKeyUp(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Escape)
                this.Close();
        }
        /// <summary>
        /// Starts from PATTERN plus VoucherType, then appends a clause for each checked filter that
        /// has a value. Head and bill values go through SqlValue() before being concatenated.
        /// </summary>
        private void LoadFilteredVouchers()
        {
            string searchDesc = Constants.PATTERN;

            searchDesc += VoucherType;
            // The date clause is appended straight after a PATTERN separator with no AND, unlike
            // the head and bill-number clauses below. It reads both dates, so By Date with an empty
            // picker warns and loads nothing.
            if (chkByDate.IsChecked())
            {
                if (txtFromDate.GetDate() == null || txtToDate.GetDate() == null)
                {
                    MsgBoxHelper.MsgBoxWarn("No Dates selected");
                    return;
                }
                searchDesc += Constants.PATTERN +
                              SqlHelpers.BetweenClause("vm.vchrDate", txtFromDate.GetDate().Value,
                                  txtToDate.GetDate().Value);
            }


            // A checked box with no head selected adds nothing, and the search runs without that
            // filter.
            if (chkByHeads.IsChecked())
                if (cbHeads.GetSelectedValue() != null)
                {
                    if (searchDesc.Length > 0)
                        searchDesc += SqlHelpers.AND;
                    searchDesc += "h.id = " + cbHeads.GetSelectedValue().SqlValue();
                }
            // A blank bill number is skipped the same way, so By No with an empty box does not
            // narrow results.
            if (chkByNo.IsChecked())
                if (txtBillNO.GetValue() != null && txtBillNO.GetValue().Length > 0)
                {
                    if (searchDesc.Length > 0)
                        searchDesc += SqlHelpers.AND;
                    searchDesc += "vm.billNo" + SqlHelpers.EQUAL_TO +
                                  txtBillNO.GetValue().SqlValue();
                }
            if (searchDesc.Count() == 0)
            {
                MsgBoxHelper.MsgBoxWarn("No Dates selected");
                return;
            }
            // The busy indicator starts before the search. The total-records box value and
            // VoucherType are passed along with the filter string.
            UiHelper.BeginBusyCheck();
            grdVRA.ItemsSource = Vm.SearchVRA(searchDesc, txtTotalRecords.GetValue(), VoucherType);

        }
        private void btn_Click(object sender, RoutedEventArgs e)
        {
            // One handler serves several buttons and picks its action by control Name, so renaming
            // a button in XAML breaks the match.
            Button btn = (Button)sender;
            switch (btn.Name)
            {
                case "btnPrint":
                    break;
                case "btnExport":
                    break;
                case "btnLoad":
                    LoadFilteredVouchers();
                    break;
                case "btnDeleteSelected":
                    {
                        // Only an explicit No aborts. Any other result continues with the delete.
                        if (MsgBoxHelper.MsgBoxAsk("Significant Changes suggest program restart. Press Yes to contine to Delete") == MessageBoxResult.No)
                            return;
                       // Each voucher is deleted on its own, and a failure is logged without
                       // stopping the loop. For example, with three selected and the second
                       // throwing, the message lists the first and third bill numbers, each
                       // followed by ", ".
                       var vouchers=grdVRA.GetSelectedEntities<PURCHASEVOUCHER>();
                        StringBuilder deletedBills = new StringBuilder();
                        foreach(PURCHASEVOUCHER voucher in vouchers)
                        {
                            try {
                                (new PurchaseVoucherDelete(voucher)).Delete();
                                deletedBills.Append(String.Format("{0}, ", voucher.billNo));
                            }
                            catch(Exception _e)
                            {
                                LogHelper.Instance.Error(_e.Message);
                            }
                        }
                        if(deletedBills.Length>0)
                        {
                            MsgBoxHelper.MsgBoxInfo("Deleted Bills " + deletedBills);
                        }
                    }
                        break;
            }
        }

        private void grdVRA_FocusedRowChanged(object sender, DevExpress.Xpf.Grid.FocusedRowChangedEventArgs e)
        {
            // Skips events raised while the grid initialises, before the window has loaded.
            if (!IsLoaded)
                return;
            // Reset to hidden on every focus change. It shows only for an admin with two or more
            // selected rows, so one selected row keeps it collapsed.
            btnBulkDelete.Visibility = Visibility.Collapsed;
            if (AccessControlService.Instance.IsGranted(Business.Data.Constants.AccessRights.ADMIN))
            {
                if (grdVRA.GetSelectedRowHandles().Length > 1)
                    btnBulkDelete.Visibility = Visibility.Visible;
            }
        }
    }

}
