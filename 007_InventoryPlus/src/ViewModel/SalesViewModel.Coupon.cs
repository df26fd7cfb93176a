/*
 * Checks a coupon code against the current sale and spreads its discount over the sale's ledger
 * lines, and can remove coupon discounts again. ApplayCoupon runs its checks in a fixed order: any
 * coupon already on the header, lookup in DiscountColl, the new-sale rule, the date window, then
 * overall and per-customer usage limits. It then writes per-line Discount values for a percentage
 * or a fixed-amount coupon, covering all items, a minimum purchase, listed items or categories.
 * Each changed line is recomputed with CalculateItemAmount, then CalcualteTotalAmount refreshes
 * totals and the code is stored on SelectedSalesHeader. Every failure returns false with a
 * Messages text before any line is changed.
 */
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
        /// Returns true with an empty message when the coupon was applied, or false with a message
        /// to show. Because every refusal happens before a line is touched, a false result leaves
        /// the invoice's lines as they were.
        /// </summary>
        public bool ApplayCoupon(String coupon, out String message)
        {
            string existingCoupon = SelectedSalesHeader.CouponsCode;
            // A header that already carries a code lets the method go on only when a customer is
            // selected whose NameE equals that code, ignoring case under the current culture. An
            // empty code skips this check, which is why ClearCoupon blanks it.
            if (!String.IsNullOrEmpty(existingCoupon) && (this.IsCustomerSelected == false || !String.Equals(SelectedCustomer.NameE, existingCoupon, StringComparison.CurrentCultureIgnoreCase)))
            {
                message = Messages.InvalideDiscountcoupon;
                return false;
            }

            // Matching uses ==, so the code must equal CouponCode exactly, including case; the
            // first match wins if several share a code.
            Discount_Coupon discountCoupon = DiscountColl.Where(a => a.CouponCode == coupon).FirstOrDefault();
            if (discountCoupon == null)
            {
                message = Messages.NoSuchCouponCode;
                return false;
            }

            // A coupon without ByOther is refused once the sales invoice lines already sum to a
            // positive amount.
            if (!discountCoupon.ByOther)
            {
                decimal invoiceAmount = this.SalesInvoice.Sum(a => a.Amount);
                if (invoiceAmount > 0)
                {
                    message = Messages.OnlyNewSaleCoupon;
                    return false;
                }
            }

            // Dates are compared by calendar day only, so a coupon starting today or ending today
            // is still valid. Out-of-window coupons get the same message as unknown codes.
            if (discountCoupon.StartDate != null)
            {
                DateTime sDate = discountCoupon.StartDate.Value;
                if (sDate.Date > DateTime.Now.Date)
                {
                    message = Messages.NoSuchCouponCode;
                    return false;
                }

            }

            if (discountCoupon.EndDate != null)
            {
                DateTime eDate = discountCoupon.EndDate.Value;
                if (eDate.Date < DateTime.Now.Date)
                {
                    message = Messages.NoSuchCouponCode;
                    return false;
                }

            }

            // -1 means no overall limit. For example, MaxUsage 5 with UsageCount 5 is refused and
            // the count is appended to the message.
            if (discountCoupon.MaxUsage != -1 && discountCoupon.UsageCount >= discountCoupon.MaxUsage)
            {

                message = Messages.LimitExceed + discountCoupon.UsageCount;
                return false;

            }

            // The per-customer limit, with -1 as unlimited, is checked only when PaymentType
            // equals DefaultService.PayNow().
            if (PaymentType == DefaultService.PayNow() && discountCoupon.MaxUsageByCustomer != -1)
            {
                // Single quotes in the code are doubled and a null code becomes empty before it is
                // placed in the filter text that counts this customer's earlier uses.
                long customerUses = RepositoryServiceRouter.Instance.RecordCount("where  couponsCode = '" + (coupon ?? string.Empty).Replace("'", "''") + "' and  Customer=" + SelectedCustomer.Id);
                if (customerUses >= discountCoupon.MaxUsageByCustomer)
                {

                    // The message is formatted with the coupon's overall UsageCount and this
                    // customer's count.
                    message = string.Format(Messages.CustomerNotAchivedCouponLimit, discountCoupon.UsageCount, customerUses);
                    return false;

                }

            }

            if (discountCoupon.DiscountType == DiscountType.Percentage)
            {
                decimal discountPercent = discountCoupon.DiscountValue;
                // MaxDiscount caps the sum of line discounts. A null cap counts as 0, which lets
                // no line through the strict checks below.
                decimal remainingDiscount = discountCoupon.MaxDiscount ?? 0m;

                if (discountCoupon.DiscountOn == DiscountOn.AllItems || discountCoupon.DiscountOn == DiscountOn.MinimumPurchase)
                {
                    // A null MinPurchase counts as 0, so only a SubTotal below zero would fail
                    // this check.
                    if (discountCoupon.DiscountOn == DiscountOn.MinimumPurchase && SubTotal < (discountCoupon.MinPurchase ?? 0m))
                    {
                        message = Messages.MinimumPurchaseAmount + discountCoupon.MinPurchase;
                        return false;
                    }

                    bool applied = false;
                    decimal totalDiscount = 0m;
                    // First pass only sums what the percentage would give, using UnitPrice per
                    // line. For example, at 10% unit prices 200 and 100 give 20 + 10 = 30.
                    foreach (var line in allLedgers.OrderByDescending(a => a.UnitPrice))
                    {
                        decimal lineDiscount = line.UnitPrice * discountPercent / 100;
                        if (lineDiscount > 0)
                        {
                            totalDiscount = totalDiscount + lineDiscount;
                        }
                    }

                    // The coupon is applied only when the full sum stays strictly under the cap.
                    // With a cap of 30 in the example above it is refused outright rather than
                    // partly applied.
                    if (totalDiscount < (discountCoupon.MaxDiscount ?? 0m))
                    {
                        // Second pass applies the discounts, highest unit price first, and
                        // replaces each line's Discount. Because this pass runs only when the
                        // whole sum is under the cap, each positive line discount fits under what
                        // remains. With cap 50: 20 leaves 30, then 10 leaves 20.
                        foreach (var line in allLedgers.OrderByDescending(a => a.UnitPrice))
                        {
                            decimal lineDiscount = line.UnitPrice * discountPercent / 100;
                            if (lineDiscount > 0 && lineDiscount < remainingDiscount)
                            {
                                line.Discount = lineDiscount;
                                remainingDiscount = remainingDiscount - lineDiscount;
                                CalculateItemAmount(line);
                                applied = true;
                            }
                        }
                    }

                    // Nothing applied means either the sum reached the cap or no line had a
                    // positive discount; the message reports the sum and the cap.
                    if (!applied)
                    {
                        message = string.Format(Messages.CouponAmountLeft, totalDiscount, discountCoupon.MaxDiscount ?? 0m);
                        return false;
                    }
                }

                if (discountCoupon.DiscountOn == DiscountOn.Category || discountCoupon.DiscountOn == DiscountOn.Items)
                {
                    // The coupon's Id, not its code text, selects the rows listing the items or
                    // categories it covers.
                    var discount_items = RepositoryServiceRouter.Instance.GetDiscount_Items(" WHERE CouponsCode = " + discountCoupon.Id).ToList();
                    if (discount_items != null && discount_items.Count() > 0)
                    {
                        var itmColl = discount_items.Select(a => a.ItemId).ToList();
                        // For category coupons the listed ids are read as category ids and
                        // replaced by the ids of all items in those categories.
                        if (discountCoupon.DiscountOn == DiscountOn.Category)
                        {
                            itmColl = ServiceFactory.Inventory.GetAllItems(false).Where(a => itmColl.Contains(a.CategoryId)).Select(a => a.Id).ToList();
                        }

                        bool applied = false;
                        decimal totalDiscount = 0m;
                        // Same two-pass cap logic as the all-items case, limited to lines whose
                        // item is in the list.
                        foreach (var line in allLedgers.OrderByDescending(a => a.UnitPrice).Where(a => itmColl.Contains(a.Item.Id)))
                        {
                            decimal lineDiscount = line.UnitPrice * discountPercent / 100;
                            if (lineDiscount > 0)
                            {
                                totalDiscount = totalDiscount + lineDiscount;
                            }
                        }

                        if (totalDiscount < (discountCoupon.MaxDiscount ?? 0m))
                        {
                            foreach (var line in allLedgers.OrderByDescending(a => a.UnitPrice).Where(a => itmColl.Contains(a.Item.Id)))
                            {
                                decimal lineDiscount = line.UnitPrice * discountPercent / 100;
                                if (lineDiscount > 0 && lineDiscount < remainingDiscount)
                                {
                                    line.Discount = lineDiscount;
                                    remainingDiscount = remainingDiscount - lineDiscount;
                                    CalculateItemAmount(line);
                                    applied = true;
                                }
                            }
                        }

                        // A positive sum means matching lines exist but together reach the cap. A
                        // zero sum is reported as no coupon items on the invoice.
                        if (!applied)
                        {
                            if (totalDiscount > 0)
                            {
                                message = string.Format(Messages.CouponAmountLeft, totalDiscount, discountCoupon.MaxDiscount ?? 0m);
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
                // A fixed coupon larger than SubTotal is refused before any line is changed.
                decimal couponAmount = discountCoupon.DiscountValue;
                if (couponAmount > SubTotal)
                {
                    message = string.Format(Messages.CouponAmountMoreThanTotal, couponAmount, SubTotal);
                    return false;
                }

                if (discountCoupon.DiscountOn == DiscountOn.AllItems || discountCoupon.DiscountOn == DiscountOn.MinimumPurchase)
                {
                    if (discountCoupon.DiscountOn == DiscountOn.MinimumPurchase && SubTotal < (discountCoupon.MinPurchase ?? 0m))
                    {
                        message = Messages.MinimumPurchaseAmount + discountCoupon.MinPurchase;
                        return false;
                    }

                    // The amount is consumed from the highest unit price down. Each line's
                    // Discount becomes the consumed part plus its ItemDiscount, rounded to 4
                    // places. Line.Amount is read before CalculateItemAmount recomputes it.
                    foreach (var line in allLedgers.OrderByDescending(a => a.UnitPrice))
                    {
                        if (couponAmount > 0)
                        {
                            if (couponAmount < line.Amount)
                            {
                                line.Discount = Math.Round(couponAmount + line.ItemDiscount, 4);
                                // The balance can go negative here, which stops later lines.
                                // Example: coupon 150 over line amounts 100 and 80 gives discounts
                                // of 100 and 50 (plus ItemDiscount) and leaves -30.
                                couponAmount = couponAmount - line.Amount;
                            }
                            else
                            {
                                line.Discount = Math.Round(line.Amount + line.ItemDiscount, 4);
                                couponAmount = couponAmount - line.Amount;
                            }
                            CalculateItemAmount(line);
                        }
                    }
                }

                if (discountCoupon.DiscountOn == DiscountOn.Category || discountCoupon.DiscountOn == DiscountOn.Items)
                {
                    var discount_items = RepositoryServiceRouter.Instance.GetDiscount_Items(" WHERE CouponsCode = " + discountCoupon.Id).ToList();
                    if (discount_items != null && discount_items.Count() > 0)
                    {
                        var itmColl = discount_items.Select(a => a.ItemId).ToList();
                        if (discountCoupon.DiscountOn == DiscountOn.Category)
                        {
                            itmColl = ServiceFactory.Inventory.GetAllItems(false).Where(a => itmColl.Contains(a.CategoryId)).Select(a => a.Id).ToList();
                        }

                        bool applied = false;
                        // Same consumption as the all-items case, over matching lines only.
                        // Applied is set as soon as any matching line receives part of the amount.
                        foreach (var line in allLedgers.OrderByDescending(a => a.UnitPrice).Where(a => itmColl.Contains(a.Item.Id)))
                        {
                            if (couponAmount > 0)
                            {
                                if (couponAmount < line.Amount)
                                {
                                    line.Discount = Math.Round(couponAmount + line.ItemDiscount, 4);
                                    couponAmount = couponAmount - line.Amount;
                                }
                                else
                                {
                                    line.Discount = Math.Round(line.Amount + line.ItemDiscount, 4);
                                    couponAmount = couponAmount - line.Amount;
                                }
                                CalculateItemAmount(line);
                                applied = true;
                            }
                        }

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

            // Totals are recomputed only after all line discounts are set. The code is stored last
            // so that only a successful call marks the header.
            CalcualteTotalAmount();
            SelectedSalesHeader.CouponsCode = coupon;
            message = "";
            return true;
        }

        /// <summary>
        /// Resets every ledger line's Discount to zero and recomputes it, refreshes totals, then
        /// blanks the header's code so the existing-coupon check in ApplayCoupon no longer applies.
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
