/*
 * Part of the sales view model that applies invoice-wide discounts and reads lookup data through
 * RepositoryServiceRouter. Each discount method writes new discount values onto the SalesInvoice
 * lines or the header, then runs CalculateItemAmount for each changed line and finishes with
 * CalcualteTotalAmount, so line totals are settled before the invoice total is rebuilt. The other
 * methods build SQL text, run it, and return the rows as lists or a task, or store the sales
 * screen layout as JSON.
 */
using Business.Data;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using DevExpress.Mvvm;
using DevExpress.Xpf.Editors;
using DevExpress.Xpf.Grid;
using System.Threading.Tasks;
using System.Data;
using InventoryPlus.Properties;
using System.Windows;
using Common.Utilities;
using NLog;
using System.Timers;
using DevExpress.Xpf.Core;
using DevExpress.Xpf.Dialogs;
using Newtonsoft.Json;
using System.Net.Configuration;
using System.Data.SqlClient;
using DevExpress.Printing;
using Constants = Business.Data.Constants;

namespace InventoryPlus.ViewModel
{
    public partial class SalesViewModel : BindableBase, IDisposable
    {
        /// <summary>
        /// The query result passes through Convert.ToDecimal so callers get a decimal.
        /// </summary>
        public decimal getCashPartyLoyaltyAmount()
        {
            return Convert.ToDecimal(RepositoryServiceRouter.Instance.QueryDecimalValue("select loyaltyAmount from cash_party_loyalty_details where cash_header_id ="
                 + InvPlusDbHelper.Instance.DatabaseName + " and sales_type=" + SelectedSalesHeader.Id.GetValueOrDefault() + " and operation_type =" + SelectedSalesHeader.Id.GetValueOrDefault()));
        }

        public decimal getCashPartyLoyaltyPointRedeemed()
        {
            return Convert.ToDecimal(RepositoryServiceRouter.Instance.QueryDecimalValue("select loyaltyPointsRedeemed from cash_party_loyalty_details where cash_header_id ="
                + InvPlusDbHelper.Instance.DatabaseName + " and sales_type=" + SelectedSalesHeader.Id.GetValueOrDefault()));
        }

        /// <summary>
        /// Sets the same percentage on every line. Each line's per-unit discount is that percentage
        /// of item_rate, rounded to the configured decimal places. For example, a rate of 250 at
        /// 10% gives 25. When a line has an srno_id and a positive srno_quantity, the discount is
        /// capped at srno_quantity and the percentage is worked back from the capped amount.
        /// </summary>
        public void ApplyNetDiscountPer(decimal percent)
        {
            SalesInvoice.ForEachParallel(s => s.discount_per = percent);
            foreach (var s in SalesInvoice)
            {
                if (s.discount_per > 0)
                {
                    s.discount_amount = Math.Round(((s.discount_per * s.item_rate) / 100), UserApplicationContext.Instance.GetSetting().DecimalPlaces);
                }
                if (s.srno_id != null)
                {
                    if (Convert.ToDecimal(s.srno_quantity) > 0)
                    {
                        if (s.discount_amount > Convert.ToDecimal(s.srno_quantity))
                        {
                            s.discount_amount = Convert.ToDecimal(s.srno_quantity);
                            s.discount_per = Math.Round(((Convert.ToDecimal(s.discount_amount) / s.item_rate) * 100), UserApplicationContext.Instance.GetSetting().DecimalPlaces);
                        }
                    }
                }
                CalculateItemAmount(s);
            }
            CalcualteTotalAmount();
        }

        /// <summary>
        /// KFCCessAmount is cleared first, so a non-positive percent or subtotal leaves it at zero.
        /// Otherwise it is percent of SubTotalAmount: 5% of 2000 gives 100.
        /// </summary>
        public void ApplyLessOtherDiscountPer(decimal percent)
        {
            SelectedSalesHeader.KFCCessAmount = 0;
            if (Convert.ToDecimal(SelectedSalesHeader.SubTotalAmount) > 0)
            {
                if (percent > 0)
                    SelectedSalesHeader.KFCCessAmount = Math.Round(percent * Convert.ToDecimal(SelectedSalesHeader.SubTotalAmount) / 100, UserApplicationContext.Instance.GetSetting().DecimalPlaces);
            }
            CalcualteTotalAmount();
        }

        /// <summary>
        /// Turns the entered amount into a percentage of the gross value, which is the sum of rate
        /// times quantity. For example, 100 off a gross of 1000 gives 10%.
        /// </summary>
        public void ApplyNetDiscountAmount(decimal amount)
        {
            decimal percent = 0;

            if (amount > 0)
            {
                percent = Math.Round(((amount / (SalesInvoice.Sum(s => s.item_rate * s.quantity))) * 100), UserApplicationContext.Instance.GetSetting().DecimalPlaces);
            }

            SalesInvoice.ForEachParallel(s => s.discount_per = percent);

            foreach (var item in SalesInvoice)
            {
                if (item.discount_per > 0)
                {
                    // The per-unit discount is rounded to a whole number. At 10%, a rate of 199
                    // gives 19.9, which becomes 20. The percentage is then recomputed against rate
                    // times quantity, so it matches the rounded amount.
                    item.discount_amount = Math.Round(((item.discount_per * item.item_rate) / 100), 0);
                    item.discount_per = Math.Round(((Convert.ToDecimal(item.discount_amount) / (item.item_rate * item.quantity)) * 100), UserApplicationContext.Instance.GetSetting().DecimalPlaces);
                }
                else
                {
                    // When the amount is zero, each line's discount is reset instead of being left
                    // at earlier values.
                    item.discount_per = 0;
                    item.discount_amount = 0;
                }
                if (item.srno_id != null)
                {
                    if (Convert.ToDecimal(item.srno_quantity) > 0)
                    {
                        if (item.discount_amount > Convert.ToDecimal(item.srno_quantity))
                        {
                            item.discount_amount = Convert.ToDecimal(item.srno_quantity);
                            item.discount_per = Math.Round(((Convert.ToDecimal(item.discount_amount) / item.item_rate) * 100), UserApplicationContext.Instance.GetSetting().DecimalPlaces);
                        }
                    }
                }
                CalculateItemAmount(item);
            }

            // Whole-number rounding can make the line discounts differ from the entered amount.
            // The difference is put on the single line with the largest total_amount. For example,
            // an amount of 100 with discounts summing to 98 on single-quantity lines adds 2 to
            // that line. This happens only if that line's total stays above its new discount.
            if (amount > 0 && amount != SalesInvoice.Sum(s => Convert.ToDecimal(s.discount_amount)))
            {
                decimal remaining = amount - SalesInvoice.Sum(s => Convert.ToDecimal(s.discount_amount) * s.quantity);

                var item = SalesInvoice.OrderByDescending(s => s.total_amount).First();

                if (item.total_amount > Convert.ToDecimal(item.discount_amount) + remaining)
                {
                    // The remaining amount is spread per unit, since discount_amount is stored per
                    // unit.
                    item.discount_amount = Math.Round(Convert.ToDecimal(item.discount_amount) + (remaining / item.quantity), UserApplicationContext.Instance.GetSetting().DecimalPlaces);
                    item.discount_per = Math.Round(((Convert.ToDecimal(item.discount_amount) / (item.item_rate * item.quantity)) * 100), UserApplicationContext.Instance.GetSetting().DecimalPlaces);
                    CalculateItemAmount(item);
                }
            }

            CalcualteTotalAmount();
        }

        public List<FileTemplate> GetAllFileTemplate()
        {
            // Only templates with fileType 2 are loaded, newest id first.
            return RepositoryServiceRouter.Instance.GetFileTemplate("select * from FileTemplate where fileType = " + 2 + " order by FileTemplateId desc").ToList();
        }
        public List<FileTemplateDetails> GetFileTemplateDetailsById(long Id)
        {
            // Details are sorted by startindex in memory, so callers receive fields in positional
            // order.
            return RepositoryServiceRouter.Instance.GetFileTemplateDetails("select * from filetemplatedetails where FileTemplateId=" + Id).OrderBy(s => s.startindex).ToList();
        }

        public void ImportExceptionLogs(string comment, Constants.ImportLog log)
        {
            // The log kind is stored as its integer value in chType, next to the comment text.
            ImportException.Add(new ChoiceList { Comment = comment, chType = (int)log });
        }

        public List<Item_Bundle_Details> GetBundleItemDetails(long Id)
        {
            return RepositoryServiceRouter.Instance.GetItem_Bundle_Details("select * from Item_Bundle_Details where Item_Bundle_Header_id=" + Id).ToList();
        }

        /// <summary>
        /// Lazily creates the layout record the first time it is saved. It tags the record as the
        /// sales screen and stores ControlCustomization as UTF-8 JSON bytes for later
        /// deserialization.
        /// </summary>
        public void SaveControlCustomization()
        {
            UiHelper.BeginBusyCheck();

            if (SalesScreenControls == null)
            {
                SalesScreenControls = new Layout_Info();
            }

            SalesScreenControls.ScreenType = (int)Constants.LayoutScreen.Sales;

            SalesScreenControls.LayoutInfoData = Encoding.UTF8.GetBytes(JsonConvert.SerializeObject(ControlCustomization));

            InventoryPlus.Library.Utility.Instance.SaveLayout(SalesScreenControls);
        }

        public Task<IEnumerable<Items>> LoadAllProductsForQuickLink()
        {
            // The task is returned without being awaited, so the caller awaits it and sees any
            // query failure there.
            return RepositoryServiceRouter.Instance.QueryItemsAsyc("select * from Items where po_created_on <='" +
                UserApplicationContext.Instance.GetSetting().DecimalPlaces + "' and is_active = 1 order by name asc" + BranchSqlHelper.Instance.BranchFilter);
        }
    }
}
