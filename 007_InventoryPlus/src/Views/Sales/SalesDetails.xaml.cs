/*
 * Drives the sales entry window for a SalesViewModel held in DataContext, turning screen events
 * into view-model calls. When the window loads it sets up the controls from the current header,
 * access rights, coupon state, e-mail/SMS settings and business type, copies customer custom
 * fields onto a new header, and fills the work-order type list. After that, each handler forwards
 * one user action to the view model: switching between sale and return, discounts, price list,
 * brokerage, coupons, estimation or work-order import, notes and printing. Every handler reads the
 * view model through Vm, so DataContext must hold a SalesViewModel before the window loads.
 */
using DevExpress.Xpf.LayoutControl;
using InventoryPlus.GeneralSettings;
using InventoryPlus.Library;
using InventoryPlus.Views.CustomControl;
using Business.Data;
using static Business.Data.Constants;
using InventoryPlus.Views.Others;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Input;
using System.Windows.Controls;
using InventoryPlus.Service;
using InventoryPlus.ViewModel;
using DevExpress.Xpf.Core;
using DevExpress.Xpf.Editors;

namespace InventoryPlus.Views.Sales
{
    /// <summary>
    /// Interaction logic for SalesDetails.xaml
    /// </summary>
    public partial class SalesDetails : ThemedWindow
    {
        public SalesDetails()
        {
            InitializeComponent();
            this.Loaded += OnLoaded;
        }
        /// <summary>
        /// Runs once the window has loaded, so the XAML controls and the bound view model both
        /// exist; a missing bill date is set to the current time before any control reads it.
        /// </summary>
        private void OnLoaded(object sender, RoutedEventArgs e)
        {
            this.IsEnabled = true;
            if (Vm.SelectedSalesHeader.BillDate == null)
            {
                Vm.SelectedSalesHeader.BillDate = DateTime.Now;
            }
            this.KeyDown += SalesDetails_KeyDown;
            if (Vm.SalesType.Equals("Sales"))
            {
                rbtnSales.IsChecked = true;
            }
            if (Vm.SalesType.Equals("Sales Return"))
            {
                rbtnSalesReturn.IsChecked = true;
            }
            // Users who can add new bills but lack contributor rights keep the bill date
            // placeholder but cannot change price list, discounts, deductions or extra expenses.
            if (Vm.accessRightAddNew && !Vm.accessRightContributor)
            {
                txtBillDate.ShowNullText = true;
                txtLessOthers.IsEnabled = false;
                cmbPriceInformations.IsEnabled = false;
                txtFlatDiscount.IsEnabled = false;
                txtNetDiscountPer.IsEnabled = false;
                txtAddOtherExpense.IsEnabled = false;
            }
            if (Vm.SelectedPaymentType != null)
            {
                // On an existing bill the coupon entry is locked, although the Points branch below
                // can re-enable the button.
                if (Vm.IsEdit)
                {
                    txctCouponCode.IsEnabled = false;
                    BtnApplayCoupon.IsEnabled = false;
                }
                if (Vm.PaymentType == "Credit" || Vm.SelectedCustomer != null)
                {
                    txctCouponCode.Text = Vm.SelectedCustomer?.CouponCode;
                }
                if (Vm.SelectedSalesHeader.CouponCode.IsNotNullOrEmpty())
                {
                    var Discount = Vm.DiscountColl.Where(s => s.CouponCode == Vm.SelectedSalesHeader.CouponCode).FirstOrDefault();
                    // A stored coupon whose matching discount has Amount 101 turns the coupon
                    // button into a Points button; BtnApplayCoupon_Click checks that caption to
                    // open loyalty redemption instead of applying a code.
                    if (Discount != null && Discount.Amount == 101)
                    {
                        txctCouponCode.IsEnabled = false;
                        BtnApplayCoupon.IsEnabled = true;
                        BtnApplayCoupon.Content = "Points";
                    }
                    if (Vm.SelectedCustomer.HeadName == Security.SecurityToken.WalkInCustomerName)
                    {
                        if (Vm.SelectedCustomer.CouponCode.IsNullOrEmpty())
                            BtnApplayCoupon.IsEnabled = false;
                    }
                }

            }
            // Each checkbox is enabled only when its settings record exists; when neither exists
            // both are left as the XAML set them.
            if (InventoryPlus.Service.ServiceFactory.MasterData.GetEmailSettings(false).IsNotNull()
                || InventoryPlus.Service.ServiceFactory.MasterData.GetSMSSettings(false).IsNotNull())
            {
                if (InventoryPlus.Service.ServiceFactory.MasterData.GetEmailSettings(false).IsNotNull())
                {
                    chkSendEmail.IsEnabled = true;
                }
                if (InventoryPlus.Service.ServiceFactory.MasterData.GetSMSSettings(false).IsNotNull())
                {
                    chkSendSMS.IsEnabled = true;
                }
            }
            ShowMasterField();
            // Picks the extra layout by comparing the configured value with the business types; at
            // most one branch runs, and any other value adds nothing here.
            if (PropertySettings.Instance.QuantityDecimalPlaces == Bussinesstype.Jewellery)
            {
                gpSpecialField.Visibility = System.Windows.Visibility.Visible;
                var jew = new UCSalesDetailsJewellery();
                pnlSpecialField.Children.Add(jew);
            }
            else if (PropertySettings.Instance.QuantityDecimalPlaces == Bussinesstype.Restraunt)
            {
                layoutTableNo.IsEnabled = AccessControlService.Instance.IsGranted(AccessRights.TableManagement);
                layoutRefNo.Visibility = System.Windows.Visibility.Visible;
                layoutTableNo.Visibility = System.Windows.Visibility.Visible;
            }
            else if (PropertySettings.Instance.QuantityDecimalPlaces == Bussinesstype.Tailoring)
            {
                layoutTableNo.IsEnabled = AccessControlService.Instance.IsGranted(AccessRights.OrderManagement);
                layoutTableNo.Visibility = System.Windows.Visibility.Visible;
                layoutRefNo.Visibility = System.Windows.Visibility.Visible;
            }
            else if (PropertySettings.Instance.QuantityDecimalPlaces == Bussinesstype.Driving)
            {
                gpNote.IsEnabled = AccessControlService.Instance.IsGranted(AccessRights.Notes);
            }
            else if (PropertySettings.Instance.QuantityDecimalPlaces == Bussinesstype.Corporate)
            {
                gpNote.IsEnabled = AccessControlService.Instance.IsGranted(AccessRights.Notes);
            }
            WorkOrderConfig();
        }
        /// <summary>
        /// Builds the work-order type list: consumption first when enabled, then production when
        /// enabled, each labelled with the first label entry whose Visibility is 1 or 2
        /// respectively, or with the built-in access-right name when no such label exists.
        /// </summary>
        public void WorkOrderConfig()
        {
            List<string> mOrderType = new List<string>();
            string primaryWO = InventoryPlus.Service.ServiceFactory.MasterData.GetLabelInfo(false)
                .Where(s => s.Visibility == 1)
                .Select(s => s.ModuleName)
                .DefaultIfEmpty("").FirstOrDefault();
            string secondaryWO = InventoryPlus.Service.ServiceFactory.MasterData.GetLabelInfo(false)
                .Where(s => s.Visibility == 2)
                .Select(s => s.ModuleName)
                .DefaultIfEmpty("").FirstOrDefault();

            if (PropertySettings.Instance.EnableWOConsumption)
            {
                if (!string.IsNullOrEmpty(primaryWO))
                    mOrderType.Add(primaryWO);
                else
                    mOrderType.Add(AccessRights.AccessRight.WorkOrderConsumption());
            }
            if (PropertySettings.Instance.EnableWOProduction)
            {
                if (!string.IsNullOrEmpty(secondaryWO))
                    mOrderType.Add(secondaryWO);
                else
                    mOrderType.Add(AccessRights.AccessRight.WorkOrderProduction());
            }
            // The list order matters because WorkOrderSelect_Click sends the selected position to
            // ImportWorkOrder: with both types enabled, the second entry sends 2, but with only
            // production enabled its single entry sends 1.
            cmbWorkOrderSelect.ItemsSource = mOrderType;
            cmbWorkOrderSelect.SelectedIndex = 0;
        }
        /// <summary>
        /// Subscribed in OnLoaded; Escape closes the window without further checks.
        /// </summary>
        private void SalesDetails_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Escape)
            {
                this.Close();
            }
        }
        /// <summary>
        /// Plain cast of DataContext: a DataContext of another type throws InvalidCastException,
        /// and a null one leaves Vm null.
        /// </summary>
        public InventoryPlus.ViewModel.SalesViewModel Vm { get { return (InventoryPlus.ViewModel.SalesViewModel)this.DataContext; } set { this.DataContext = value; } }
        /// <summary>
        /// For a new bill with a non-walk-in customer, each sales header custom field whose
        /// friendly name also exists among customer fields is prefilled from the customer before
        /// the field controls are bound.
        /// </summary>
        private void ShowMasterField()
        {
            foreach (var itm in Vm.CustomfieldSalesHeaderColl)
            {
                if (!Vm.IsEdit)
                {
                    if (Vm.SelectedCustomer != null)
                    {
                        if (Vm.CustomfieldCustomerColl.Count(s => s.GetFriendlyColumnName() == itm.GetFriendlyColumnName()) > 0)
                        {
                            if (Vm.SelectedCustomer.HeadName != Security.SecurityToken.WalkInCustomerName)
                                Config_Custom_field(Vm.CustomfieldCustomerColl.Where(s => s.GetFriendlyColumnName() == itm.GetFriendlyColumnName()).FirstOrDefault().GetColumnNameFromFriendlyName());
                        }
                    }
                }
            }
            // Binds every sales header custom field to controls in lcPanelField using the "lbl_"
            // and "text_" name prefixes, whatever the prefill above did.
            Utility.Instance.BindFieldControls(lcPanelField, Vm.CustomfieldSalesHeaderColl, "lbl_", "text_", "");
        }
        /// <summary>
        /// Copies one customer custom field into the header, chosen by the column number from
        /// GetColumnNameFromFriendlyName; only an empty header value is filled, so typed values
        /// survive, and numbers outside 1, 4, 7, 8 and 9 change nothing.
        /// </summary>
        private void Config_Custom_field(long custField)
        {
            long fieldname = custField;
            long expDate = 1; // Expiry Date
            if (fieldname == expDate) //CustomField1
            {
                if (Vm.SelectedSalesHeader.CustomField1.IsNullOrEmpty())
                    Vm.SelectedSalesHeader.CustomField1 = Vm.SelectedCustomer.CustomField1;
            }
            if (fieldname.Equals(4)) //CustomField5
            {
                if (Vm.SelectedSalesHeader.CustomField5.IsNullOrEmpty())
                    Vm.SelectedSalesHeader.CustomField5 = Vm.SelectedCustomer.CustomField5;
            }
            if (fieldname.Equals(7)) //CustomField8
            {
                if (Vm.SelectedSalesHeader.CustomField8.IsNullOrEmpty())
                    Vm.SelectedSalesHeader.CustomField8 = Vm.SelectedCustomer.CustomField8;
            }
            if (fieldname.Equals(8)) //CustomField9
            {
                if (Vm.SelectedSalesHeader.CustomField9.IsNullOrEmpty())
                    Vm.SelectedSalesHeader.CustomField9 = Vm.SelectedCustomer.CustomField9;
            }
            if (fieldname.Equals(9)) //CustomField10
            {
                if (Vm.SelectedSalesHeader.CustomField10.IsNullOrEmpty())
                    Vm.SelectedSalesHeader.CustomField10 = Vm.SelectedCustomer.CustomField10;
            }
        }
        /// <summary>
        /// Shared by both radio buttons, which are told apart by their Content text; leaving Sales
        /// for Sales Return with invoice lines already entered needs confirmation, and No returns
        /// before the type changes.
        /// </summary>
        private void rbtnSales_Checked(object sender, RoutedEventArgs e)
        {
            RadioButton rdb = sender as RadioButton;
            if (rdb.Content.ToString().Equals("Sales Return"))
            {
                if (Vm.SalesType.Equals("Sales") && Vm.SalesInvoice.Count > 0 && System.Windows.MessageBox.Show(UserMessages.OPERATION_CANCEL, UserMessages.InfoMessage, MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No)
                    return;

                Vm.SalesType = "Sales Return";
            }
            if (rdb.Content.ToString().Equals("Sales"))
            {
                // Going back to Sales with lines entered: on an edited bill a Yes sets the type
                // and calls ConvertSalesToSalesReturn, returning without Refresh; otherwise a
                // second confirmation decides whether the switch happens.
                if (Vm.SalesType.Equals("Sales Return") && Vm.SalesInvoice.Count > 0)
                {
                    if (Vm.IsEdit && System.Windows.MessageBox.Show("Do you wish to cancel the Current Sale and Start Sales Return?", UserMessages.InfoMessage, MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.No) == MessageBoxResult.Yes)
                    {
                        Vm.SalesType = "Sales";
                        Vm.ConvertSalesToSalesReturn();
                        return;
                    }
                    if (System.Windows.MessageBox.Show(UserMessages.OPERATION_CANCEL, UserMessages.InfoMessage, MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No)
                    {
                        return;
                    }
                }
                Vm.SalesType = "Sales";
            }
            // Reached after any switch that was not cancelled, and also when the button was
            // checked again without a change.
            Vm.Refresh();
        }
        private void OtherExpense_ValueChanged(object sender, RoutedEventArgs e)
        {
            Vm.CalcualteTotalAmount();
        }
        /// <summary>
        /// Edits DispatchThrough in a note dialog; on Driving and Corporate setups the dialog is
        /// enabled only with the Notes right.
        /// </summary>
        private void btnExpand_Click(object sender, RoutedEventArgs e)
        {
            UiHelper.BeginBusyCheck();
            var dlg = new EditNoteDlg();
            if (PropertySettings.Instance.QuantityDecimalPlaces == Bussinesstype.Driving ||
                PropertySettings.Instance.QuantityDecimalPlaces == Bussinesstype.Corporate)
            {
                dlg.IsEnabled = AccessControlService.Instance.IsGranted(AccessRights.Notes);
            }
            dlg.tbBindingSource.Text = Vm.SelectedSalesHeader.DispatchThrough;
            dlg.Module = Constants.ModuleTypes.Sales;
            dlg.ShowDialog();
            // Only non-empty text is written back, so clearing the dialog text keeps the earlier
            // value.
            if (!string.IsNullOrEmpty(dlg.tbBindingSource.Text))
                Vm.SelectedSalesHeader.DispatchThrough = dlg.tbBindingSource.Text;
        }
        private void btnPrint_Click(object sender, RoutedEventArgs e)
        {
            // Acts only when the button caption is "RePrint": it updates the print copy count,
            // then shows the print message.
            if ((sender as Button).Content.ToString() == "RePrint")
            {
                Vm.UpdatePrintCopies();
                MessageBox.Show(UserMessages.PRINT_CANCEL, UserMessages.InfoMessage, MessageBoxButton.OK,
                    MessageBoxImage.Information);
            }
        }

        /// <summary>
        /// Enter applies the flat discount exactly as btnFlatDiscount_Click does.
        /// </summary>
        private void txtFlatDiscount_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key != Key.Enter) return;
            var discMsg = txtFlatDiscount.Value != 0 ? txtFlatDiscount.Value : 0;
            Vm.ApplyNetDiscountAmount(discMsg);
        }
        #region Events
        private void btnFlatDiscount_Click(object sender, RoutedEventArgs e)
        {
            var discMsg = txtFlatDiscount.Value != 0 ? txtFlatDiscount.Value : 0;
            Vm.ApplyNetDiscountAmount(discMsg);
        }
        private void btnNetDiscountPer_Click(object sender, RoutedEventArgs e)
        {
            Vm.ApplyNetDiscountPer(txtNetDiscountPer.Value);
        }
        /// <summary>
        /// For a new sale the bill date, with its time part dropped, becomes
        /// Utility.Instance.LoginDate; returns and edited bills leave it unchanged.
        /// </summary>
        private void txtBillDate_EditValueChanged(object sender, EditValueChangedEventArgs e)
        {
            if (!Vm.IsEdit && Vm.SalesType.Equals("Sales"))
            {
                Utility.Instance.LoginDate = txtBillDate.DateTime.Date;
            }
        }
        /// <summary>
        /// Skips the first assignment from null, a cleared value and a re-selection of the same id
        /// (old 2, new 2); otherwise the new id is stored as a long and prices are reloaded.
        /// </summary>
        private void cmbPriceInformations_EditValueChanged(object sender, EditValueChangedEventArgs e)
        {
            if (e.OldValue == null || e.NewValue == null || e.OldValue.ToString() == e.NewValue.ToString())
                return;
            Vm.SelectedSalesHeader.PriceInformationID = Convert.ToInt64(e.NewValue);
            Vm.refreshPrice();
        }
        #endregion
        /// <summary>
        /// The note control is created the first time tab index 1 opens; the empty-children check
        /// keeps later visits from creating a new one.
        /// </summary>
        private void ShowNote(object sender, DevExpress.Xpf.Core.ValueChangedEventArgs<System.Windows.FrameworkElement> e)
        {
            if (lgTabs.SelectedTabIndex == 1)
            {
                if (plnNote.Children.Count == 0)
                {
                    UiHelper.BeginBusyCheck();
                    var note = new SalesNoteUC();
                    plnNote.Children.Clear();
                    plnNote.Children.Add(note);
                }
            }
        }
        private void cmbBrokerage_EditValueChanged(object sender, EditValueChangedEventArgs e)
        {
            // Ignores changes raised while the window is still binding, before it has loaded.
            if (!this.IsLoaded) return;

            txtBrokerage_Amt.IsEnabled = false;

            // A null BrokerageID counts as 0 and passes this test, so only negative ids reach the
            // else branch and clear the amount.
            if (Vm.SelectedSalesHeader.BrokerageID.GetValueOrDefault(0) >= 0)
            {
                // Finds the selected broker's model number (0 if the broker is missing or has
                // none), then the description of the brokerage type with that Id, or "" if none
                // matches; the description is shown in the amount box.
                var brokerageType = Vm.BrokerageType.Where(s =>
                                    Vm.BrokerColl
                                           .Where(bc => bc.BrokerageID == Vm.SelectedSalesHeader.BrokerageID.GetValueOrDefault(0))
                                           .Select(bcs => bcs.BrokerageModelNo.GetValueOrDefault(0))
                                           .DefaultIfEmpty(0).FirstOrDefault() == s.Id)
                                           .Select(s => s.Description).DefaultIfEmpty("").FirstOrDefault();

                txtBrokerage_Amt.Text = brokerageType;
                txtBrokerage_Amt.IsEnabled = true;
            }
            else
                Vm.SelectedSalesHeader.BrokerageAmount = null;
        }
        /// <summary>
        /// Rebuilds the report layout whenever the bill template changes; as an async void handler,
        /// its exceptions are not returned to the caller.
        /// </summary>
        private async void cmbBillTemplate_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            await Vm.BuildReportLayoutAsyc(true);
        }

        /// <summary>
        /// Coupons never apply to returns; a Points caption opens loyalty redemption as a modal
        /// child sharing this view model.
        /// </summary>
        private void BtnApplayCoupon_Click(object sender, RoutedEventArgs e)
        {
            string errorDescription;
            if (Vm.SalesType == "Sales Return")
                return;
            if (BtnApplayCoupon.Content.ToString() == "Points")
            {
                var redeemLoyalty = new Views.Others.LoyaltyRedeem() { Vm = this.Vm };
                redeemLoyalty.Owner = this;
                redeemLoyalty.ShowDialog();
                return;
            }

            // A non-empty code is applied and its result reported, with ApplayCoupon's error text
            // added on failure; an empty box clears any applied coupon instead.
            if (txctCouponCode.Text != null && txctCouponCode.Text.Length > 0)
            {
                if (Vm.ApplayCoupon(txctCouponCode.Text, out errorDescription))
                {
                    MessageBox.Show(UserMessages.COUPON_APPLIED, UserMessages.InfoMessage, MessageBoxButton.OK,
                        MessageBoxImage.Information);
                    return;
                }

                MessageBox.Show(UserMessages.COUPON_NOT_APPLIED + Environment.NewLine + "Model " + errorDescription, UserMessages.InfoMessage, MessageBoxButton.OK,
                    MessageBoxImage.Information);
                return;
            }
            Vm.ClearCoupon();
        }
        /// <summary>
        /// Returns when both the estimation code and the table are empty.
        /// </summary>
        private void txtEstimationCode_Click(object sender, RoutedEventArgs e)
        {
            if (txtEstimationCode.Text.IsNullOrEmpty() && cmbTableNumber.Text.IsNullOrEmpty())
                return;
            // When the table field is visible and a table is chosen, the reference number found
            // for that table replaces the typed estimation code.
            if (layoutTableNo.Visibility == System.Windows.Visibility.Visible)
            {
                if (cmbTableNumber.Text.IsNotNullOrEmpty())
                    txtEstimationCode.Text = Vm.GetEstimationRefNoFromLocation(cmbTableNumber.SelectedItem.ToString());
            }
            if (txtEstimationCode.Text.IsNullOrEmpty())
                return;
            var dlg = Vm.ImportEstimation(txtEstimationCode.Text);
            // The success message appears only when the import returns at least one entry; an
            // empty or null result shows nothing.
            if (dlg != null && dlg.Count > 0)
            {
                MessageBox.Show(UserMessages.IMPORT_SUCCESS, UserMessages.InfoMessage,
                    MessageBoxButton.OK, MessageBoxImage.Information);
            }
        }
        /// <summary>
        /// Needs a work order number; the busy indicator starts before the import runs.
        /// </summary>
        private void WorkOrderSelect_Click(object sender, RoutedEventArgs e)
        {
            if (txtWorkorderNo.Text.IsNullOrEmpty())
                return;
            UiHelper.BeginBusyCheck();
            // The work order type passed is the position of the selected entry, counted from 1.
            if (Vm.ImportWorkOrder(txtWorkorderNo.Text, cmbWorkOrderSelect.SelectedIndex + 1))
            {
                MessageBox.Show(UserMessages.IMPORT_SUCCESS, UserMessages.InfoMessage, MessageBoxButton.OK,
                    MessageBoxImage.Information);
            }
        }
    }
}
