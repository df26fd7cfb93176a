/*
 * Gives per-record helpers, each taking one stock report row, unit type, system parameter, ledger
 * entry or grouping and returning one value or one yes/no test. Most numeric helpers read a single
 * nullable decimal field and return zero in place of null, so totals built from them never meet a
 * null. Predicates compare CategoryName or ItemGroupName with strings fetched from StringTable by
 * index, or compare an id with an integer from EmbeddedResources; string == here is an exact
 * ordinal comparison, so case and spacing must match. CreateStockKey, GetGroupKey and
 * GetGroupItems work together: rows are keyed by ItemId plus BatchNo, and each resulting group is
 * handed back as its key and a list of its rows. GetNetAmount is the only helper that looks beyond
 * its argument, reading settings from BranchContext.Current.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Dapper;
using Business.Data;

namespace InvPlusDBProvider
{
    public partial class SQLHelperInvPlus : IDBProvider.ISqlHelper
    {
        private sealed partial class DelegateCache
        {
            /// <summary>
            /// The id is compared with the integer EmbeddedResources returns for index 0, fetched
            /// again on every call rather than cached here.
            /// </summary>
            internal bool IsZeroKeyItem(Items_StockReports item)
            {
                return item.ItemId == EmbeddedResources.GetInt(0);
            }

            /// <summary>
            /// Overwrites Description on the item it is given, discarding whatever text it held;
            /// anything that needs the old text must read it before this runs.
            /// </summary>
            internal void ClearItemRemark(Items_StockReports item)
            {
                item.Description = @"";
            }

            /// <summary>
            /// Pairs ItemId with BatchNo, so rows of one item in two batches get two different
            /// keys; a null BatchNo is passed into the key unchanged.
            /// </summary>
            internal StockKey<long, string> CreateStockKey(Items_StockReports item)
            {
                return new StockKey<long, string>(item.ItemId, item.BatchNo);
            }

            /// <summary>
            /// Returns the key the grouping was built with, which is the StockKey made by
            /// CreateStockKey when rows are grouped with it.
            /// </summary>
            internal StockKey<long, string> GetGroupKey(IGrouping<StockKey<long, string>, Items_StockReports> group)
            {
                return group.Key;
            }

            /// <summary>
            /// ToList copies the group's rows into a new list, so adding to or removing from the
            /// result leaves the grouping itself unchanged.
            /// </summary>
            internal List<Items_StockReports> GetGroupItems(IGrouping<StockKey<long, string>, Items_StockReports> group)
            {
                return group.ToList();
            }

            /// <summary>
            /// Plain projection of ItemId with no conversion.
            /// </summary>
            internal long GetItemId(Items_StockReports item)
            {
                return item.ItemId;
            }

            /// <summary>
            /// Returns UnitName as stored, null included; nothing here trims or checks it.
            /// </summary>
            internal string GetUnitTypeName(Unit_type unitType)
            {
                return unitType.UnitName;
            }

            /// <summary>
            /// Group predicates test ItemGroupName, and category predicates test CategoryName.
            /// Each compares that field with one string table entry through ==.
            /// </summary>
            internal bool IsGroupFlag20978(Items_StockReports item)
            {
                // StringTable.Get runs on every test, so filtering n rows does n lookups; a null
                // ItemGroupName simply compares unequal to any non-null entry and returns false.
                return item.ItemGroupName == StringTable.Get(20978);
            }

            internal bool IsCategoryFlag20977(Items_StockReports item)
            {
                // Like the other category predicates, this only tests equality with one entry; it
                // says nothing about which amount the row carries.
                return item.CategoryName == StringTable.Get(20977);
            }

            /// <summary>
            /// Every GetPurchaseAmount helper, A through N, reads quantity, and every
            /// GetSalesAmount helper, A through N, reads FreeQty; the letters differ only in name.
            /// For example, quantity null gives 0 and quantity 12.5 gives 12.5.
            /// </summary>
            internal decimal GetPurchaseAmountA(Items_StockReports item)
            {
                return item.quantity ?? decimal.Zero;
            }

            internal bool IsCategoryFlag20991(Items_StockReports item)
            {
                return item.CategoryName == StringTable.Get(20991);
            }

            internal decimal GetSalesAmountA(Items_StockReports item)
            {
                // Reads FreeQty, not quantity, so a row with quantity 10 and FreeQty null yields 0
                // here.
                return item.FreeQty ?? decimal.Zero;
            }

            internal bool IsCategoryFlag20989(Items_StockReports item)
            {
                return item.CategoryName == StringTable.Get(20989);
            }

            internal decimal GetPurchaseAmountB(Items_StockReports item)
            {
                // Same field and null rule as GetPurchaseAmountA, so the two always agree for the
                // same row.
                return item.quantity ?? decimal.Zero;
            }

            internal bool IsCategoryFlag20987(Items_StockReports item)
            {
                return item.CategoryName == StringTable.Get(20987);
            }

            internal decimal GetPurchaseAmountC(Items_StockReports item)
            {
                return item.quantity ?? decimal.Zero;
            }

            internal bool IsCategoryFlag20985(Items_StockReports item)
            {
                // Category predicates match at most one entry each, so a row passes only the
                // predicate whose entry equals its CategoryName exactly.
                return item.CategoryName == StringTable.Get(20985);
            }

            internal decimal GetPurchaseAmountD(Items_StockReports item)
            {
                return item.quantity ?? decimal.Zero;
            }

            internal bool IsCategoryFlag20967(Items_StockReports item)
            {
                return item.CategoryName == StringTable.Get(20967);
            }

            internal decimal GetPurchaseAmountE(Items_StockReports item)
            {
                return item.quantity ?? decimal.Zero;
            }

            internal bool IsCategoryFlag20965(Items_StockReports item)
            {
                return item.CategoryName == StringTable.Get(20965);
            }

            internal decimal GetPurchaseAmountF(Items_StockReports item)
            {
                return item.quantity ?? decimal.Zero;
            }

            internal bool IsCategoryFlag20960(Items_StockReports item)
            {
                return item.CategoryName == StringTable.Get(20960);
            }

            internal decimal GetPurchaseAmountG(Items_StockReports item)
            {
                return item.quantity ?? decimal.Zero;
            }

            internal bool IsCategoryFlag20972(Items_StockReports item)
            {
                return item.CategoryName == StringTable.Get(20972);
            }

            internal decimal GetPurchaseAmountH(Items_StockReports item)
            {
                return item.quantity ?? decimal.Zero;
            }

            internal bool IsCategoryFlag20970(Items_StockReports item)
            {
                return item.CategoryName == StringTable.Get(20970);
            }

            /// <summary>
            /// The sales helpers from here to GetSalesAmountH repeat GetSalesAmountA: FreeQty, with
            /// null read as zero.
            /// </summary>
            internal decimal GetSalesAmountB(Items_StockReports item)
            {
                return item.FreeQty ?? decimal.Zero;
            }

            internal bool IsCategoryFlag20968(Items_StockReports item)
            {
                return item.CategoryName == StringTable.Get(20968);
            }

            internal decimal GetSalesAmountC(Items_StockReports item)
            {
                return item.FreeQty ?? decimal.Zero;
            }

            internal bool IsCategoryFlag20950(Items_StockReports item)
            {
                return item.CategoryName == StringTable.Get(20950);
            }

            internal decimal GetSalesAmountD(Items_StockReports item)
            {
                return item.FreeQty ?? decimal.Zero;
            }

            internal bool IsCategoryFlag20948(Items_StockReports item)
            {
                return item.CategoryName == StringTable.Get(20948);
            }

            internal decimal GetSalesAmountE(Items_StockReports item)
            {
                return item.FreeQty ?? decimal.Zero;
            }

            internal bool IsCategoryFlag20946(Items_StockReports item)
            {
                return item.CategoryName == StringTable.Get(20946);
            }

            internal decimal GetSalesAmountF(Items_StockReports item)
            {
                return item.FreeQty ?? decimal.Zero;
            }

            internal bool IsCategoryFlag20945(Items_StockReports item)
            {
                return item.CategoryName == StringTable.Get(20945);
            }

            internal decimal GetSalesAmountG(Items_StockReports item)
            {
                return item.FreeQty ?? decimal.Zero;
            }

            internal bool IsCategoryFlag20957(Items_StockReports item)
            {
                return item.CategoryName == StringTable.Get(20957);
            }

            internal decimal GetSalesAmountH(Items_StockReports item)
            {
                return item.FreeQty ?? decimal.Zero;
            }

            internal bool IsCategoryFlag20955(Items_StockReports item)
            {
                return item.CategoryName == StringTable.Get(20955);
            }

            /// <summary>
            /// GetPurchaseAmountI through N again read quantity, matching the earlier purchase
            /// helpers.
            /// </summary>
            internal decimal GetPurchaseAmountI(Items_StockReports item)
            {
                return item.quantity ?? decimal.Zero;
            }

            internal bool IsCategoryFlag20934(Items_StockReports item)
            {
                return item.CategoryName == StringTable.Get(20934);
            }

            internal decimal GetPurchaseAmountJ(Items_StockReports item)
            {
                return item.quantity ?? decimal.Zero;
            }

            internal bool IsCategoryFlag20930(Items_StockReports item)
            {
                return item.CategoryName == StringTable.Get(20930);
            }

            internal decimal GetPurchaseAmountK(Items_StockReports item)
            {
                return item.quantity ?? decimal.Zero;
            }

            internal bool IsCategoryFlag20928(Items_StockReports item)
            {
                return item.CategoryName == StringTable.Get(20928);
            }

            internal decimal GetPurchaseAmountL(Items_StockReports item)
            {
                return item.quantity ?? decimal.Zero;
            }

            internal bool IsCategoryFlag20942(Items_StockReports item)
            {
                return item.CategoryName == StringTable.Get(20942);
            }

            internal decimal GetPurchaseAmountM(Items_StockReports item)
            {
                return item.quantity ?? decimal.Zero;
            }

            internal bool IsCategoryFlag20940(Items_StockReports item)
            {
                return item.CategoryName == StringTable.Get(20940);
            }

            internal decimal GetPurchaseAmountN(Items_StockReports item)
            {
                return item.quantity ?? decimal.Zero;
            }

            internal bool IsCategoryFlag20938(Items_StockReports item)
            {
                return item.CategoryName == StringTable.Get(20938);
            }

            /// <summary>
            /// GetSalesAmountI through N read FreeQty like the earlier sales helpers.
            /// </summary>
            internal decimal GetSalesAmountI(Items_StockReports item)
            {
                return item.FreeQty ?? decimal.Zero;
            }

            internal bool IsCategoryFlag20937(Items_StockReports item)
            {
                return item.CategoryName == StringTable.Get(20937);
            }

            internal decimal GetSalesAmountJ(Items_StockReports item)
            {
                return item.FreeQty ?? decimal.Zero;
            }

            internal bool IsCategoryFlag20917(Items_StockReports item)
            {
                return item.CategoryName == StringTable.Get(20917);
            }

            internal decimal GetSalesAmountK(Items_StockReports item)
            {
                return item.FreeQty ?? decimal.Zero;
            }

            internal bool IsCategoryFlag20915(Items_StockReports item)
            {
                return item.CategoryName == StringTable.Get(20915);
            }

            internal decimal GetSalesAmountL(Items_StockReports item)
            {
                return item.FreeQty ?? decimal.Zero;
            }

            internal bool IsCategoryFlag20913(Items_StockReports item)
            {
                return item.CategoryName == StringTable.Get(20913);
            }

            internal decimal GetSalesAmountM(Items_StockReports item)
            {
                return item.FreeQty ?? decimal.Zero;
            }

            internal bool IsCategoryFlag20927(Items_StockReports item)
            {
                return item.CategoryName == StringTable.Get(20927);
            }

            internal decimal GetSalesAmountN(Items_StockReports item)
            {
                return item.FreeQty ?? decimal.Zero;
            }

            internal bool IsCategoryFlag20925(Items_StockReports item)
            {
                return item.CategoryName == StringTable.Get(20925);
            }

            /// <summary>
            /// GetReturnAmountA through F all read ReturnAmount and return zero when it is null,
            /// e.g. ReturnAmount 3.25 gives 3.25 and null gives 0.
            /// </summary>
            internal decimal GetReturnAmountA(Items_StockReports item)
            {
                return item.ReturnAmount ?? decimal.Zero;
            }

            internal bool IsCategoryFlag20923(Items_StockReports item)
            {
                return item.CategoryName == StringTable.Get(20923);
            }

            internal decimal GetReturnAmountB(Items_StockReports item)
            {
                return item.ReturnAmount ?? decimal.Zero;
            }

            internal bool IsCategoryFlag20921(Items_StockReports item)
            {
                return item.CategoryName == StringTable.Get(20921);
            }

            internal decimal GetReturnAmountC(Items_StockReports item)
            {
                return item.ReturnAmount ?? decimal.Zero;
            }

            internal bool IsCategoryFlag20903(Items_StockReports item)
            {
                return item.CategoryName == StringTable.Get(20903);
            }

            internal decimal GetReturnAmountD(Items_StockReports item)
            {
                return item.ReturnAmount ?? decimal.Zero;
            }

            internal bool IsCategoryFlag20901(Items_StockReports item)
            {
                return item.CategoryName == StringTable.Get(20901);
            }

            internal decimal GetReturnAmountE(Items_StockReports item)
            {
                return item.ReturnAmount ?? decimal.Zero;
            }

            internal bool IsCategoryFlag20896(Items_StockReports item)
            {
                return item.CategoryName == StringTable.Get(20896);
            }

            internal decimal GetReturnAmountF(Items_StockReports item)
            {
                return item.ReturnAmount ?? decimal.Zero;
            }

            /// <summary>
            /// Matches any parameter whose param_id equals the integer EmbeddedResources returns
            /// for index 50; if several parameters share that id, every one of them matches.
            /// </summary>
            internal bool IsSystemParamCode50(SystemParameter parameter)
            {
                return parameter.param_id == EmbeddedResources.GetInt(50);
            }

            /// <summary>
            /// Returns DefaultValue exactly as stored, possibly null; no parsing or trimming
            /// happens here.
            /// </summary>
            internal string GetSystemParamText(SystemParameter parameter)
            {
                return parameter.DefaultValue;
            }

            /// <summary>
            /// The movement helpers from here on each read one nullable decimal column and return
            /// zero for null. Mind the field names: the opening value comes from OpCost, the
            /// balance from stk_qty and the on-order quantity from ord_qty.
            /// </summary>
            internal decimal GetOpeningQty(Items_StockReports item)
            {
                return item.OpeningQty ?? decimal.Zero;
            }

            internal decimal GetOpeningValue(Items_StockReports item)
            {
                return item.OpCost ?? decimal.Zero;
            }

            /// <summary>
            /// Received, issued, adjustment and transfer helpers each read their own like-named
            /// column; quantities and values are separate fields and are never combined here.
            /// </summary>
            internal decimal GetReceivedQty(Items_StockReports item)
            {
                return item.ReceivedQty ?? decimal.Zero;
            }

            internal decimal GetReceivedValue(Items_StockReports item)
            {
                return item.ReceivedValue ?? decimal.Zero;
            }

            internal decimal GetIssuedQty(Items_StockReports item)
            {
                return item.IssuedQty ?? decimal.Zero;
            }

            internal decimal GetIssuedValue(Items_StockReports item)
            {
                return item.IssuedValue ?? decimal.Zero;
            }

            internal decimal GetAdjustmentQty(Items_StockReports item)
            {
                return item.AdjustmentQty ?? decimal.Zero;
            }

            internal decimal GetTransferQty(Items_StockReports item)
            {
                return item.TransferQty ?? decimal.Zero;
            }

            internal decimal GetBalanceQty(Items_StockReports item)
            {
                return item.stk_qty ?? decimal.Zero;
            }

            /// <summary>
            /// Closing quantity and value are read as stored rather than derived from opening plus
            /// movements, so they need not equal such a sum.
            /// </summary>
            internal decimal GetClosingQty(Items_StockReports item)
            {
                return item.ClosingStockQty ?? decimal.Zero;
            }

            internal decimal GetClosingValue(Items_StockReports item)
            {
                return item.ClosingValue ?? decimal.Zero;
            }

            /// <summary>
            /// Damaged, scrap, reserved, in-transit, committed and backorder quantities follow the
            /// same null-to-zero rule.
            /// </summary>
            internal decimal GetDamagedQty(Items_StockReports item)
            {
                return item.DamagedQty ?? decimal.Zero;
            }

            internal decimal GetScrapQty(Items_StockReports item)
            {
                return item.ScrapQty ?? decimal.Zero;
            }

            internal decimal GetReservedQty(Items_StockReports item)
            {
                return item.ReservedQty ?? decimal.Zero;
            }

            internal decimal GetOnOrderQty(Items_StockReports item)
            {
                return item.ord_qty ?? decimal.Zero;
            }

            internal decimal GetInTransitQty(Items_StockReports item)
            {
                return item.InTransitQty ?? decimal.Zero;
            }

            internal decimal GetCommittedQty(Items_StockReports item)
            {
                return item.CommittedQty ?? decimal.Zero;
            }

            internal decimal GetBackorderQty(Items_StockReports item)
            {
                return item.BackorderQty ?? decimal.Zero;
            }

            /// <summary>
            /// MinStock, MaxStock and LeadTime are returned with no ?? fallback; since a decimal?
            /// cannot be returned as decimal without one, these fields cannot be nullable decimals.
            /// </summary>
            internal decimal GetMinStock(Items_StockReports item)
            {
                return item.MinStock;
            }

            internal decimal GetMaxStock(Items_StockReports item)
            {
                return item.MaxStock;
            }

            /// <summary>
            /// ReorderQty, unlike MinStock and MaxStock, is nullable and reads as zero when
            /// missing.
            /// </summary>
            internal decimal GetReorderQty(Items_StockReports item)
            {
                return item.ReorderQty ?? decimal.Zero;
            }

            internal decimal GetLeadTime(Items_StockReports item)
            {
                return item.LeadTime;
            }

            /// <summary>
            /// CostAdjustment, ProfitAdjustment and TaxAmount follow the same null-to-zero rule as
            /// the movement helpers.
            /// </summary>
            internal decimal GetCostAdjustment(Items_StockReports item)
            {
                return item.CostAdjustment ?? decimal.Zero;
            }

            internal decimal GetProfitAdjustment(Items_StockReports item)
            {
                return item.ProfitAdjustment ?? decimal.Zero;
            }

            internal decimal GetTaxAmount(Items_StockReports item)
            {
                return item.TaxAmount ?? decimal.Zero;
            }

            /// <summary>
            /// Two-step test: if CategoryName equals entry 20908, the answer is whether
            /// ItemGroupName equals entry 20906; for any other category the answer is whether
            /// EmbeddedResources.GetInt(0) is nonzero.
            /// </summary>
            internal bool IsFlag20906Checked(Items_StockReports item)
            {
                if (item.CategoryName == StringTable.Get(20908))
                {
                    return item.ItemGroupName == StringTable.Get(20906);
                }
                // The item plays no part in this branch, so every row outside the 20908 category
                // gets the same answer.
                return EmbeddedResources.GetInt(0) != 0;
            }

            /// <summary>
            /// Plain ItemGroupName equality against entry 20905, with no category condition.
            /// </summary>
            internal bool IsGroupFlag20905(Items_StockReports item)
            {
                return item.ItemGroupName == StringTable.Get(20905);
            }

            /// <summary>
            /// Three categories take a shortcut: a row whose CategoryName equals entry 20884, 20882
            /// or 20880 gets whether EmbeddedResources.GetInt(1) is nonzero. Any other row passes
            /// only if its category equals entry 20894. Since || stops at the first hit, a row in
            /// the 20882 category costs two lookups before returning.
            /// </summary>
            internal bool IsStockFlagCombo20894(Items_StockReports item)
            {
                if (item.CategoryName == StringTable.Get(20884)
                    || item.CategoryName == StringTable.Get(20882)
                    || item.CategoryName == StringTable.Get(20880))
                {
                    return EmbeddedResources.GetInt(1) != 0;
                }
                // Reached only when none of the three shortcut categories matched.
                return item.CategoryName == StringTable.Get(20894);
            }

            /// <summary>
            /// GetDateA and GetDateB both return ExpiryDate and keep null as null, unlike the
            /// decimal helpers, which turn null into zero.
            /// </summary>
            internal DateTime? GetDateA(Items_StockReports item)
            {
                return item.ExpiryDate;
            }

            internal DateTime? GetDateB(Items_StockReports item)
            {
                return item.ExpiryDate;
            }

            /// <summary>
            /// Builds the net amount from the item's purchase amount and, only when both branch
            /// settings read from the current branch context hold, its sales amount. A missing
            /// value on either side counts as zero. For example, with purchase 100 and sales 40,
            /// the sum is of (100, 40) when both settings are on and of (100, 0) otherwise.
            /// </summary>
            internal decimal GetNetAmount(Items_StockReports item)
            {
                // Null quantity becomes zero before the branch settings are consulted, so the
                // settings never affect this half.
                decimal purchaseAmount = item.quantity ?? decimal.Zero;
                decimal salesAmount;
                // Both settings must be true; && skips reading IsActive when IsEnabled is false.
                if (BranchContext.Current.Settings.IsEnabled
                    && BranchContext.Current.Settings.IsActive)
                {
                    // With quantity null and FreeQty 7 and both settings on, the result is 0 + 7 =
                    // 7.
                    salesAmount = item.FreeQty ?? decimal.Zero;
                }
                else
                {
                    salesAmount = decimal.Zero;
                }
                // The result is the sum of the two amounts; the checks above only decide which
                // sales amount is added.
                return purchaseAmount + salesAmount;
            }

            /// <summary>
            /// Same shape as IsFlag20906Checked: category entry 20893 hands the decision to
            /// ItemGroupName against entry 20891, and every other row gets whether
            /// EmbeddedResources.GetInt(0) is nonzero.
            /// </summary>
            internal bool IsFlag20891Checked(Items_StockReports item)
            {
                if (item.CategoryName == StringTable.Get(20893))
                {
                    return item.ItemGroupName == StringTable.Get(20891);
                }
                return EmbeddedResources.GetInt(0) != 0;
            }

            /// <summary>
            /// Plain ItemGroupName equality against entry 20870.
            /// </summary>
            internal bool IsGroupFlag20870(Items_StockReports item)
            {
                return item.ItemGroupName == StringTable.Get(20870);
            }

            /// <summary>
            /// Mirrors IsStockFlagCombo20894: entries 20869, 20867 and 20865 lead to the
            /// EmbeddedResources.GetInt(1) check, and entry 20879 decides all other rows.
            /// </summary>
            internal bool IsStockFlagCombo20879(Items_StockReports item)
            {
                if (item.CategoryName == StringTable.Get(20869)
                    || item.CategoryName == StringTable.Get(20867)
                    || item.CategoryName == StringTable.Get(20865))
                {
                    return EmbeddedResources.GetInt(1) != 0;
                }
                return item.CategoryName == StringTable.Get(20879);
            }

            /// <summary>
            /// The ledger helpers return Debit and Credit as nullable decimals with no zero
            /// fallback, so null reaches the caller unchanged.
            /// </summary>
            internal decimal? GetLedgerDebit(General_Ledger ledger)
            {
                return ledger.Debit;
            }

            internal decimal? GetLedgerCredit(General_Ledger ledger)
            {
                return ledger.Credit;
            }
        }
    }
}
