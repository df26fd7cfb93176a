/*
 * Builds per-store, per-batch stock rows for one item so a sale can pick a batch; the three
 * smaller methods each run one formatted query for batch lookups. The main method fills a stock
 * query template with the item barcode, branch, store and unit filter, then loads the rows through
 * Dapper. It groups the rows by store name and item id and picks one representative row per group.
 * That row's balance becomes normal-store stock minus settlement-store stock for its batch, less
 * quantities already on the open sales lines. Groups with a nonzero result become Sales_Ledger
 * rows.
 */
using Business.Data;
using Common;
using Dapper;
using IDBProvider;
using NLog;
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Threading;

namespace InvPlusDBProvider
{
    public partial class SQLHelperInvPlus : ISqlHelper
    {
        public List<Sales_Ledger> getStockByBatch(Items selectedItem, List<Sales_Ledger> selectedSalesItems, string purchaseWhere, string salesWhere, string limit, string options = "")
        {
            logger.Info("getStockByBatch: " + selectedItem.Item_Name);

            // An empty options string first becomes the main-unit filter, which the next check
            // trims, matches and clears, so "" and that filter both end as no extra condition.
            if (options == "")
                options = " and Items_Unit.Main_Unit=1";
            if (options.Trim() == ("and Items_Unit.Main_Unit=1"))
                options = "";
            selectedSalesItems = selectedSalesItems ?? new List<Sales_Ledger>();

            var sql = new StringBuilder();
            // مشكلة ادخال تحذير الصلاحية والمخازن من الثريدات
            var localSelectedSalesItems = new ThreadLocal<List<Sales_Ledger>>(() => selectedSalesItems);
            // Concurrent exceptions
            var exceptions = new ConcurrentQueue<Exception>();
            var subList = new ConcurrentBag<Sales_Ledger>();

            // The arguments fill the template's placeholders in order: barcode, branch id, store
            // id, the literal "1" and the options text.
            sql.Append(string.Format(SQL_Stock_by_QTY_Amount, selectedItem.Item_Barcode, Convert.ToString(BranchContext.Instance.Branch_Id), Convert.ToString(BranchContext.Instance.Store_Id), "1", options));
            logger.Debug(sql.ToString());
            logger.Info("Loading stock by batch");

            var listStockReports = DbInstnace.DbConnection.Query(sql.ToString())
                .Select(ss => new Items_StockReports(ss)).ToList();
            logger.Info("Stock reports loaded");

            // Each group gathers all batch rows of one item in one store; a null Item_Id here
            // would throw before the per-group try is reached.
            var itemStockReportsForQuery = listStockReports.GroupBy(x => new { x.Store_Name, Item_Id = x.Item_Id.Value }).ToDictionary(x => x.Key, x => x.ToList());
            var normalStoreTypes = "مخزن_عادي".Split(',');
            var settlementStoreTypes = "مخزن_تسوية".Split(',');
            foreach (var IstockReport in itemStockReportsForQuery)
            {
                try
                {
                    var Item_StockReports = IstockReport.Value;
                    // The row for the selected item is preferred, and any row of the group is the
                    // fallback.
                    var Items_StockReport = Item_StockReports.FirstOrDefault(x => x.Item_Id == selectedItem.Item_Id) ?? Item_StockReports.FirstOrDefault();
                    if (Items_StockReport == null)
                        continue;

                    // Rows sharing the chosen batch are summed by store type, with a null balance
                    // counted as 0, and settlement stock is subtracted: normal rows of 10 and 5
                    // with settlement 3 give 12. The result overwrites the loaded row's
                    // Balance_QTY.
                    Items_StockReport.Balance_QTY = Item_StockReports.Where(x => x.Purches_BatchNo == Items_StockReport.Purches_BatchNo && normalStoreTypes.Contains(((StoreTypes)x.Store_Type).ToString())).Sum(x => x.Balance_QTY ?? 0m) - Item_StockReports.Where(x => x.Purches_BatchNo == Items_StockReport.Purches_BatchNo && settlementStoreTypes.Contains(((StoreTypes)x.Store_Type).ToString())).Sum(x => x.Balance_QTY ?? 0m);
                    var solutionList = new Sales_Ledger();

                    decimal balanceQty = Items_StockReport.Balance_QTY ?? 0m;
                    decimal balanceValue = Items_StockReport.Balance_Value ?? 0m;

                    // A zero value from the report falls back to the selected item's own balance
                    // value.
                    if (balanceValue == 0m)
                        balanceValue = selectedItem.Balance_Value ?? 0m;

                    // When the report row uses another unit, the value is converted with
                    // todecimal; a failure in the guarded call is swallowed and keeps the earlier
                    // value.
                    if (selectedItem.Unit_Id != Items_StockReport.Unit_Id)
                    {
                        if ((Items_StockReport.Balance_Value ?? 0m) > 0m)
                            balanceValue = CommonFunc.Instance.todecimal(selectedItem, Items_StockReport.Unit_Id);
                        try
                        {
                            if (balanceValue > 0m)
                                balanceValue = CommonFunc.Instance.todecimal(selectedItem, Items_StockReport.Unit_Id);

                        }
                        catch { }
                    }

                    if (localSelectedSalesItems != null)
                    {
                        if (localSelectedSalesItems.Value != null)
                        {
                            // جلب البيانات المباعه وخصمها من مخزون الصنف
                            decimal soldValue = localSelectedSalesItems.Value.Where(x => x.Item_Id == Items_StockReport.Item_Id && x.Store_Id == Items_StockReport.Stores_Id && x.Purches_BatchNo == Items_StockReport.Purches_BatchNo).Sum(x => x.QTY);
                            // Continuing the example, 4 units of this item, store and batch
                            // already on sales lines leave 8.
                            balanceQty = balanceQty - soldValue;
                        }
                    }
                    // Only nonzero balances are emitted, so negative balances also produce rows.
                    if (balanceQty != 0m)
                    {
                        solutionList.Items_Barcode = selectedItem.Item_Barcode;
                        solutionList.Purches_BatchNo = Items_StockReport.Purches_BatchNo;
                        solutionList.Store_Id = Items_StockReport.Stores_Id;
                        solutionList.Item_Id = Items_StockReport.Item_Id;
                        solutionList.Store_Name = Items_StockReport.Store_Name;
                        solutionList.QTY = balanceQty;
                        solutionList.Stock_QTY = balanceQty;

                        solutionList.Item_Name = selectedItem.Item_Name + " " + selectedItem.Unit_Name;
                        solutionList.Tax_Percent = selectedItem.Tax_Percent;

                        solutionList.Price = Items_StockReport.Sales_Price ?? 0m;
                        // The converted balance value travels in BonusGift_QTY.
                        solutionList.BonusGift_QTY = balanceValue;
                        solutionList.Item_Notes = selectedItem.Item_Notes ?? "";

                        solutionList.PurchesPrice = Items_StockReport.Purches_Price;
                        solutionList.Indate = Items_StockReport.Indate;
                        solutionList.Outdate = Items_StockReport.Outdate;
                        solutionList.Unit_Id = Items_StockReport.Unit_Id;
                        solutionList.Sale_Unit_Id = Items_StockReport.Unit_Id;

                        // An unknown unit gives factor 0, so the note then ends in "0".
                        float unitFactor = BranchContext.Instance.Unit_types.Where(u => u.Unit_Id == Items_StockReport.Unit_Id).Select(u => u.Factor).DefaultIfEmpty(0f).FirstOrDefault();
                        solutionList.BonusGift_Note = "رصيد " + unitFactor.ToString();
                        solutionList.Unit_Name = BranchContext.Instance.Unit_types.Where(u => u.Unit_Id == solutionList.Unit_Id).Select(u => u.Unit_Name).DefaultIfEmpty("").FirstOrDefault();

                        solutionList.Item = selectedItem;
                        solutionList.Branch_Id = ResolvedBranchId;

                        subList.Add(solutionList);
                        solutionList = null;
                    }
                }
                catch (Exception E)
                {
                    // A failing group is queued so the remaining groups are still processed;
                    // queued errors are only logged and never rethrown.
                    exceptions.Enqueue(E);
                }
            }

            if (exceptions.Count() > 0)
            {
                var enumerator = exceptions.GetEnumerator();
                while (enumerator.MoveNext())
                {
                    logger.Error(enumerator.Current);
                }
            }
            logger.Info("فحص انتهاء الصلاحية");
            // Enumeration order of a ConcurrentBag is unspecified, so callers should not rely on
            // the row order.
            return subList.ToList();
        }
        public Nullable<long> getItemByBatchNo(string batchNo)
        {
            // The batch number is formatted into the SQL text, and the result is null when no row
            // matches.
            return DbInstnace.DbConnection.Query<long?>(string.Format(SQL_GetBarcodeByBatchNo, batchNo)).FirstOrDefault();
        }

        public object getItemByBatchNoCustomFields(long Item_Id, string batchNo)
        {
            // Returns the first dynamic row for the item and batch, or null when there is none.
            return DbInstnace.DbConnection.Query<dynamic>(string.Format(getItemByBatchNoCustomField, Item_Id, batchNo)).FirstOrDefault();
        }

        public List<Sales_Ledger> getBatchInSalesInvoice(Items selectedItem)
        {
            // Each returned row is mapped into a Sales_Ledger through its constructor.
            return DbInstnace.DbConnection.Query(string.Format(SQL_GetBatchInSalesInvoice, selectedItem.Item_Barcode)).Select(item => new Sales_Ledger(item)).ToList();
        }
    }
}
