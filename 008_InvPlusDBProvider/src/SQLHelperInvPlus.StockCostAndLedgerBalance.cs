/*
 * Works out the cost of stock and the balance of a ledger head. CalculateStockCost filters a list
 * of stock report rows and prices a quantity (_conversionrate) in one of three ways: from the
 * latest or earliest dated rows, from a quantity-weighted average purchase rate, or from the
 * item's own purchase rate. getLedgerBalance builds SQL text into a LedgerExtractContext and runs
 * two context methods in parallel. It then adds the debits and credits of context.Ledger and
 * context.CurrentLedger and passes the sum through a sign-reversal helper. Both methods read
 * shared branch state from BranchContext.Current.
 */
using Business.Data;
using Common;
using Dapper;
using NLog;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Threading.Tasks;
using NLog.LayoutRenderers.Wrappers;
using System.Data;


namespace InvPlusDBProvider
{
    public partial class SQLHelperInvPlus : IDBProvider.ISqlHelper
    {

         /// <summary>
         /// Prices _conversionrate units and returns 0 for any rate_type other than Sales,
         /// SalesLIFO, Purchase or PurchaseStockInHand. lst itself is not changed, since each
         /// filter builds a new list.
         /// </summary>
         private decimal CalculateStockCost(int rate_type,Items item, List<Items_StockReports> lst ,long uom, decimal _conversionrate, string Company_Id, Boolean Is_Saleable)
         {
             // The filter key is the uom argument, not item. The Sales paths match it with
             // MatchesItemId and the Purchase path with MatchesItemIdSecond.
             StockReportKeyFilter itemFilter = new StockReportKeyFilter();
             itemFilter.ItemId = uom;
             decimal result = 0;
             decimal? value;
             List<Items_StockReports> itemLst;
             if (rate_type == (int)RateType.Sales || rate_type == (int)RateType.SalesLIFO)
             {
                 itemLst = lst.Where(itemFilter.MatchesItemId).ToList();
                 // Rows are also split by Is_Saleable only for the company id equal to this
                 // string-table entry; other companies keep both kinds.
                 if (Company_Id == StringTable.Get(8163))
                 {
                     if (Is_Saleable == true)
                         itemLst = itemLst.Where(t => t.is_saleable == true).ToList();
                     else
                         itemLst = itemLst.Where(t => t.is_saleable == false).ToList();
                 }
                 // Rows flagged is_cogs are left out of the cost in this branch.
                 itemLst = itemLst.Where(t => t.is_cogs == false).ToList();
                 // Sales walks rows oldest sort_date first and SalesLIFO newest first; the rows
                 // that get costed are those at the end of this order.
                 if (rate_type == (int)RateType.Sales)
                 {
                     itemLst = itemLst.OrderBy(p => p.sort_date).ToList();
                 }
                 else
                 {
                     itemLst = itemLst.OrderByDescending(p => p.sort_date).ToList();
                 }

                 // _Qty is the surplus to skip before costing begins. Example: rows 10 @ 5 then 10
                 // @ 6 with _conversionrate 15 give _Qty = 20 - 15 = 5. The first row is partly
                 // skipped and its 10 - 5 = 5 remaining units cost 25; the second adds 10 * 6 =
                 // 60, so the result is 85. If _conversionrate exceeds the total, _Qty is negative
                 // and every row is costed in full.
                 decimal _Qty = itemLst.Sum(d => d.quantity).GetValueOrDefault() - _conversionrate;
                 foreach (Items_StockReports report in itemLst)
                 {
                     // With _conversionrate at zero there is nothing to price, so result stays 0.
                     if (_conversionrate == decimal.Zero)
                         break;

                     value = report.quantity;
                     decimal _rate = value ?? decimal.Zero;

                     // Free quantity counts toward a row only when branch settings are both
                     // enabled and active; the Purchase path uses the same rule.
                     if (BranchContext.Current.Settings.IsEnabled)
                     {
                         if (BranchContext.Current.Settings.IsActive)
                         {
                             value = report.FreeQty;
                             _rate = _rate + (value ?? decimal.Zero);
                         }
                     }

                     if (_Qty > decimal.Zero)
                     {
                         // A row that lies wholly inside the surplus is skipped, and the surplus
                         // shrinks by its quantity.
                         if (_Qty >= _rate)
                         {
                             _Qty = _Qty - _rate;
                             continue;
                         }

                         // The row that straddles the surplus is costed only for its part beyond
                         // it. _Qty then becomes zero, so every later row falls through to full
                         // costing below.
                         decimal _cal_Qty = _rate - _Qty;
                         value = report.PurchaseRate;
                         result = result + _cal_Qty * (value ?? decimal.Zero);
                         _Qty = decimal.Zero;
                         continue;
                     }

                     value = report.PurchaseRate;
                     result = result + _rate * (value ?? decimal.Zero);
                 }


             }
             else if (rate_type == (int)RateType.Purchase)
             {
                 decimal _wavg = 0;
                 decimal _Purchase_Qty = 0;

                 itemLst = lst.Where(itemFilter.MatchesItemIdSecond).ToList();

                 if (Company_Id == StringTable.Get(8163))
                 {
                     if (Is_Saleable == true)
                         itemLst = itemLst.Where(t => t.is_saleable == true).ToList();
                     else
                         itemLst = itemLst.Where(t => t.is_saleable == false).ToList();
                 }
                 itemLst = itemLst.Where(t => t.is_cogs == false).ToList();

                 // Accumulates rate times quantity along with the quantity itself, giving a
                 // weighted average. Example: 10 @ 5 and 30 @ 7 give 260 / 40 = 6.5.
                 foreach (Items_StockReports report in itemLst)
                 {
                     value = report.quantity;
                     decimal Purchase_Rate = value ?? decimal.Zero;


                     if (BranchContext.Current.Settings.IsEnabled)
                     {
                         if (BranchContext.Current.Settings.IsActive)
                         {
                             value = report.FreeQty;
                             Purchase_Rate = Purchase_Rate + (value ?? decimal.Zero);
                         }
                     }

                     value = report.PurchaseRate;
                     _wavg = _wavg + (value ?? decimal.Zero) * Purchase_Rate;
                     _Purchase_Qty = _Purchase_Qty + Purchase_Rate;


                 }

                 decimal rateWavg = 0;
                 // Without a positive total and a positive quantity the average stays 0, which
                 // also avoids dividing by zero.
                 if (_wavg > decimal.Zero && _Purchase_Qty > decimal.Zero)
                 {
                     // The average is rounded to the company's decimal places before the
                     // multiplication, so with _conversionrate 4 the example above returns 26.
                     rateWavg = Math.Round(_wavg / _Purchase_Qty, BranchContext.Current.Company.DecimalPlaces);
                 }

                 result = _conversionrate * rateWavg;

             }
             else if (rate_type == (int)RateType.PurchaseStockInHand)
             {
                 // Uses the item's own purchase rate and ignores lst; a null rate gives 0.
                 value = item.purchase_rate;
                 result = _conversionrate * (value ?? decimal.Zero);
             }

             return result;

         }


        /// <summary>
        /// Returns one General_Ledger for the head. Its Debit and Credit are summed from the two
        /// ledgers the context holds, and head_id is set to Head_Number.
        /// </summary>
        public General_Ledger getLedgerBalance(Heads head)
         {
             Task taskOb, task;

             object[] obArgs;

             string companyclause;

             // The context carries this helper, the head, the SQL builder and both ledgers to the
             // task methods, so it must be filled before the tasks start.
             LedgerExtractContext context = new LedgerExtractContext();
             context.Owner = this;
             context.Head = head;

             StringBuilder sb;

             decimal? obValue, currentValue, total;

             companyclause = string.Empty;

             // The branch clause is added only when more than one branch exists; with a single
             // branch an empty string fills its format slot.
             if (BranchContext.Current.Branches.Count() > 1)
             {
                 companyclause = StringTable.Get(8174) + ResolvedBranchId.ToString();
             }

             sb = new StringBuilder();
             context.Sql = sb;

             // The profit-and-loss head gets an extra query part from StringTable.Get(7216) and a
             // non-empty fourth slot in SQLTraderTransaction.
             if (head.HeadId == BranchContext.Current.LossAndProfitHeadId)
             {
                 sb.Append(StringTable.Get(8159));

                 sb.Append(string.Format(SQLTraderTransactionOB, head.Head_Number, companyclause));

                 sb.Append(StringTable.Get(7339));
                 obArgs = new object[5];
                 obArgs[0] = head.Head_Number;
                 obArgs[1] = BranchContext.Current.FinancialYear.StartDate.ToString("yyyy-MM-dd");
                 obArgs[2] = BranchContext.Current.FinancialYear.EndDate.ToString("yyyy-MM-dd");
                 obArgs[3] = StringTable.Get(7325);
                 obArgs[4] = companyclause;
                 sb.Append(string.Format(SQLTraderTransaction, obArgs) + StringTable.Get(7306));

                 sb.Append(StringTable.Get(7339));
                 obArgs = new object[4];
                 obArgs[0] = head.Head_Number;
                 obArgs[1] = BranchContext.Current.FinancialYear.StartDate.ToString("yyyy-MM-dd");
                 obArgs[2] = BranchContext.Current.FinancialYear.EndDate.ToString("yyyy-MM-dd");
                 obArgs[3] = companyclause;
                 sb.Append(string.Format(StringTable.Get(7216), obArgs));

                 sb.Append(StringTable.Get(7525));
             }
             else
             {
                 sb.Append(StringTable.Get(7534));

                 sb.Append(string.Format(SQLTraderTransactionOB, head.Head_Number, companyclause));

                 sb.Append(StringTable.Get(7339));
                 obArgs = new object[5];
                 obArgs[0] = head.Head_Number;
                 obArgs[1] = BranchContext.Current.FinancialYear.StartDate.ToString("yyyy-MM-dd");
                 obArgs[2] = BranchContext.Current.FinancialYear.EndDate.ToString("yyyy-MM-dd");
                 // For other heads the fourth slot is empty, and a fragment is removed from the
                 // SQLTraderTransaction template before formatting.
                 obArgs[3] = "";
                 obArgs[4] = companyclause;
                 sb.Append(string.Format(SQLTraderTransaction.Replace(StringTable.Get(7441), ""), obArgs));

                 sb.Append(StringTable.Get(7525));
             }

             logger.Info(string.Format(sb.ToString(), new object[0]));


             // Each ledger starts at zero debit and credit before its task starts.
             context.Ledger = new General_Ledger();
             context.Ledger.Debit = new decimal?(decimal.Zero);
             context.Ledger.Credit = new decimal?(decimal.Zero);

             // LoadLedger and ApplyLedgerTotals run at the same time on the same context. WaitAll
             // blocks until both finish and rethrows any failure as an AggregateException.
             taskOb = Task.Factory.StartNew(new Action(context.LoadLedger));

             context.CurrentLedger = new General_Ledger();
             context.CurrentLedger.Debit = new decimal?(decimal.Zero);
             context.CurrentLedger.Credit = new decimal?(decimal.Zero);

             task = Task.Factory.StartNew(new Action(context.ApplyLedgerTotals));


             Task.WaitAll(new Task[]
             {
                 taskOb, 
                 task 
             });

             obValue = context.Ledger.Debit;
             currentValue = context.CurrentLedger.Debit;
             // A null on either side makes the sum null, just as nullable addition would; for
             // example, 100 and 40 give 140.
             if (obValue.HasValue & currentValue.HasValue)
             {
                 total = new decimal?(obValue.GetValueOrDefault() + currentValue.GetValueOrDefault());
             }
             else
             {
                 total = null;
             }
             context.Ledger.Debit = total;

             obValue = context.Ledger.Credit;
             currentValue = context.CurrentLedger.Credit;
             if (obValue.HasValue & currentValue.HasValue)
             {
                 total = new decimal?(obValue.GetValueOrDefault() + currentValue.GetValueOrDefault());
             }
             else
             {
                 total = null;
             }
             context.Ledger.Credit = total;


             // The sign-reversal helper differs by head type. Each gets a one-item list, and the
             // first element of the result is kept.
             if (head.HeadId == BranchContext.Current.LossAndProfitHeadId)
             {
                 context.Ledger = LDHelper.ReverseSignOtherMode(new ReversedVoucherTypes(), new List<General_Ledger> { context.Ledger })[0];
             }
             else
             {
                 context.Ledger = LDHelper.ReverseSignMiscInvsTransfer(new ReversedVoucherTypes(), new List<General_Ledger> { context.Ledger })[0];

             }


             context.Ledger.head_id = new long?(head.Head_Number);

             // CurrentLedger is dropped, so only the combined Ledger is returned.
             context.CurrentLedger = (null);
             return context.Ledger;

         }
    }
}
