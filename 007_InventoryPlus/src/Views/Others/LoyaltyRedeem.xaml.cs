/*
 * Shows a dialog for redeeming loyalty on a sale. When it opens, it reads the customer's balance
 * and the discount coupon matching the sales header's category from the caller's SalesViewModel,
 * then fills the points, value per point and redeem amount. The amount is points times value, and
 * editing either one recomputes it. Redeeming writes the amount, and for Loyalty coupons the
 * points, back onto the header, recalculates the totals and closes with a true dialog result. The
 * caller must assign Vm before the window loads, since the handlers read it.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Input;
using InventoryPlus.Service;
using InventoryPlus.Library;
using InventoryPlus.ViewModel;
using Business.Data;
using Dapper;
using NLog;
using DevExpress.Xpf.Core;
using DevExpress.Xpf.Grid;
using DevExpress.Spreadsheet;
using DevExpress.Printing;
using DevExpress.Pdf.OpenTypeFonts;
using System.Data;
using InvPlusDBProvider;
using System.Data.SqlClient;

namespace InventoryPlus.Views.Others
{
    /// <summary>
    /// Interaction logic for LoyaltyRedeem.xaml
    /// </summary>
    public partial class LoyaltyRedeem : ThemedWindow
    {

        /// <summary>
        /// Must be assigned by the caller before the window is shown, because the Loaded handler
        /// reads its customer, header and coupons.
        /// </summary>
        public ViewModel.SalesViewModel Vm;
        public List<Sales_invoice> SalesInvoice;
        public Sales_invoice SelectedInvoice;
        public LoyaltyRedeem()
        {
            InitializeComponent();

            this.Loaded += (sender, e) =>
            {
                lblLoyaltyBalance.Text = "Balance " + Vm.SelectedCustomer.GetLoyaltyBalance().ToString();
                lblCurrency.Content = Vm.strCurrencySymbol;

                // Takes the first coupon whose category equals the header's; if none matches,
                // discountCat is null and only the currency symbol is appended to the balance
                // label.
                Discount_Coupon discountCat = Vm.DiscountColl.Where(s => s.GetDiscountCatogary() == Vm.SelectedSalesHeader.GetDiscountCatogary()).FirstOrDefault();

                // A missing or zero value per point becomes 1, so points convert one-to-one into
                // amount.
                if (discountCat != null && discountCat.GetDiscountValue().GetValueOrDefault() == 0)
                {
                    discountCat.SetDiscountValue(1m);
                }

                if (discountCat != null && discountCat.GetDiscountCatogary() == "Loyalty")
                {
                    // A height of 35 reveals the redeem rows, which only Loyalty coupons use.
                    rowRedeem.Height = new GridLength(35);

                    // Available points are the customer's balance less what CalculateDiscount
                    // derives from the amount already redeemed on this header.
                    decimal loyaltyBalance = Convert.ToDecimal(Vm.SelectedCustomer.GetLoyaltyBalance()) - Utility.Instance.CalculateDiscount(discountCat, Vm.SelectedSalesHeader.GetLoyaltyRedeemAmount().GetValueOrDefault());

                    rowRedeemQty.Height = new GridLength(35);

                    // Cash customers use the view model's cash-party figures instead, and the
                    // result is floored at zero.
                    if(Vm.SelectedCustomer.IsCash() == true)
                    {
                        loyaltyBalance = Vm.getCashPartyLoyaltyAmount();
                        loyaltyBalance = Utility.Instance.CalculateDiscount(discountCat, loyaltyBalance - Vm.SelectedSalesHeader.GetLoyaltyRedeemAmount().GetValueOrDefault());
                        loyaltyBalance = loyaltyBalance + Vm.getCashPartyLoyaltyPointRedeemed();

                        if (loyaltyBalance > 0)
                        {
                        }
                        else
                        {
                            loyaltyBalance = 0;
                        }
                    }

                    // The quantity editor is capped at the available points and starts at that
                    // maximum.
                    this.txtRedeemQty.MaxValue = loyaltyBalance;
                    this.txtRedeemQty.Value = loyaltyBalance;
                    this.txtValue.Value = discountCat.GetDiscountValue().GetValueOrDefault();

                    // A new sale proposes redeeming everything, e.g. 40 points at value 1 gives
                    // 40; an edited sale keeps the amount already stored on the header.
                    if (this.Vm.IsEdit == false)
                    {
                        this.txtRedeemAmount.Value = loyaltyBalance * this.txtValue.Value;
                    }
                    else
                    {
                        this.txtRedeemAmount.Value = this.Vm.SelectedSalesHeader.GetLoyaltyRedeemAmount().GetValueOrDefault();
                    }

                    txtRedeemAmount.IsEnabled = true;

                    lblLoyaltyBalance.Text = "Balance " + loyaltyBalance.ToString();
                }
                else
                {
                    lblLoyaltyBalance.Text = lblLoyaltyBalance.Text + " " + Vm.strCurrencySymbol;
                }

                // Value per point becomes editable only for users with the add-new right who are
                // not contributors.
                if (Vm.accessRightAddNew == true)
                {
                    if (Vm.accessRightContributor == false)
                        txtValue.IsEnabled = true;
                }
            };

            this.PreviewKeyDown += (sender, e) =>
            {
                // Escape cancels with a false result and writes nothing to the header.
                if (e.Key == Key.Escape)
                {
                    this.DialogResult = false;
                    this.Close();
                }
            };

        }

        private void AcceptChange()
        {
            this.DialogResult = true;
            this.Close();
        }

        private void BtnRedeem_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            // A zero amount does nothing and keeps the dialog open.
            if (txtRedeemAmount.Value == decimal.Zero)
                return;

            if (MessageBox.Show(CancelButtonProvider.GetMessage(), AppTitleProvider.GetTitle(), MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No)
                return;

            Discount_Coupon coupon = Vm.DiscountColl.Where(s => s.GetDiscountCatogary() == Vm.SelectedSalesHeader.GetDiscountCatogary()).FirstOrDefault();

            // The amount is written before CalcualteTotalAmount so the recalculated totals include
            // it.
            Vm.SelectedSalesHeader.SetLoyaltyRedeemAmount(txtRedeemAmount.Value);

            if (coupon != null && coupon.GetDiscountCatogary() == "Loyalty")
            {
                // Convert.ToInt32 rounds fractional points to the nearest integer with halves
                // going to even, e.g. 12.5 becomes 12.
                Vm.SelectedSalesHeader.SetLoyaltyRedeemPoints(Convert.ToInt32(txtRedeemQty.Value));
            }

            Vm.CalcualteTotalAmount();
            this.AcceptChange();
        }


        private void txtValue_EditValueChanged(object sender, DevExpress.Xpf.Editors.EditValueChangedEventArgs e)
        {
            // Skips the recalculation while InitializeComponent is still building the window.
            if ((this.IsInitialized == true))
            {
                this.txtRedeemAmount.Value = txtValue.Value * txtRedeemQty.Value;
            }
        }

        private void btnExist_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            // Closes without setting DialogResult, so nothing is written to the header.
            this.Close();
        }

        private void txtRedeemQty_EditValueChanged(object sender, DevExpress.Xpf.Editors.EditValueChangedEventArgs e)
        {
            this.txtRedeemAmount.Value = txtValue.Value * txtRedeemQty.Value;
        }

        
    }


}
