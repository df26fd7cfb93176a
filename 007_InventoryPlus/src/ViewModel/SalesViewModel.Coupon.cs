using Business.Data;
using DevExpress.Mvvm;

using DevExpress.XtraPrinting.Native;
using InventoryPlus.Service;


using NLog;
using System;


using System.ComponentModel;
using System.Data;
using System.Linq;
using System.Windows.Threading;

namespace InventoryPlus.ViewModel
{
    public partial class SalesViewModel : BindableBase ,IDisposable
    {
        /// <summary>
        /// Returns false with a user message on the first failed check, and true once the discount
        /// is spread over the lines and totals recalculated. The header's coupon code is written
        /// only on success.
        /// </summary>
        public bool ApplayCoupon(String coupon, out String message)
        {
            string existingCoupon = SelectedSalesHeader.CouponsCode;
            if (!String.IsNullOrEmpty(existingCoupon) && (this.IsCustomerSelected == false || !String.Equals(SelectedCustomer.NameE, existingCoupon, StringComparison.CurrentCultureIgnoreCase)))
            {
                message = Messages.InvalideDiscountcoupon;
                return false;
            }

            Discount_Coupon DC = DiscountColl.Where(a => a.CouponCode == coupon).FirstOrDefault();
            if (DC == null)
            {
                message = Messages.NoSuchCouponCode;
                return false;
            }

            // Coupons not marked ByOther apply only to a new sale. Any invoice line with a
            // positive amount rejects them.
            if (!DC.ByOther)
            {
                decimal tempTotalAmount = this.SalesInvoice.Sum(a => a.Amount);
                if (tempTotalAmount > 0)
                {
                    message = Messages.OnlyNewSaleCoupon;
                    return false;
                }
            }

            // Start and end dates are compared by calendar day only, so the coupon is valid on
            // both boundary days.
            if (DC.StartDate != null)
            {
                DateTime sDate = DC.StartDate.Value;
                if (sDate.Date > DateTime.Now.Date)
                {
                    message = Messages.NoSuchCouponCode;
                    return false;
                }

            }

            if (DC.EndDate != null)
            {
                DateTime eDate = DC.EndDate.Value;
                if (eDate.Date < DateTime.Now.Date)
                {
                    message = Messages.NoSuchCouponCode;
                    return false;
                }

            }

            // A MaxUsage of -1 means no overall limit. Otherwise the coupon is refused once
            // UsageCount reaches it.
            if (DC.MaxUsage != -1 && DC.UsageCount >= DC.MaxUsage)
            {

                message = Messages.LimitExceed + DC.UsageCount;
                return false;

            }

            // The per-customer limit is checked only for pay-now sales and skipped when
            // MaxUsageByCustomer is -1. It counts earlier invoices for this customer with the same
            // coupon code.
            if (PaymentType == DefaultService.PayNow() && DC.MaxUsageByCustomer != -1)
            {
                // Single quotes in the code are doubled so the value stays a single SQL string
                // literal.
                long prev_sale = RepositoryServiceRouter.Instance.RecordCount("where  couponsCode = '" + (coupon ?? string.Empty).Replace("'", "''") + "' and  Customer=" + SelectedCustomer.Id);
                if (prev_sale >= DC.MaxUsageByCustomer)
                {

                    message = string.Format(Messages.CustomerNotAchivedCouponLimit, DC.UsageCount, prev_sale);
                    return false;

                }

            }

            if (DC.DiscountType == DiscountType.Percentage)
            {
                decimal discountPercent = DC.DiscountValue;
                // A null MaxDiscount becomes 0. Then the total check below never passes and the
                // coupon is rejected.
                decimal leftamt = DC.MaxDiscount ?? 0m;

                if (DC.DiscountOn == DiscountOn.AllItems || DC.DiscountOn == DiscountOn.MinimumPurchase)
                {
                    if (DC.DiscountOn == DiscountOn.MinimumPurchase && SubTotal < (DC.MinPurchase ?? 0m))
                    {
                        message = Messages.MinimumPurchaseAmount + DC.MinPurchase;
                        return false;
                    }

                    bool applied = false;
                    decimal totalDiscount = 0m;
                    // This first pass only sums the would-be discount so it can be compared with
                    // MaxDiscount before any line is changed.
                    foreach (var details_summary in allLedgers.OrderByDescending(a => a.UnitPrice))
                    {
                        decimal temp = details_summary.UnitPrice * discountPercent / 100;
                        if (temp > 0)
                        {
                            totalDiscount = totalDiscount + temp;
                        }
                    }

                    // Lines are discounted only when the summed discount is below MaxDiscount.
                    // Example: 10% on unit prices 50 and 30 with MaxDiscount 20 gives 5 + 3 = 8,
                    // which is below 20. Both lines are then discounted and 12 remains.
                    if (totalDiscount < (DC.MaxDiscount ?? 0m))
                    {
                        // Lines go from highest to lowest unit price. A line whose discount is not
                        // strictly below the remaining allowance is skipped, and cheaper lines may
                        // still fit.
                        foreach (var details_summary in allLedgers.OrderByDescending(a => a.UnitPrice))
                        {
                            decimal temp = details_summary.UnitPrice * discountPercent / 100;
                            if (temp > 0 && temp < leftamt)
                            {
                                // The percentage discount replaces the line's Discount. Unlike the
                                // fixed-amount path, ItemDiscount is not added to it.
                                details_summary.Discount = temp;
                                leftamt = leftamt - temp;
                                CalculateItemAmount(details_summary);
                                applied = true;
                            }
                        }
                    }

                    // The coupon is refused if no line received a discount.
                    if (!applied)
                    {
                        message = string.Format(Messages.CouponAmountLeft, totalDiscount, DC.MaxDiscount ?? 0m);
                        return false;
                    }
                }

                // Coupon items are stored against the coupon's Id, not its code text.
                if (DC.DiscountOn == DiscountOn.Category || DC.DiscountOn == DiscountOn.Items)
                {
                    var discount_items = RepositoryServiceRouter.Instance.GetDiscount_Items(" WHERE CouponsCode = " + DC.Id).ToList();
                    if (discount_items != null && discount_items.Count() > 0)
                    {
                        var itmColl = discount_items.Select(a => a.ItemId).ToList();
                        if (DC.DiscountOn == DiscountOn.Category)
                        {
                            // For category coupons the stored ItemIds hold category ids, so they
                            // are replaced by the ids of all items in those categories.
                            itmColl = ServiceFactory.Inventory.GetAllItems(false).Where(a => itmColl.Contains(a.CategoryId)).Select(a => a.Id).ToList();
                        }

                        bool applied = false;
                        decimal totalDiscount = 0m;
                        foreach (var details_summary in allLedgers.OrderByDescending(a => a.UnitPrice).Where(a => itmColl.Contains(a.Item.Id)))
                        {
                            decimal temp = details_summary.UnitPrice * discountPercent / 100;
                            if (temp > 0)
                            {
                                totalDiscount = totalDiscount + temp;
                            }
                        }

                        if (totalDiscount < (DC.MaxDiscount ?? 0m))
                        {
                            foreach (var details_summary in allLedgers.OrderByDescending(a => a.UnitPrice).Where(a => itmColl.Contains(a.Item.Id)))
                            {
                                decimal temp = details_summary.UnitPrice * discountPercent / 100;
                                if (temp > 0 && temp < leftamt)
                                {
                                    details_summary.Discount = temp;
                                    leftamt = leftamt - temp;
                                    CalculateItemAmount(details_summary);
                                    applied = true;
                                }
                            }
                        }

                        if (!applied)
                        {
                            // A positive sum means the coupon items are on the invoice but the cap
                            // blocked them. Zero means none of them are on the invoice.
                            if (totalDiscount > 0)
                            {
                                message = string.Format(Messages.CouponAmountLeft, totalDiscount, DC.MaxDiscount ?? 0m);
                            }
                            else
                            {
                                message = Messages.CouponItemsNotInInvoice;
                            }
                            return false;
                        }
                    }
                    else
                    {
                        message = Messages.NoNextItemsDefined;
                        return false;
                    }
                }
            }
            else
            {
                decimal couponAmount = DC.DiscountValue;
                // A fixed coupon larger than the invoice subtotal is refused outright.
                if (couponAmount > SubTotal)
                {
                    message = string.Format(Messages.CouponAmountMoreThanTotal, couponAmount, SubTotal);
                    return false;
                }

                if (DC.DiscountOn == DiscountOn.AllItems || DC.DiscountOn == DiscountOn.MinimumPurchase)
                {
                    if (DC.DiscountOn == DiscountOn.MinimumPurchase && SubTotal < (DC.MinPurchase ?? 0m))
                    {
                        message = Messages.MinimumPurchaseAmount + DC.MinPurchase;
                        return false;
                    }

                    // The fixed amount is used up from the most expensive line down. Example: a
                    // coupon of 40 over line amounts 30 and 25 takes 30 from the first line and
                    // leaves 10. The second line then gets 10 and the remainder goes to -15, so
                    // the loop stops.
                    foreach (var details_summary in allLedgers.OrderByDescending(a => a.UnitPrice))
                    {
                        if (couponAmount > 0)
                        {
                            if (couponAmount < details_summary.Amount)
                            {
                                // The coupon share is added on top of the line's own ItemDiscount
                                // and rounded to 4 decimals.
                                details_summary.Discount = Math.Round(couponAmount + details_summary.ItemDiscount, 4);
                                // The full line amount is subtracted even when only part of the
                                // coupon was used. The remainder goes to zero or below, which ends
                                // the distribution.
                                couponAmount = couponAmount - details_summary.Amount;
                            }
                            else
                            {
                                details_summary.Discount = Math.Round(details_summary.Amount + details_summary.ItemDiscount, 4);
                                couponAmount = couponAmount - details_summary.Amount;
                            }
                            CalculateItemAmount(details_summary);
                        }
                    }
                }

                if (DC.DiscountOn == DiscountOn.Category || DC.DiscountOn == DiscountOn.Items)
                {
                    var discount_items = RepositoryServiceRouter.Instance.GetDiscount_Items(" WHERE CouponsCode = " + DC.Id).ToList();
                    if (discount_items != null && discount_items.Count() > 0)
                    {
                        var itmColl = discount_items.Select(a => a.ItemId).ToList();
                        if (DC.DiscountOn == DiscountOn.Category)
                        {
                            itmColl = ServiceFactory.Inventory.GetAllItems(false).Where(a => itmColl.Contains(a.CategoryId)).Select(a => a.Id).ToList();
                        }

                        bool applied = false;
                        // Only invoice lines whose item is in the coupon's item set take part, in
                        // descending unit price order.
                        foreach (var details_summary in allLedgers.OrderByDescending(a => a.UnitPrice).Where(a => itmColl.Contains(a.Item.Id)))
                        {
                            if (couponAmount > 0)
                            {
                                if (couponAmount < details_summary.Amount)
                                {
                                    details_summary.Discount = Math.Round(couponAmount + details_summary.ItemDiscount, 4);
                                    couponAmount = couponAmount - details_summary.Amount;
                                }
                                else
                                {
                                    details_summary.Discount = Math.Round(details_summary.Amount + details_summary.ItemDiscount, 4);
                                    couponAmount = couponAmount - details_summary.Amount;
                                }
                                CalculateItemAmount(details_summary);
                                applied = true;
                            }
                        }

                        // If no matching line was on the invoice, the coupon is refused. Lines are
                        // only changed when applied is set, so no line has been altered at this
                        // point.
                        if (!applied)
                        {
                            message = Messages.CouponItemsNotInInvoice;
                            return false;
                        }
                    }
                    else
                    {
                        message = Messages.NoNextItemsDefined;
                        return false;
                    }
                }
            }

            // Header totals are recalculated only after all line discounts are set.
            CalcualteTotalAmount();
            SelectedSalesHeader.CouponsCode = coupon;
            message = "";
            return true;
        }

        /// <summary>
        /// Resets every line's Discount to zero, including discounts not set by a coupon. It then
        /// recalculates line and invoice totals and empties the stored coupon code.
        /// </summary>
        public void ClearCoupon()
        {
            foreach (var item in allLedgers)
            {
                item.Discount = 0m;
                CalculateItemAmount(item);
            }
            CalcualteTotalAmount();
            SelectedSalesHeader.CouponsCode = "";
        }


    }
}
