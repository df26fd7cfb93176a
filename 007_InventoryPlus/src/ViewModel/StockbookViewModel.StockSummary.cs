/*
 * Builds stock summary rows for a list of items across one or more locations and collects them in
 * the shared StockSummaryColl list. For each location and item it loads the item and its group
 * data, requests a stock report for the financial year, and hands each batch or unbatched row to
 * ConvertStockBookToReportObject, which appends one Sales_Ledger row. Rows added for an item then
 * pass through ApplySalesUnits. After each location's pass, rows with LocationId 0 are given that
 * location's id. At the end, rows with a negative balance go to RestockItemBalance in parallel.
 * This code never clears StockSummaryColl, so rows already in it stay and are returned with the
 * new ones.
 */
using Business.Data;
using DevExpress.Mvvm;
using DevExpress.Xpf.DocumentViewer;
using DevExpress.Xpf.Spreadsheet;
using InventoryPlus.Library;
using InventoryPlus.Service;
using NLog;
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO.Compression;
using System.Linq;
using System.Threading.Tasks;

namespace InventoryPlus.ViewModel
{
    public partial class StockbookViewModel : BindableBase
    {
        public List<Sales_Ledger> GetStockSummaryReportAllItems(List<Items> Itms, IProgress<string> progress = null)
        {
            // With no items, nothing is fetched: the existing collection is returned, or a fresh
            // empty list that is not stored.
            if (Itms == null || Itms.Count == 0)
            {
                return StockSummaryColl ?? new List<Sales_Ledger>();
            }

            if (StockSummaryColl == null)
            {
                StockSummaryColl = new List<Sales_Ledger>();
            }

            List<Locations> locsToProcess = new List<Locations>();

            // A selection of 0, or the page's -2 (every location, with its column), means every location whose Status is null.
            if (selectedLocation == 0 || selectedLocation == -2)
            {
                locsToProcess = LocationsColl.Where(loc => loc.Status == null).ToList();
            }
            else
            {
                // A specific id yields at most the matching locations; if none match, the loops
                // below do nothing.
                locsToProcess = LocationsColl.Where(loc => loc.LocationId == selectedLocation).ToList();
            }
            if (!Global.OwnerLocationID.HasValue && locsToProcess.Count > 1)
            {
                List<Locations> SingleLocList = new List<Locations>();
                SingleLocList.Add(locsToProcess.FirstOrDefault()); // Non-Owner Location,Select First Location
                locsToProcess = SingleLocList;
            }

            // Load item groups directly from the database once
            var group_records = ServiceFactory.Inventory.GetItemsGroups();

            // Create a dictionary for group lookups
            var groupLookup = group_records.ToDictionary(
                g => g.GroupId,
                g => g // Cache the entire record
            );

            // Like groupLookup, this throws on a duplicate key, and neither is inside a try, so a
            // duplicate HeadId or GroupId ends the whole call.
            partyLookup = PartyColl.ToDictionary(
                p => p.HeadId,
                p => p // Cache the entire record
            );

            DateTime FromDate = new DateTime();
            DateTime ToDate = new DateTime();

            foreach (var loc in locsToProcess)
            {
                // Location -1 is reported under the name "ALL" instead of a looked-up name.
                string locName = loc.LocationId == -1 ? "ALL" : InventoryPlus.Library.Utility.Instance.GetLocationName(loc.LocationId);

                foreach (var itm in Itms)
                {
                    try
                    {
                        if (progress != null) progress.Report(itm.PrintName);

                        // The period starts on 1 April of FY_StartYear. For example, 2023 gives
                        // "01-04-2023 00:00:00", which Convert.ToDateTime parses with the current
                        // culture.
                        FromDate = Convert.ToDateTime("01-04-" + Global.FY_StartYear + " 00:00:00");
                        ToDate = Convert.ToDateTime(Mtx.getLastFyDate());

                        var itm_val = ServiceFactory.Inventory.GetItem(loginCredentials, itm.Id);

                        // When the item's group is not in the lookup, GroupHead and IsProduction
                        // keep the values GetItem returned.
                        if (groupLookup.TryGetValue(itm_val.Group, out var thisGrp))
                        {
                            itm_val.GroupHead = thisGrp.Grouping;
                            itm_val.IsProduction = Convert.ToBoolean(thisGrp.IsProduction);
                        }

                        var Stk_val = ServiceFactory.Transaction.StockReport(loginCredentials, itm_val, FromDate, ToDate, locName);
                        // This records the size before this item's rows are added, so only those
                        // new rows get sales units below.
                        int countBefore = StockSummaryColl.Count;

                        foreach (var stkitm in Stk_val)
                        {
                            if (stkitm.Batches != null && stkitm.Batches.Count > 0)
                            {
                                // Each batch overwrites the same stock row's quantities before
                                // conversion, so one stock row yields one ledger row per batch.
                                // Conversion copies the values, so later batches do not change
                                // earlier rows.
                                foreach (var batch in stkitm.Batches)
                                {
                                    stkitm.Inwards_Qty = batch.Inwards;
                                    stkitm.Inwards_FreeQty = batch.InfreeQty;
                                    stkitm.Outwards_Qty = batch.Outwards;
                                    stkitm.Outwards_FreeQty = batch.OutfreeQty;
                                    stkitm.Closing_Qty = batch.BatchClosingQty;
                                    stkitm.Closing_FreeQty = batch.BatchClosingFreeQty;

                                    // A batch with zero closing and zero free closing quantity is
                                    // skipped unless IncludeZeroBalanceStock is set.
                                    if (Convert.ToDecimal(stkitm.Closing_Qty) == 0 && Convert.ToDecimal(stkitm.Closing_FreeQty) == 0)
                                    {
                                        if (IncludeZeroBalanceStock == false) continue;
                                    }

                                    if (stkitm.BatchRetail == null) { stkitm.BatchRetail = itm_val; }

                                    ConvertStockBookToReportObject(stkitm, itm_val, loc.LocationId);
                                }
                            }
                            else
                            {
                                // Missing closing values become 0 so that the zero-balance test
                                // below treats them as empty stock.
                                if (stkitm.Closing_Qty == null) stkitm.Closing_Qty = 0;
                                if (stkitm.Closing_FreeQty == null) stkitm.Closing_FreeQty = 0;

                                if (stkitm.Closing_Qty == 0 && stkitm.Closing_FreeQty == 0)
                                {
                                    if (IncludeZeroBalanceStock == false) continue;
                                }

                                // Totals add paid and free quantities. For example, 10 inward plus
                                // 2 free gives 12.
                                stkitm.Inwards_TotalQty = stkitm.Inwards_Qty + stkitm.Inwards_FreeQty;
                                stkitm.Outwards_TotalQty = stkitm.Outwards_Qty + stkitm.Outwards_FreeQty;

                                // Unbatched rows are also converted. Conversion reads Batches[0],
                                // so any exception it raises is caught below; rows already added
                                // for this item are kept.
                                ConvertStockBookToReportObject(stkitm, itm_val, loc.LocationId);
                            }
                        }

                        if (StockSummaryColl.Count > countBefore)
                        {
                            for (int idx = countBefore; idx < StockSummaryColl.Count; idx++)
                            {
                                ApplySalesUnits(StockSummaryColl[idx], itm_val);
                            }
                        }
                    }
                    catch (Exception ex) 
                    { 
                        // The failure is logged with the item id, and the loop moves on to the
                        // next item.
                        Logger.Error(ex, "StockbookViewModel.GetStockSummaryReport", new object[] { itm.Id }); 
                    }
                }

                // Rows still carrying LocationId 0 take this location's id, or 1 when the location
                // is -1. Each task sets a field on a different row object.
                List<Sales_Ledger> filtSalesLed = StockSummaryColl.Where(s => s.LocationId == 0).ToList();
                if (filtSalesLed.Count() > 0)
                {
                    long tId = loc.LocationId == -1 ? 1 : loc.LocationId;
                    Parallel.ForEach(filtSalesLed, s => s.LocationId = tId);
                }
            }

            try
            {
                // Parallel.ForEach wraps exceptions from RestockItemBalance in an
                // AggregateException, which is logged here instead of failing the call.
                List<Sales_Ledger> filtSalesLed = StockSummaryColl.Where(s => s.BalanceQty < 0).ToList();
                if (filtSalesLed.Count() > 0) 
                    Parallel.ForEach(filtSalesLed, stockVal => RestockItemBalance(stockVal));
            }
            catch (Exception ex) 
            { 
                Logger.Error(ex); 
            }

            // The caller gets a new list, so changing it does not change StockSummaryColl. The row
            // objects themselves are shared.
            return new List<Sales_Ledger>(StockSummaryColl);
        }

        /// <summary>
        /// Turns one stock report row into an OPENING Sales_Ledger row and appends it to
        /// StockSummaryColl. Prices come from the first batch, and names come from the location
        /// list and unit types.
        /// </summary>
        public void ConvertStockBookToReportObject(Items_StockReports stockVal, Items Itm, long selectedLocId)
        {
            Sales_Ledger Sl = new Sales_Ledger();
            Sl.TransactionType = ENTRY_TYPE.OPENING;
            Sl.OpeningQty = stockVal.OpeningQty;
            Sl.OpeningFreeQty = stockVal.OpeningFreeQty;
            Sl.InwardsQty = (double)stockVal.Inwards_Qty;
            Sl.InwardsFreeQty = (double)stockVal.Inwards_FreeQty;
            Sl.OutwardsQty = (double)stockVal.Outwards_Qty;
            Sl.OutwardsFreeQty = (double)stockVal.Outwards_FreeQty;
            Sl.ClosingQty = stockVal.Closing_Qty == null ? 0 : (double)stockVal.Closing_Qty;
            Sl.ClosingFreeQty = stockVal.Closing_FreeQty == null ? 0 : (double)stockVal.Closing_FreeQty;
            Sl.BalanceQty = stockVal.BalanceQty == null ? 0 : (double)stockVal.BalanceQty;
            Sl.BalanceFreeQty = stockVal.BalanceFreeQty == null ? 0 : (double)stockVal.BalanceFreeQty;
            // When the balance is negative and closing is not zero, the two are swapped. For
            // example, balance -5 and closing 8 become balance 8 and closing -5.
            if (Sl.BalanceQty < 0 && Sl.ClosingQty != 0) 
            {
                //This logic works opposite of regular DB Stock
                Sl.BalanceQty = Convert.ToDouble(stockVal.Closing_Qty);
                Sl.ClosingQty = Convert.ToDouble(stockVal.BalanceQty);
            }
            if (Sl.BalanceFreeQty < 0 && Sl.ClosingFreeQty != 0)
            {
                //This logic works opposite of regular DB Stock
                Sl.BalanceFreeQty = Convert.ToDouble(stockVal.Closing_FreeQty);
                Sl.ClosingFreeQty = Convert.ToDouble(stockVal.BalanceFreeQty);
            }
            Sl.OpeningValue = Sl.OpeningQty * Sl.BatchPurchaseRate;
            Sl.Category = stockVal.BatchRetail.Category;
            Sl.Batch = stockVal.BatchRetail.BatchNo;
            Sl.ItemName = stockVal.Name;
            // All rows made from one stock row take their prices from Batches[0], whichever batch
            // supplied the quantities.
            Sl.BatchPurchaseRate = stockVal.Batches[0].PurchaseRate;
            Sl.Manufacturer = stockVal.Company;
            Sl.ExpireDate = stockVal.BatchRetail.ExpiryDate;
            Sl.MRP = stockVal.Batches[0].MRP;
            Sl.PurchasePrice = Convert.ToDecimal(stockVal.Batches[0].PurchasePrice);
            Sl.SalePrice = Convert.ToDecimal(stockVal.Batches[0].SalePrice);
            Sl.PurchaseRate = stockVal.PurchasePrice;
            Sl.GST = (double)stockVal.GST;
            Sl.SalesRate = stockVal.SalePrice == null ? 0 : (decimal)stockVal.SalePrice;
            // Value is the balance times the batch rate, or the free balance times that rate when
            // the balance is 0. For example, balance 0, free 3 and rate 10 give 30.
            Sl.ValueQty = Sl.BalanceQty == 0 ? Sl.BalanceFreeQty * (double)Sl.BatchPurchaseRate : Sl.BalanceQty * (double)Sl.BatchPurchaseRate;
            // the quantity and value the page lists, filters and totals
            Sl.quantity = (decimal)Sl.BalanceQty;
            Sl.value = (decimal)Sl.ValueQty;
            Sl.HSNCode = Itm.HsnCode;
            Sl.LocationId = selectedLocId;
            // The name is the matching location's PrintName, or "" if that is null. If no location
            // matches, Global.LocationName is used.
            Sl.LocationName = LocationsColl.Where(l => l.LocationId == selectedLocId).Select(l => l.PrintName ?? "").DefaultIfEmpty(Global.LocationName ?? "").First();
            // Unit names fall back to "" when no unit type matches. The sales unit is matched by
            // comparing the unit id as a string with BatchRetail.SalesUnit.
            Sl.UnitName = ServiceFactory.Inventory.GetUnitType(false).Where(s => s.Id == Itm.BasicUnitId).Select(s => s.TypeName).DefaultIfEmpty("").First();
            Sl.SalesUnit = ServiceFactory.Inventory.GetUnitType(false).Where(s => s.Id.ToString() == stockVal.BatchRetail.SalesUnit).Select(s => s.TypeName).DefaultIfEmpty("").First();

            // Appending here is how the caller finds this item's new rows, by position from its
            // saved count.
            StockSummaryColl.Add(Sl);
        }

    }
}
