/*
 * Window for browsing and maintaining customers, with a DevExpress grid that switches between the
 * view model's credit customer list and its cash-and-carry list through two radio buttons. On
 * load, OnLoaded picks the mode from where the selected customer sits in both lists and from the
 * default-transaction setting. Every mode change reloads through RefreshCreditCustomers or
 * RefreshCashCustomers, which call LoadCustomers to rebind the grid and refocus the selected
 * customer while _isRefreshing blocks the focus-change handler. Focus changes feed SelectCustomer,
 * which sets the view model's SelectedCustomer; the save, delete and convert-to-debtor handlers
 * act on it in cash-and-carry mode only, then reload the cash list. Unloading calls Dispose, which
 * detaches handlers and releases the data source once.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Markup;
using DevExpress.Xpf.Grid;
using Business.Data;
using DevExpress.Xpf.Core;
using ViewModelFactory = InventoryPlus.ViewModel.ViewModelFactory;
using InventoryPlus.Library;
using LocalResources = Common.Utilities.LocalResources;
using AccessRights = Business.Data.Constants.AccessRights;

namespace InventoryPlus.Views.Accounts
{
    public partial class ManageCashCustomerDlg : ThemedWindow
    {
        #region "Class level member variables"

        /// <summary>
        /// True when the grid shows CashAndCarryCustomers and false for CustomerColl. Save, delete
        /// and convert return early unless it is set, and it decides whether a grid load also runs
        /// HideEntryButtonsOnEdit.
        /// </summary>
        private bool _isCashAndCarry;
        /// <summary>
        /// Set for the duration of LoadCustomers, so that focus moves caused by rebinding the grid
        /// do not reach SelectCustomer.
        /// </summary>
        private bool _isRefreshing;
        /// <summary>
        /// Makes Dispose run its cleanup only once, even if Unloaded fires more than once.
        /// </summary>
        private bool _isDisposed;
        private InventoryPlus.ViewModel.CustomerMasterViewModel _vm;
        /// <summary>
        /// Stays false until OnLoaded finishes or until rbCustomerType_Checked has swallowed its
        /// first event. Until then, a Checked event does not trigger a reload.
        /// </summary>
        public bool _isInitialized;

        /// <summary>
        /// These values are decoded once when the type is initialised. DefaultRowHandle is the grid
        /// focus used in edit mode and as the fallback. LargeCollectionThreshold is the list size
        /// above which Dispose forces a collection.
        /// </summary>
        private static readonly int DefaultRowHandle = ConstantProvider.DecodeInt(107);
        private static readonly int LargeCollectionThreshold = ConstantProvider.DecodeInt(62);
        /// <summary>
        /// The three save modes are passed to Vm.SaveCustomerMaster. btnSave_Click starts at
        /// SaveModeInsert and switches to SaveModeUpdate only for a customer that already has a
        /// positive CustomerMasterId.
        /// </summary>
        private static readonly int SaveModeInsert = ConstantProvider.DecodeInt(1);
        private static readonly int SaveModeUpdate = ConstantProvider.DecodeInt(4);
        private static readonly int SaveModeDelete = ConstantProvider.DecodeInt(7);
        private static readonly int TradersSaveMode = ConstantProvider.DecodeInt(1);
        /// <summary>
        /// The coupon handler compares against these. LoyaltyDiscountType gates whether the loyalty
        /// fields show, and the three balance types pick the label and the input mask.
        /// </summary>
        private static readonly int LoyaltyDiscountType = ConstantProvider.DecodeInt(7);
        private static readonly int BalanceTypeAmount = ConstantProvider.DecodeInt(1);
        private static readonly int BalanceTypePoints = ConstantProvider.DecodeInt(4);
        private static readonly int BalanceTypeTimes = ConstantProvider.DecodeInt(7);

        #endregion

        #region "Class level properties"

        /// <summary>
        /// Reuses the window that AppStartup.GetWindow returns and creates a new one only when that
        /// call gives null. Callers therefore share a single instance while one exists.
        /// </summary>
        public static ManageCashCustomerDlg GetInstance()
        {
            ManageCashCustomerDlg mdlg = AppStartup.GetWindow<ManageCashCustomerDlg>();
            if (mdlg == null)
            {
                mdlg = new ManageCashCustomerDlg();
            }

            return mdlg;
        }

        public InventoryPlus.ViewModel.CustomerMasterViewModel Vm
        {
            get { return _vm; }
            private set { _vm = value; }
        }
        #endregion

        #region "Constructors"
        /// <summary>
        /// The view model comes from the factory and doubles as the DataContext, so bindings and
        /// code-behind act on the same SelectedCustomer and customer lists.
        /// </summary>
        public ManageCashCustomerDlg()
        {
            InitializeComponent();

            Loaded += new RoutedEventHandler(this.ManageCashCustomerDlg_Loaded);
            Unloaded += new RoutedEventHandler(this.ManageCashCustomerDlg_Unloaded);
            this.Vm = ViewModelFactory.GetCustomerMasterViewModel();
            DataContext = this.Vm;
        }
        #endregion

        #region "Window methods"
        /// <summary>
        /// The order matters here. The language is set from the current culture so bound values
        /// format with it. Custom fields are then built into lcPanelField from the view model.
        /// Next, the search panel is shown if the grid has not created it yet, and focused
        /// otherwise. Finally, OnLoaded picks the mode and fills the grid before
        /// UpdateCustomerTypeView sets the labels and panels for that mode.
        /// </summary>
        private void ManageCashCustomerDlg_Loaded(object sender, RoutedEventArgs e)
        {
            Focusable = true;
            Language = XmlLanguage.GetLanguage(CultureInfo.CurrentCulture.IetfLanguageTag);

            Utility.Instance.BindFieldControls(this.lcPanelField, Vm.CustomfieldCustomerColl, ResourceTable.GetString(101566), ResourceTable.GetString(101511), ResourceTable.GetString(101512));

            // This handler is attached here rather than in the constructor, and Dispose removes it
            // again.
            this.PreviewKeyDown += new KeyEventHandler(ManageCashCustomerDlg_PreviewKeyDown);

            if (gv.SearchControl == null)
            {
                gv.ShowSearchPanel(true);
            }
            else
            {
                gv.SearchControl.Focus();
            }

            this.OnLoaded();
            UpdateCustomerTypeView();
        }

        private void ManageCashCustomerDlg_Unloaded(object sender, RoutedEventArgs e)
        {
            this.Dispose();
        }

        /// <summary>
        /// Called from Unloaded, it detaches every handler this window subscribed to. It then
        /// disposes and nulls the LINQ data source and clears DataContext so the view model is no
        /// longer bound. If either customer list holds more than LargeCollectionThreshold items, it
        /// forces a full generation-2 collection and waits for finalizers.
        /// </summary>
        public void Dispose()
        {
            if (_isDisposed)
            {
                return;
            }

            this.PreviewKeyDown -= new KeyEventHandler(this.ManageCashCustomerDlg_PreviewKeyDown);
            Loaded -= new RoutedEventHandler(this.ManageCashCustomerDlg_Loaded);
            Unloaded -= new RoutedEventHandler(this.ManageCashCustomerDlg_Unloaded);

            if (gv != null)
            {
                gv.FocusedRowChanged -= new FocusedRowChangedEventHandler(gv_FocusedRowChanged);
                gv.PreviewKeyDown -= new KeyEventHandler(gv_PreviewKeyDown);
            }

            if (grdCustomer != null)
            {
                grdCustomer.Loaded -= new RoutedEventHandler(grdCustomer_Loaded);
            }

            if (txtCouponCode != null)
            {
                txtCouponCode.TextChanged -= new TextChangedEventHandler(txtCouponCode_TextChanged);
            }

            if (rbAccountCustomer != null)
            {
                rbAccountCustomer.Checked -= new RoutedEventHandler(rbCustomerType_Checked);
            }

            if (rbCashAndCarry != null)
            {
                rbCashAndCarry.Checked -= new RoutedEventHandler(rbCustomerType_Checked);
            }

            if (dspLinqCustomerDataSource != null)
            {
                dspLinqCustomerDataSource.Dispose();
                dspLinqCustomerDataSource = null;
            }

            DataContext = null;

            // The null-conditional chains compare a nullable count. A missing view model or list
            // yields null, and null > threshold is false, so no collection is forced.
            if ((this.Vm?.CashAndCarryCustomers?.Count > LargeCollectionThreshold) || (this.Vm?.CustomerColl?.Count > LargeCollectionThreshold))
            {
                GC.Collect(2, GCCollectionMode.Forced);
                GC.WaitForPendingFinalizers();
            }

            _isDisposed = true;
        }

        #endregion

        #region "Loaded, KeyDown event"
        /// <summary>
        /// Decides the starting mode from where SelectedCustomer appears. Cash lookup is by
        /// CustomerMasterId and credit lookup by HeadId. A customer with no match gives the index
        /// of a null lookup, which is -1 when the list holds no null entries. Example: a
        /// new-customer session (not IsEdit) where both indexes are 0 follows the
        /// default-transaction setting. A customer at credit index 3 opens in credit mode. IsEdit
        /// with both indexes 0 falls through to cash mode. Whichever branch runs sets the radio
        /// button, the flag and the grid data together.
        /// </summary>
        public void OnLoaded()
        {
            int cashIndex = Vm.CashAndCarryCustomers.IndexOf(
                                    Vm.CashAndCarryCustomers.Where(sh => sh.CustomerMasterId == Vm.SelectedCustomer.CustomerMasterId).FirstOrDefault()
                                );

            int creditIndex = Vm.CustomerColl.IndexOf(
                                    Vm.CustomerColl.Where(sh => sh.HeadId == Vm.SelectedCustomer.HeadId).FirstOrDefault()
                                );

            if (!Vm.IsEdit && (cashIndex == 0) && (creditIndex == 0))
            {
                if (GeneralSettings.PropertySettings.Instance.Customer_default_transaction_type_IS_CashPaid)
                {
                    // Cash
                    rbCashAndCarry.IsChecked = true;
                    _isCashAndCarry = true;
                    RefreshCashCustomers(false);
                }
                else
                {
                    // Debit
                    rbAccountCustomer.IsChecked = true;
                    _isCashAndCarry = false;
                    RefreshCreditCustomers();
                }
            }
            // Row 0 of CustomerColl is the cash ledger whenever one exists, and cash customers
            // carry its HeadId, so row 0 counts as credit only for a customer missing from the
            // cash list.
            else if ((creditIndex > 0) || ((creditIndex == 0) && (cashIndex < 0)))
            {
                rbAccountCustomer.IsChecked = true;
                _isCashAndCarry = false;
                RefreshCreditCustomers();
            }
            else
            {
                rbCashAndCarry.IsChecked = true;
                _isCashAndCarry = true;
                RefreshCashCustomers(false);
            }

            // Marks the window as initialised only after the grid has been filled, so later
            // radio-button changes reload the grid.
            _isInitialized = true;
        }

        #endregion

        #region "Private methods"

        /// <summary>
        /// Ignores events fired before both radio buttons exist or before the window is loaded. The
        /// first Checked that gets past those checks while _isInitialized is false only sets the
        /// flag and returns, so it does not reload a grid that OnLoaded is filling itself. Later
        /// events reload the list for whichever button is checked, refresh the mode view and,
        /// outside edit mode, put focus back in the search box. Failures are reported with a
        /// message, not thrown.
        /// </summary>
        private void rbCustomerType_Checked(object sender, RoutedEventArgs e)
        {
            if ((rbAccountCustomer == null) || (rbCashAndCarry == null) || !IsLoaded)
            {
                return;
            }

            if (!this._isInitialized)
            {
                this._isInitialized = true;
                return;
            }

            try
            {
                UiHelper.BeginBusyCheck();
                if (rbAccountCustomer.IsChecked == true)
                {
                    _isCashAndCarry = false;
                    RefreshCreditCustomers();
                }
                else if (rbCashAndCarry.IsChecked == true)
                {
                    _isCashAndCarry = true;
                    RefreshCashCustomers(false);
                }

                UpdateCustomerTypeView();
                if (this.Vm.IsEdit == false)
                {
                    if (gv.SearchControl != null)
                    {
                        gv.SearchControl.Focus();
                    }
                }
            }
            catch (Exception ex)
            {
                ShowMessage(string.Concat(ResourceTable.GetString(101516), ex.Message));
            }
        }

        /// <summary>
        /// The status label follows the radio buttons, while panel visibility follows
        /// _isCashAndCarry. Cash mode shows the cash-and-carry actions unless the user has the
        /// restricted right without the manage right. It hides the balance label and then runs
        /// UpdateCashCarryActions. Credit mode hides the actions and shows the balance.
        /// </summary>
        private void UpdateCustomerTypeView()
        {
            if (rbCashAndCarry.IsChecked == true)
            {
                lblStatus.Text = LocalResources.CASH_CUSTOMER;
            }

            if (rbAccountCustomer.IsChecked == true)
            {
                lblStatus.Text = LocalResources.CREDIT_CUSTOMER;
            }

            if (_isCashAndCarry)
            {
                pnlCashCarryActions.Visibility = Visibility.Visible;
                if (AccessControlService.Instance.IsGranted(AccessRights.CashCustomerRestricted) && !AccessControlService.Instance.IsGranted(AccessRights.ManageCashCustomer))
                {
                    pnlCashCarryActions.Visibility = Visibility.Collapsed;
                }

                if (lblBalance != null)
                {
                    lblBalance.Visibility = Visibility.Collapsed;
                }

                UpdateCashCarryActions();
                return;
            }

            pnlCashCarryActions.Visibility = Visibility.Collapsed;
            if (lblBalance != null)
            {
                lblBalance.Visibility = Visibility.Visible;
            }
        }

        /// <summary>
        /// Converts the first item that matches the predicate into a grid row handle through its
        /// list index, so sorting or grouping in the grid does not misplace focus. It returns -1
        /// when the list or predicate is null or nothing matches.
        /// </summary>
        private int GetRowHandle<T>(IList<T> collection, Func<T, bool> predicate)
        {
            if ((collection == null) || (predicate == null))
            {
                return -1;
            }

            var selectedItem = collection.FirstOrDefault(predicate);
            if (selectedItem == null)
            {
                return -1;
            }

            int rowIndex = collection.IndexOf(selectedItem);
            if (rowIndex < 0)
            {
                return -1;
            }

            return grdCustomer.GetRowHandleByListIndex(rowIndex);
        }

        /// <summary>
        /// Only outside edit mode with a selected customer is the row looked up. Any handle of 0 or
        /// less, including -1 for not found, becomes DefaultRowHandle in edit mode and 0 otherwise.
        /// Example: a match at handle 5 focuses row 5. No match while not editing focuses row 0.
        /// The grid data is refreshed before the focus is set.
        /// </summary>
        private void FocusCustomerRow<T>(IList<T> collection, Func<T, bool> selectionPredicate)
        {
            int selectedRowHandle = DefaultRowHandle;
            if (!Vm.IsEdit && (Vm?.SelectedCustomer != null))
            {
                selectedRowHandle = GetRowHandle(collection, selectionPredicate);
            }

            if (selectedRowHandle <= 0)
            {
                selectedRowHandle = Vm.IsEdit ? DefaultRowHandle : 0;
            }

            grdCustomer.RefreshData();
            gv.FocusedRowHandle = selectedRowHandle;
        }

        /// <summary>
        /// Clearing ItemsSource before assigning it makes the grid rebind even when the same list
        /// instance is passed again, as happens on every cash refresh. The finally block always
        /// clears _isRefreshing, so a failure during the load cannot leave focus-change handling
        /// switched off. errorMessage prefixes any exception text shown to the user.
        /// </summary>
        private void LoadCustomers<T>(IList<T> collection, Func<T, bool> selectionPredicate, string errorMessage)
        {
            try
            {
                UiHelper.BeginBusyCheck();
                _isRefreshing = true;
                grdCustomer.ItemsSource = null;
                grdCustomer.ItemsSource = collection;
                this.FocusCustomerRow(collection, selectionPredicate);
                if (_isCashAndCarry)
                {
                    this.HideEntryButtonsOnEdit();
                }
            }
            catch (Exception ex)
            {
                ShowMessage(string.Concat(errorMessage, ResourceTable.GetString(101612), ex.Message));
            }
            finally
            {
                _isRefreshing = false;
            }
        }

        private void HideEntryButtonsOnEdit()
        {
            // Reached only from a cash-mode load.
            if (Vm.IsEdit)
            {
                // Hide New and Delete while an existing customer is being edited.
                btnNew.Visibility = Visibility.Collapsed;
                btnDelete.Visibility = Visibility.Collapsed;
            }
        }

        private void ShowMessage(string message)
        {
            MessageBox.Show(message, LocalResources.APPLICATION_TITLE, MessageBoxButton.OK, MessageBoxImage.Warning);
        }

        /// <summary>
        /// Does nothing when the credit list or SelectedCustomer is null. Otherwise it loads the
        /// credit list and refocuses the customer with the same HeadId.
        /// </summary>
        private void RefreshCreditCustomers()
        {
            var col = Vm?.CustomerColl;
            if ((col == null) || (Vm?.SelectedCustomer == null)) return;
            LoadCustomers(
                Vm.CustomerColl,
                c => c.HeadId == Vm.SelectedCustomer.HeadId,
                ResourceTable.GetString(101617)
            );
        }

        /// <summary>
        /// Does nothing when the cash list or SelectedCustomer is null. Otherwise it loads the cash
        /// list and refocuses the customer whose CustomerMasterId matches, which after a save is
        /// the id just written back.
        /// </summary>
        private void RefreshCashCustomers(bool refresh = false)
        {
            var col = Vm?.CashAndCarryCustomers;
            if ((col == null) || (Vm?.SelectedCustomer == null)) return;
            LoadCustomers(
                Vm.CashAndCarryCustomers,
                c => c.CustomerMasterId == Vm.SelectedCustomer.CustomerMasterId,
                ResourceTable.GetString(101585)
            );
        }

        #endregion

        #region "UI Event"

        private void ManageCashCustomerDlg_PreviewKeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Escape)
            {
                Close();
            }
        }

        private void txtField_GotFocus(object sender, RoutedEventArgs e)
        {
        }

        /// <summary>
        /// In cash mode, an editable row's HeadId is looked up as a CustomerMasterId in the cash
        /// list. If it matches and a cash ledger exists, SelectedCustomer becomes a deep copy
        /// carrying that id and the first cash ledger's HeadId. Edits then do not touch the grid
        /// row, the convert button appears, and the method returns. In other cases the row itself
        /// becomes SelectedCustomer when HeadId or Name differ. Cash mode and the cash customer
        /// group then reset focus to row 0.
        /// </summary>
        private void SelectCustomer(Heads selectedCust)
        {
            UiHelper.BeginBusyCheck();
            if (selectedCust == null) return;
            if (Vm.SelectedCustomer == null) return;

            if (_isCashAndCarry && selectedCust.IsEditable)
            {
                long customerMasterId = selectedCust.HeadId;
                if (Vm.CashAndCarryCustomers.FirstOrDefault(c => c.CustomerMasterId == customerMasterId) != null)
                {
                    Heads cashLedgerHead = InventoryPlus.Service.ServiceFactory.Accounting.GetCashLedgers(false).FirstOrDefault();
                    if (cashLedgerHead != null)
                    {
                        Vm.SelectedCustomer = global::Common.Utilities.Extensions.DeepClone<Heads>(selectedCust);
                        Vm.SelectedCustomer.CustomerMasterId = customerMasterId;
                        Vm.SelectedCustomer.HeadId = cashLedgerHead.HeadId;
                        btnConvertToDebtor.Visibility = Visibility.Visible;
                        return;
                    }
                }
            }
            else if ((Vm.SelectedCustomer != null) && (selectedCust != null))
            {
                if ((selectedCust.HeadId != Vm.SelectedCustomer.HeadId) || (selectedCust.Name != Vm.SelectedCustomer.Name))
                {
                    Vm.SelectedCustomer = selectedCust;
                }
            }

            // A non-editable cash row, or an editable one with no cash-list match or no cash
            // ledger, also reaches this reset. Moving focus to row 0 raises FocusedRowChanged
            // again whenever the focused row changes.
            if (_isCashAndCarry || (selectedCust.GroupId == AppSession.Current.CashCustomerGroupId))
            {
                ResetCustomerSelection();
            }
        }

        /// <summary>
        /// Rows that are not Heads, and focus moves made during a grid load, are ignored. Delete is
        /// shown after SelectCustomer runs, so an editable row gets the button back even if
        /// SelectCustomer's reset collapsed it.
        /// </summary>
        private void gv_FocusedRowChanged(object sender, FocusedRowChangedEventArgs e)
        {
            if (_isRefreshing)
            {
                return;
            }

            Heads selectedCur = e.NewRow as Heads;
            if (selectedCur == null)
            {
                return;
            }

            this.SelectCustomer(selectedCur);
            if (selectedCur.IsEditable)
            {
                btnDelete.Visibility = Visibility.Visible;
            }
        }

        private void grdCustomer_Loaded(object sender, RoutedEventArgs e)
        {
            gv.FocusedRowHandle = 0;
        }

        /// <summary>
        /// Pressing Down selects the first item when nothing is selected and moves keyboard focus
        /// into the grid view, so arrow keys work from the search box.
        /// </summary>
        private void gv_PreviewKeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Down)
            {
                if (grdCustomer.SelectedItems.Count == 0)
                {
                    grdCustomer.SelectItem(0);
                }

                grdCustomer.View.Focus();
            }
        }

        /// <summary>
        /// Every edit first hides the three loyalty controls. They reappear only when the text
        /// exactly matches a coupon code, an ordinal case-sensitive comparison, and that coupon has
        /// the loyalty discount type.
        /// </summary>
        private void txtCouponCode_TextChanged(object sender, TextChangedEventArgs e)
        {
            if (!IsLoaded || (Vm.SelectedCustomer == null))
            {
                return;
            }

            loyaltylblBalance.Visibility = Visibility.Collapsed;
            lblLoyaltyBalanceType.Visibility = Visibility.Collapsed;
            txtLoyaltyBalance.Visibility = Visibility.Collapsed;

            string couponCode = txtCouponCode.Text;
            if ((Vm.SelectedCustomer == null) || string.IsNullOrEmpty(couponCode))
            {
                return;
            }

            Discount_Coupon discountCoupon = InventoryPlus.Service.ServiceFactory.BusinessData.GetDiscountCoupons(false)
                                                .Where(s => string.Equals(s.CouponCode, couponCode))
                                                .FirstOrDefault();
            if ((discountCoupon == null) || (discountCoupon.DiscountType != LoyaltyDiscountType))
            {
                return;
            }

            loyaltylblBalance.Visibility = Visibility.Visible;
            // The default mask is set first so that only the times balance type overrides it. A
            // balance type matching none of the three leaves the label content unchanged.
            txtLoyaltyBalance.Mask = ResourceTable.GetString(101181);
            txtLoyaltyBalance.Visibility = Visibility.Visible;
            lblLoyaltyBalanceType.Visibility = Visibility.Visible;

            if (discountCoupon.BalanceType == BalanceTypeAmount)
            {
                lblLoyaltyBalanceType.Content = LocalResources.AMOUNT;
            }

            if (discountCoupon.BalanceType == BalanceTypePoints)
            {
                lblLoyaltyBalanceType.Content = LocalResources.DISCOUNT_LOYALTYPOINT;
            }

            if (discountCoupon.BalanceType == BalanceTypeTimes)
            {
                txtLoyaltyBalance.Mask = ResourceTable.GetString(101123);
                lblLoyaltyBalanceType.Content = LocalResources.TIMES;
            }
        }

        /// <summary>
        /// Hides convert and delete, selects the first item, refreshes the grid data and focuses
        /// row 0. This leaves the form in the state that btnSave_Click treats as adding a new
        /// customer.
        /// </summary>
        private void ResetCustomerSelection()
        {
            btnConvertToDebtor.Visibility = Visibility.Collapsed;
            btnDelete.Visibility = Visibility.Collapsed;
            grdCustomer.SelectItem(0);
            grdCustomer.RefreshData();
            gv.FocusedRowHandle = 0;
        }

        private void btnNew_Click(object sender, RoutedEventArgs e)
        {
            btnConvertToDebtor.Visibility = Visibility.Collapsed;
            btnDelete.Visibility = Visibility.Collapsed;
            // A CustomerMasterId of 0 makes the next save take the insert path, and the hidden
            // delete button makes it require the add right.
            Vm.SelectedCustomer.CustomerMasterId = 0;
            ResetCustomerSelection();
        }

        /// <summary>
        /// Runs in cash mode only. The order is: address verification, a name required both in the
        /// text box after trimming and on the model, the access right, then a confirmation. The
        /// rights check reads btnDelete.IsVisible as the sign of an existing customer: visible
        /// needs the edit right, hidden needs the add right. A CustomerMasterId of 0 or less asks
        /// to save and inserts. A positive id asks to update, copies the id into the record and
        /// updates.
        /// </summary>
        private void btnSave_Click(object sender, RoutedEventArgs e)
        {
            int saveMode = 0;
            long customerMasterId = 0;
            if (!_isCashAndCarry)
            {
                return;
            }

            if (!Vm.IsCustomerAddressChangedVerify(Vm.SelectedCustomer))
            {
                return;
            }

            if ((txtName.Text.Trim().Length == 0) || string.IsNullOrWhiteSpace(Vm.SelectedCustomer.Name))
            {
                MessageBox.Show(LocalResources.CustomerNameRequired, LocalResources.APPLICATION_TITLE, MessageBoxButton.OK, MessageBoxImage.Warning);
                return;
            }

            if (btnDelete.IsVisible && !AccessControlService.Instance.IsGranted(AccessRights.ManageCashCustomerEdit))
            {
                MessageBox.Show(LocalResources.YouDoNotHaveAccessRightsForThisModule, LocalResources.ACCESS_RIGHTS_ERROR, MessageBoxButton.OK, MessageBoxImage.Error);
                return;
            }

            if (!btnDelete.IsVisible && !AccessControlService.Instance.IsGranted(AccessRights.ManageCashCustomerAdd))
            {
                MessageBox.Show(LocalResources.YouDoNotHaveAccessRightsForThisModule, LocalResources.ACCESS_RIGHTS_ERROR, MessageBoxButton.OK, MessageBoxImage.Error);
                return;
            }

            Customer_Master customerMaster = InventoryPlus.Service.ServiceFactory.CustomerMaster.ToCustomerMaster(Vm.SelectedCustomer);
            saveMode = SaveModeInsert;
            if (Vm.SelectedCustomer.CustomerMasterId <= 0)
            {
                if (MessageBox.Show(string.Concat(LocalResources.SaveCustomerConfirmation, ResourceTable.GetString(101125), Vm.SelectedCustomer.Name), LocalResources.APPLICATION_TITLE, MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No)
                {
                    return;
                }
            }
            else
            {
                if (MessageBox.Show(string.Concat(LocalResources.UpdateCustomerConfirmation, ResourceTable.GetString(101121), Vm.SelectedCustomer.Name), LocalResources.APPLICATION_TITLE, MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No)
                {
                    return;
                }

                customerMaster.CustomerMasterId = Vm.SelectedCustomer.CustomerMasterId;
                saveMode = SaveModeUpdate;
            }

            UiHelper.BeginBusyCheck();
            customerMasterId = Vm.SaveCustomerMaster(saveMode, customerMaster);
            // After an insert, the returned id is stored on SelectedCustomer so that the cash
            // refresh below can find and focus the new row.
            if (saveMode == SaveModeInsert)
            {
                Vm.SelectedCustomer.CustomerMasterId = customerMasterId;
            }

            RefreshCashCustomers(true);
        }

        /// <summary>
        /// Runs in cash mode only and needs a saved customer with a nonzero id and the delete
        /// right. Usage counts for the customer's HeadId are checked in order: invoices, then
        /// billing, then receipts. The first nonzero count stops the delete with its own message.
        /// The confirmation defaults to No, and only after it does the view model get the delete
        /// request and the cash list reload.
        /// </summary>
        private void btnDelete_Click(object sender, RoutedEventArgs e)
        {
            if (!_isCashAndCarry)
            {
                return;
            }

            if (Vm.SelectedCustomer.CustomerMasterId == 0)
            {
                return;
            }

            if (!AccessControlService.Instance.IsGranted(AccessRights.ManageCashCustomerDelete))
            {
                MessageBox.Show(LocalResources.YouDoNotHaveAccessRightsForThisModule, LocalResources.ACCESS_RIGHTS_ERROR, MessageBoxButton.OK, MessageBoxImage.Error);
                return;
            }

            long invoiceCount = 0;
            long billingCount = 0;
            long receiptCount = 0;
            Vm.IsCustomerExistInInvoice(Vm.SelectedCustomer.HeadId, out invoiceCount, out billingCount, out receiptCount);
            if (invoiceCount > 0)
            {
                MessageBox.Show(LocalResources.cesCustomerExist, LocalResources.ERROR, MessageBoxButton.OK, MessageBoxImage.Error);
                return;
            }

            if (billingCount > 0)
            {
                MessageBox.Show(LocalResources.cesCustomerBillingExist, LocalResources.ERROR, MessageBoxButton.OK, MessageBoxImage.Error);
                return;
            }

            if (receiptCount > 0)
            {
                MessageBox.Show(LocalResources.cesCustomerReceiptExist, LocalResources.ERROR, MessageBoxButton.OK, MessageBoxImage.Error);
                return;
            }

            if (MessageBox.Show(string.Concat(LocalResources.cesDeleteCustomerWarning, ResourceTable.GetString(101131), Vm.SelectedCustomer.Name), LocalResources.CONFIRMATION, MessageBoxButton.YesNo, MessageBoxImage.Warning, MessageBoxResult.No) == MessageBoxResult.No)
            {
                return;
            }

            UiHelper.BeginBusyCheck();
            Customer_Master customerMaster = InventoryPlus.Service.ServiceFactory.CustomerMaster.ToCustomerMaster(Vm.SelectedCustomer);
            customerMaster.CustomerMasterId = Vm.SelectedCustomer.CustomerMasterId;
            Vm.SaveCustomerMaster(SaveModeDelete, customerMaster);
            RefreshCashCustomers(true);
        }

        /// <summary>
        /// Needs cash mode, a saved editable customer and either the delete or the edit right. A
        /// deep copy becomes a new debtor account head: HeadId 0, the debtor group, zero opening
        /// balance and PrintName taken from Name. The traders view model saves it and returns the
        /// new HeadId. That id and the old CustomerMasterId are passed to
        /// DeleteCashAndcarryCustomerAndConvertToAccount before the cash list reloads.
        /// </summary>
        private void btnConvertToDebtor_Click(object sender, RoutedEventArgs e)
        {
            long accountHeadId = 0;
            long customerMasterId = 0;
            if (!_isCashAndCarry)
            {
                return;
            }

            if ((Vm.SelectedCustomer.CustomerMasterId == 0) || !Vm.SelectedCustomer.IsEditable)
            {
                return;
            }

            if (!AccessControlService.Instance.IsGranted(AccessRights.ManageCashCustomerDelete) && !AccessControlService.Instance.IsGranted(AccessRights.ManageCashCustomerEdit))
            {
                MessageBox.Show(LocalResources.YouDoNotHaveAccessRightsForThisModule, LocalResources.ACCESS_RIGHTS_ERROR, MessageBoxButton.OK, MessageBoxImage.Error);
                return;
            }

            if (MessageBox.Show(string.Concat(LocalResources.ConvertToDebtorConfirmation, ResourceTable.GetString(101129), Vm.SelectedCustomer.Name), LocalResources.CONFIRMATION, MessageBoxButton.YesNo, MessageBoxImage.Warning, MessageBoxResult.No) == MessageBoxResult.No)
            {
                return;
            }

            UiHelper.BeginBusyCheck();

            InventoryPlus.ViewModel.TradersViewModel tradersVm = ViewModelFactory.GetTradersViewModel();
            Heads accountHead = global::Common.Utilities.Extensions.DeepClone<Heads>(Vm.SelectedCustomer);
            accountHead.PrintName = accountHead.Name;
            accountHead.OpeningBalance = 0m;
            accountHead.HeadType = ResourceTable.GetString(101135);
            accountHead.HeadId = 0;
            accountHead.GroupId = AppSession.Current.DebtorGroupId;
            tradersVm.SelectedItem = accountHead;
            accountHeadId = tradersVm.SaveTraders(TradersSaveMode).HeadId;

            customerMasterId = Vm.SelectedCustomer.CustomerMasterId;
            Vm.DeleteCashAndcarryCustomerAndConvertToAccount(accountHeadId, customerMasterId);
            RefreshCashCustomers(true);
        }
        #endregion
    }
}
