/*
 * Drives a themed WPF window for creating, editing, deleting and printing discount coupons, with a
 * discount view model as its data context. The constructor fetches the view model before any
 * handler can use it. Loading fills the currency labels and the item list, then starts a blank
 * record. Blank records get a fresh random code from GenerateCode. Saving runs a chain of field
 * checks that each focus the offending editor and stop, then calls Vm.Save(1) for a coupon whose
 * dc_id is not positive and Vm.Save(2) otherwise. Delete flags the selected coupon and also calls
 * Save(2), and every successful save or delete ends by starting a new record.
 */
using Business.Data;
using InventoryPlus.Library;
using static InventoryPlus.Library.Localization;
using InventoryPlus.Service;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.IO;

namespace InventoryPlus.Views.Accounts
{
    /// <summary>
    /// Interaction logic for CouponMasterDlg.xaml
    /// </summary>
    public partial class CouponMasterDlg : DevExpress.Xpf.Core.ThemedWindow
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="CouponMasterDlg" /> class.
        /// </summary>
        public CouponMasterDlg()
        {
            InitializeComponent();

            // Vm is assigned only after InitializeComponent, which is why the selection handlers
            // below guard on IsLoaded before touching it.
            Vm = ViewModel.ViewModelFactory.GetDiscountViewModel();
            this.DataContext = Vm;
            this.Loaded += OnLoad;
            this.KeyUp += DiscountCoupon_KeyUp;
        }

        private void DiscountCoupon_KeyUp(object sender, KeyEventArgs e)
        {
            // Ctrl+F opens the grid's search panel the first time and only refocuses it once it
            // exists; the handler marks the key as handled in both cases.
            if (e.Key == Key.F)
            {
                if ((Keyboard.Modifiers & ModifierKeys.Control) == ModifierKeys.Control)
                {
                    e.Handled = true;
                    if (grdCoupon.View.SearchControl == null)
                        grdCoupon.View.ShowSearchPanel(true);
                    else
                        grdCoupon.View.SearchControl.Focus();
                }
            }

            // F4 is the only caller that passes true, so it is the only path that asks for
            // confirmation before discarding the current entry.
            if (e.Key == Key.F4)
                NewRecord(true);
        }

        private ViewModel.DiscountViewModel _Vm;

        /// <summary>
        /// The setter is private and only the constructor assigns it, so the view model stays the
        /// same for the window's lifetime.
        /// </summary>
        public ViewModel.DiscountViewModel Vm
        {
            get { return _Vm; }
            private set { _Vm = value; }
        }

        private void OnLoad(object sender, RoutedEventArgs e)
        {
            // Both currency labels take the current branch's currency text once, at load time.
            lblCurrency.Content = Session.Instance.CurrentBranch.currency;
            lblLoyaltyCurrency.Content = Session.Instance.CurrentBranch.currency;

            // This initial item list is replaced by the department or item list when the
            // coupon-type selection handler runs.
            cmbSelectItems.ItemsSource = ServiceFactory.Inventory.GetAllItems(false);
            NewRecord();
        }

        private void btnNewClick(object sender, RoutedEventArgs e)
        {
            NewRecord();
        }

        /// <summary>
        /// When showMsg is true, answering No leaves the form unchanged; any other answer continues
        /// with the reset.
        /// </summary>
        private void NewRecord(bool showMsg = false)
        {
            if (showMsg && Utility.ShowMessageBoxConfirmation(Localize.CommonLocalization.StrSaveRecord, Session.AppName,
                    MessageBoxButton.YesNo, MessageBoxImage.Warning) == MessageBoxResult.No)
                return;

            // The selection is cleared first (the grid's SelectedItem is bound two-way to
            // Vm.SelectedItem); Vm.onLoad then makes the fresh coupon that GenerateCode writes to.
            Vm.SelectedItem = null;
            grdCoupon.SelectedItem = null;
            Vm.onLoad();
            // Index 0 is selected on both usage combos, and the item selector is hidden until a
            // department or item coupon type shows it again.
            cmbCoupon_can_be_used.SelectedIndex = 0;
            cmbCoupon_can_be_used_by_user.SelectedIndex = 0;
            cmbSelectItems.Visibility = Visibility.Collapsed;
            GenerateCode();
            txtName.Focus();
        }

        private void btnDeleteClick(object sender, RoutedEventArgs e)
        {
            Discount_Coupon coupon = Vm.SelectedItem;
            if (coupon is null) return;

            // The permission check runs after the null-selection check, so clicking Delete with
            // nothing selected returns silently without a security message.
            if (!InventoryPlus.Library.AccessControlService.Instance.IsGranted(Constants.AccessRights.CanModifySetting))
            {
                Utility.ShowMessageBoxError(InventoryPlus.Library.Localization.Localize.MessageCommonLocalization.MsgSecurityRestricted);
                return;
            }

            if (Utility.ShowMessageBoxYesNo(InventoryPlus.Library.Localization.Localize.MessageCommonLocalization.MsgDeleteConfirmationMessage(Vm.SelectedItem.dc_name)) != MessageBoxResult.Yes)
                return;

            // Deletion sets the IsDeleted flag on the coupon and saves with mode 2, the same mode
            // used for updating an existing coupon.
            Vm.SelectedItem.IsDeleted = true;
            Vm.Save(2);
            Utility.ShowMessageBoxSuccess(Localize.CommonLocalization.StrRecordDeleted);
            NewRecord();
        }

        private void btnSaveClick(object sender, RoutedEventArgs e)
        {
            if (!InventoryPlus.Library.AccessControlService.Instance.IsGranted(Constants.AccessRights.CanModifySetting))
            {
                Utility.ShowMessageBoxError(InventoryPlus.Library.Localization.Localize.MessageCommonLocalization.MsgSecurityRestricted);
                return;
            }
            if (Vm.SelectedItem == null)
                return;
            // TrimAll is applied before measuring, so a name made only of whitespace counts as
            // empty.
            if (txtName.Text.TrimAll().Length <= 0)
            {
                Utility.ShowMessageBoxError(txtName);
                return;
            }
            // A missing discount type stops the save without any message or focus change.
            if (cmbDiscountType.SelectedIndex <= -1) return;
            // Every check guarded by Note is skipped for Note coupons, so those only need a name
            // and a discount type.
            if (Vm.SelectedItem.discount_type_on != DiscountCouponType.Note)
                if (Vm.SelectedItem.coupon_can_be_used == 0)
                {
                    cmbCoupon_can_be_used.Focus();
                    return;
                }

            if (Vm.SelectedItem.discount_type_on != DiscountCouponType.Note)
                if (Vm.SelectedItem.coupon_can_be_used_by_user == 0)
                {
                    cmbCoupon_can_be_used_by_user.Focus();
                    return;
                }

            if (Vm.SelectedItem.discount_type_on != DiscountCouponType.Note)
            {
                if (Vm.SelectedItem.discount_type_on == DiscountCouponType.Percent)
                {
                    // With a nullable maximum, a null value makes the comparison false, so only an
                    // explicit zero or negative maximum blocks the save.
                    decimal? maxDiscount = Vm.SelectedItem.total_max_discount;
                    if (maxDiscount <= 0)
                    {
                        txtMaxPercentDiscount.Focus();
                        return;
                    }
                }
            }
            if (Vm.SelectedItem.discount_type_on != DiscountCouponType.Note)
                if (Vm.SelectedItem.selDiscountCouponType == SelectItemType.Percent)
                {
                    decimal? overAmount = Vm.SelectedItem.discount_amount_on;
                    if (overAmount <= 0)
                    {
                        txtOverAmt.Focus();
                        return;
                    }
                }

            if (Vm.SelectedItem.discount_type_on != DiscountCouponType.Note)
                if (Vm.SelectedItem.selDiscountCouponType == SelectItemType.Department)
                {
                    // Department and Item coupons both read their targets from the same
                    // DiscountItemId list, and an empty list blocks the save.
                    if (Vm.DiscountItemId.Count() <= 0)
                    {
                        cmbSelectItems.Focus();
                        return;
                    }
                }

            if (Vm.SelectedItem.discount_type_on != DiscountCouponType.Note)
                if (Vm.SelectedItem.selDiscountCouponType == SelectItemType.Item)
                {
                    if (Vm.DiscountItemId.Count() <= 0)
                    {
                        cmbSelectItems.Focus();
                        return;
                    }
                }

            // Only Total coupons limited by an over-amount need this check. A null over-amount
            // becomes 0, so any positive discount fails. Example: discount 15 with over-amount 10
            // focuses txtDiscount.
            if (Vm.SelectedItem.discount_type_on != DiscountCouponType.Note)
                if (Vm.SelectedItem.discount_type_on == DiscountCouponType.Total)
                    if (Vm.SelectedItem.selDiscountCouponType == SelectItemType.Percent)
                    {
                        decimal discount = Vm.SelectedItem.total_discount;
                        decimal overAmount = Vm.SelectedItem.discount_amount_on.GetValueOrDefault();
                        if (discount > overAmount)
                        {
                            txtDiscount.Focus();
                            return;
                        }
                    }

            if (Vm.SelectedItem == null)
                return;

            // A positive dc_id marks an already stored coupon, which is updated after
            // confirmation; anything else is treated as new.
            if (Vm.SelectedItem.dc_id > 0)
            {
                if (Utility.ShowMessageBoxConfirmation(Localize.MessageCommonLocalization.MsgAllTransactionsProcessedAfterSavingWillNotAffectThePriceCodeOrLoyalty, Session.AppName,
                    MessageBoxButton.YesNo, MessageBoxImage.Warning) == MessageBoxResult.No)
                    return;

                Vm.Save(2);
                Utility.ShowMessageBoxSuccess(Localize.CommonLocalization.StrSettingsupdated);
            }
            else
            {
                // New coupons are rejected when any coupon in the collection has the same name,
                // compared case-insensitively under the current culture, so "ab12" clashes with
                // "AB12".
                if (!string.IsNullOrEmpty(Vm.SelectedItem.dc_name) && Vm.DiscountCouponColl.Where(s => string.Equals(s.dc_name, Vm.SelectedItem.dc_name, StringComparison.CurrentCultureIgnoreCase)).Count() > 0)
                {
                    Utility.ShowMessageBoxError(Localize.MessageCommonLocalization.MsgDuplicateConflict);
                    return;
                }

                if (Utility.ShowMessageBoxConfirmation(Localize.MessageCommonLocalization.MsgAllTransactionsProcessedAfterSavingWillNotAffectThePriceCodeOrDiscount, Session.AppName,
                    MessageBoxButton.YesNo, MessageBoxImage.Warning) == MessageBoxResult.No)
                    return;

                Vm.Save(1);
                Utility.ShowMessageBoxSuccess(Localize.CommonLocalization.StrSettingsaved);
            }
            // After either save path the form is reset to a blank coupon with a new code.
            NewRecord();
        }

        /// <summary>
        /// Handles the Click event of the btnClose control.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="RoutedEventArgs" /> instance containing the event data.</param>
        private void btnCloseClick(object sender, RoutedEventArgs e)
        {
            this.Close();
        }

        /// <summary>
        /// Handles the SelectionChanged event of the cmbDiscountType control.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="SelectionChangedEventArgs" /> instance containing the event data.</param>
        private void cmbDiscountType_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            // The handler can fire while the window is still being built, before Vm is set, so it
            // does nothing until the window has loaded.
            if (!IsLoaded) return;
            if (Vm.SelectedItem == null) return;
            pnlTotalClaim.Visibility = Visibility.Visible;
            if (Vm.SelectedItem.discount_type_on == DiscountCouponType.Note)
            {
                pnlDiscountDetails.Visibility = Visibility.Collapsed;
                pnlDiscountType.Visibility = Visibility.Collapsed;
                pnlLoyaltyProgram.Visibility = Visibility.Visible;
                pnlTotalClaim.Visibility = Visibility.Collapsed;
                // Note coupons hide the discount panels, show the loyalty panel and force the
                // coupon type to Department.
                Vm.SelectedItem.selDiscountCouponType = SelectItemType.Department;
            }
            else
            {
                pnlDiscountDetails.Visibility = Visibility.Visible;
                pnlDiscountType.Visibility = Visibility.Visible;
                pnlLoyaltyProgram.Visibility = Visibility.Collapsed;
                // Only new coupons are defaulted to Amount, so switching type on an existing
                // coupon keeps its stored coupon type.
                if (Vm.SelectedItem.dc_id == 0)
                {
                    Vm.SelectedItem.selDiscountCouponType = SelectItemType.Amount;
                }
            }
            // Editors are first put back to their plain-amount defaults, with two decimals and no
            // practical upper limit, so leaving Percent undoes its settings.
            txtMaxPercentDiscount.Visibility = Visibility.Collapsed;
            rowMaxPercentDiscount.Height = new GridLength(0);
            txtDiscount.Mask = "n2";
            txtDiscount.DisplayFormatString = "n2";
            txtDiscount.MaxValue = int.MaxValue;

            // Percent shows the maximum-discount row at height 28 and limits the discount editor
            // to 100 with a ##0.00 mask.
            if (Vm.SelectedItem.discount_type_on == DiscountCouponType.Percent)
            {
                txtMaxPercentDiscount.Visibility = Visibility.Visible;
                rowMaxPercentDiscount.Height = new GridLength(28);
                txtDiscount.Mask = "##0.00";
                txtDiscount.DisplayFormatString = "##0.00";
                txtDiscount.MaxValue = 100;
            }
        }

        private void cmbCoupon_can_be_used_ProcessNewValue(DependencyObject sender, DevExpress.Xpf.Editors.ProcessNewValueEventArgs e)
        {
            // The sender is cast without a check, so this handler expects to be attached only to
            // ComboBoxEdit controls.
            DevExpress.Xpf.Editors.ComboBoxEdit comboBox = sender as DevExpress.Xpf.Editors.ComboBoxEdit;

            // Typed text that matches no existing description is added as a new choice only when
            // it parses as an integer, with that integer as its id. Example: typing 5 adds an
            // entry with id 5 and text "5".
            if (Vm.ValidTimes.Where(s => s.pd_description == e.DisplayText).Count() == 0)
            {
                if (int.TryParse(e.DisplayText, out int id))
                {
                    Vm.ValidTimes.Add(new ChoiceList { pd_id = e.DisplayText.ToInt(), pd_description = e.DisplayText });
                }
            }
            if (string.IsNullOrEmpty(e.DisplayText)) return;
            // A numeric entry that now exists in the list becomes the combo's value as an integer,
            // while non-numeric text is neither added nor selected.
            if (Vm.ValidTimes.Where(s => s.pd_description == e.DisplayText).Count() > 0)
                if (int.TryParse(e.DisplayText, out int value))
                {
                    comboBox.EditValue = e.DisplayText.ToInt();
                }
        }

        private void cmbDiscount_type_on_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            if (!IsLoaded) return;
            if (Vm.SelectedItem == null) return;
            // Every optional control is collapsed and the selector row is zeroed first, so only
            // the branch matching the current coupon type shows anything.
            lblItem.Visibility = Visibility.Collapsed;
            cmbSelectItems.Visibility = Visibility.Collapsed;
            lblCurrency.Visibility = Visibility.Collapsed;
            txtOverAmt.Visibility = Visibility.Collapsed;
            rowSelectItem.Height = new GridLength(0);

            if (Vm.SelectedItem.selDiscountCouponType == SelectItemType.Department)
            {
                rowSelectItem.Height = new GridLength(28);
                lblItem.Visibility = Visibility.Visible;
                cmbSelectItems.Visibility = Visibility.Visible;
                lblItem.Content = Localize.CouponLocalization.coupon_english_department;
                // Departments come from the session while items are fetched from the inventory
                // service on each selection change. Both bind their Id as the value and the
                // current DiscountItemId list as the selection.
                cmbSelectItems.ItemsSource = Session.Instance.Departments;
                cmbSelectItems.DisplayMember = "dpt_name";
                cmbSelectItems.ValueMember = "Id";
                cmbSelectItems.EditValue = Vm.DiscountItemId;
                cmbSelectItems.UpdateLayout();
            }

            if (Vm.SelectedItem.selDiscountCouponType == SelectItemType.Item)
            {
                rowSelectItem.Height = new GridLength(28);
                lblItem.Visibility = Visibility.Visible;
                cmbSelectItems.Visibility = Visibility.Visible;
                lblItem.Content = Localize.CouponLocalization.coupon_english_item;
                cmbSelectItems.ItemsSource = ServiceFactory.Inventory.GetAllItems(false);
                cmbSelectItems.DisplayMember = "inv_name";
                cmbSelectItems.ValueMember = "Id";
                cmbSelectItems.EditValue = Vm.DiscountItemId;
                cmbSelectItems.UpdateLayout();
            }

            // The Percent coupon type shows the over-amount editor and its currency label instead
            // of an item selector.
            if (Vm.SelectedItem.selDiscountCouponType == SelectItemType.Percent)
            {
                lblCurrency.Visibility = Visibility.Visible;
                txtOverAmt.Visibility = Visibility.Visible;
            }
        }

        private void cmbLoyaltyType_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            if (!IsLoaded) return;
            if (Vm.SelectedItem == null)
                return;

            object loyaltyType = cmbLoyaltyType.SelectedItem;
            if (loyaltyType == null)
                return;

            // The amount label shows the description of the chosen loyalty type, or nothing if the
            // selection is not a ChoiceList.
            lblAmountType.Content = (cmbLoyaltyType.SelectedItem as ChoiceList)?.pd_description;

            txtAmount.MaxValue = int.MaxValue;
            txtLoyaltyPerAmoount.Visibility = Visibility.Collapsed;
            lblPer.Visibility = Visibility.Collapsed;
            lblLoyaltyCurrency.Visibility = Visibility.Collapsed;

            // For the Percent coupon type any positive amount is reset to 0 and the editor is
            // capped at 100.
            if (Vm.SelectedItem.selDiscountCouponType == SelectItemType.Percent)
            {
                if (txtAmount.Value > 0)
                    txtAmount.Value = 0;
                txtAmount.MaxValue = 100;
            }

            // The per-amount controls and the defaults below apply only to the Department coupon
            // type.
            if (Vm.SelectedItem.selDiscountCouponType != SelectItemType.Department)
                return;

            // For this branch currency, a missing discount defaults to 1 and a missing over-amount
            // to 100.
            if (Session.Instance.CurrentBranch.currency == "JP")
            {
                if (Vm.SelectedItem.total_discount <= 0)
                    Vm.SelectedItem.total_discount = 1;
                if (Vm.SelectedItem.discount_amount_on.GetValueOrDefault() <= 0)
                    Vm.SelectedItem.discount_amount_on = 100;
            }
            // A coupon without a loyalty sub id takes the first expense ledger's _msId, or 0 if
            // the ledger list is empty.
            if (Vm.SelectedItem.loyalty_program_sub_id.GetValueOrDefault() == 0)
                Vm.SelectedItem.loyalty_program_sub_id = Vm.ExpenseLedger.Select(s => s._msId).DefaultIfEmpty(0).FirstOrDefault();

            txtLoyaltyPerAmoount.Visibility = Visibility.Visible;
            lblPer.Visibility = Visibility.Visible;
            lblLoyaltyCurrency.Visibility = Visibility.Visible;
        }

        private void btnPrintPreview_ItemClick(object sender, DevExpress.Xpf.Bars.ItemClickEventArgs e)
        {
            DevExpress.XtraReports.UI.XtraReport oXtraReport = null;
            Stream stream;
            GC.Collect();

            oXtraReport = Utility.Instance.CreatePrintableReport();
            // The report layout is loaded from the stored report stream for the discount coupon
            // report id and then bound to the whole coupon collection, not just the selected
            // coupon.
            stream = Utility.Instance.GetReportStream((long)ReportIdItem.DiscountCoupon);
            oXtraReport.LoadLayout(stream);
            oXtraReport.DataSource = Vm.DiscountCouponColl;

            DxPreview preview = DxPreview.GetInstance();
            oXtraReport.CreateDocument();
            preview.PreviewControl.DocumentSource = oXtraReport;
            // The preview is topmost and shown modally, so the dialog waits until the preview is
            // closed.
            preview.Topmost = true;
            preview.ShowDialog();
        }

        private void btnChangeCode_Click(object sender, RoutedEventArgs e)
        {
            GenerateCode();
        }

        public void GenerateCode()
        {
            // The code is the first four characters of a GUID with the dashes removed and
            // uppercased, followed by the digits from Get8Digits. Example: "3F9A" and "4521" give
            // "3F9A4521".
            string txtRandom = Guid.NewGuid().ToString();
            txtRandom = txtRandom.Replace("-", string.Empty).ToUpper();
            // This writes to Vm.SelectedItem, so it needs a current coupon, which NewRecord
            // creates before calling it.
            Vm.SelectedItem.dc_name = txtRandom.Substring(0, 4) + Get8Digits();
        }

        public string Get8Digits()
        {
            var bytes = new byte[4];
            System.Security.Cryptography.RNGCryptoServiceProvider rng = new System.Security.Cryptography.RNGCryptoServiceProvider();
            rng.GetBytes(bytes);
            // Four random bytes are read as an unsigned integer and reduced modulo 100,000,000.
            // This gives a value from 0 to 99,999,999, formatted without leading zeros.
            uint random = BitConverter.ToUInt32(bytes, 0) % 100000000;
            return string.Format($"{random}");
        }

        private void btnDebugXML_Click(object sender, RoutedEventArgs e)
        {
            // This hands the full coupon collection, the same data the printed report is bound to,
            // to the utility's data-source output.
            Utility.Instance.OnPrintDataSource(Vm.DiscountCouponColl);
        }
    }
}
