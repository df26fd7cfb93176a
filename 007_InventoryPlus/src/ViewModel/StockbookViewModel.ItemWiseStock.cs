/*
 * Builds a week-by-week stock report for one item. It also converts each row's stock quantity into
 * the unit named by the row's conversion id. GetItemWiseStock walks the date range in seven-day
 * steps and queries stock per week for the selected location's branches. It can also resolve unit
 * types against invoice lines, then drops all-zero weeks and falls back to one whole-range query
 * when nothing is left. Every row then goes through ApplyStockUnits, and the result is both stored
 * in Items_StockReportsColl and returned. ApplySalesUnits applies the same alternate-or-base unit
 * rule to a sales ledger line.
 */
using Business.Data;
using DevExpress.Mvvm;
using InventoryPlus.Library;
using InventoryPlus.Service;
using System;
using System.Collections.Generic;
using System.Linq;

namespace InventoryPlus.ViewModel
{
    public partial class StockbookViewModel: BindableBase
    {
        /// <summary>
        /// Returns rows stamped with the first day of their week. Items_StockReportsColl is
        /// replaced with the same rows on each call.
        /// </summary>
        public List<Items_StockReports> GetItemWiseStock(Items Itm, DateTime fromDate, DateTime toDate, bool IncludeDetailedStock)
        {
            var tempStockReports = new List<Items_StockReports>();
            // A selected location of zero means no location filter and is passed on as an empty
            // string. Otherwise the location's branch codes limit every stock and invoice query
            // below.
            var includeStockForLocations = this.selectedLocation != 0 ? Utility.Instance.GetLocationBranchCodeList(this.selectedLocation) : "";
            // Steps one week at a time. A range of day 1 to day 10 gives two passes, day 1 to 7
            // and day 8 to 10, and the next start, day 15, ends the loop. A fromDate later than
            // toDate gives no passes.
            for (DateTime currDt = fromDate; currDt <= toDate; currDt = currDt.AddDays(7))
            {
                List<Item_groups> itmGrp = default;
                if (IncludeDetailedStock)
                {
                    // The item's group is fetched only on the detailed path, which needs its bulk
                    // flag and unit typing.
                    itmGrp = new List<Item_groups> { ServiceFactory.Inventory.GetItemsGroupById(Itm.itmgrpId) };
                }
                // Each pass queries stock for its own week, from currDt to six days later, ending
                // at toDate when the range ends sooner.
                var tempItmStockReports = BranchSqlHelper.Instance.GetBasicStockInfo(Itm, currDt, currDt.AddDays(6) < toDate ? currDt.AddDays(6) : toDate, includeStockForLocations);
                if (IncludeDetailedStock)
                {
                    if (itmGrp.Count() == 1)
                    {
                        // The null-conditional comparison treats a missing group or a null bulk
                        // value as not bulk.
                        Itm.GroupIsBulk = itmGrp.FirstOrDefault()?.bulk == true;

                        // Invoice lines for the item and locations are fetched on every weekly
                        // pass. They are split by uom below so each unit's report row is paired
                        // only with its own invoice lines.
                        var invoicedQty = BranchSqlHelper.Instance.GetInvoiceLedger_Size(Itm, null, "", "", "", includeStockForLocations);
                        // Yields each distinct uom once, in first-seen order. Only the first
                        // report row of each uom is passed to SetUnitType.
                        var tmpItmReport = tempItmStockReports.GroupBy(s => s.uom).Select(s => s.First()).Select(s => s.uom).ToList();
                        foreach (var uom in tmpItmReport)
                        {
                            SetUnitType(tempItmStockReports.Where(s => s.uom == uom).FirstOrDefault(), invoicedQty.Where(s=>s.uom==uom).ToList());
                        }
                    }
                    else
                    {
                        var stks = tempItmStockReports.FirstOrDefault();
                        List<Sales_Ledger> iStk_qty = new List<Sales_Ledger>();
                        iStk_qty.Add(getStockListFromItem(Itm));
                        SetUnitType(stks, iStk_qty);
                    }
                }
                // Every row from this pass gets the week's start date, which is what tells the
                // weeks apart in the combined list.
                tempItmStockReports.ForEach(x => x.WK_DATE = currDt);
                tempStockReports.AddRange(tempItmStockReports);
            }
            // Weeks with no stock, no sales and no orders are dropped, and this can empty the
            // whole list.
            tempStockReports.RemoveAll(x => x.stk_qty == 0 && x.sls_qty == 0 && x.ord_qty == 0);
            if (tempStockReports.Count == 0)
            {
                // Fallback rows come from one query over the whole range and, unlike weekly rows,
                // are given no WK_DATE.
                tempStockReports.AddRange(BranchSqlHelper.Instance.GetBasicStockInfo(Itm, fromDate, toDate, includeStockForLocations));
            }
            Items_StockReportsColl = new List<Items_StockReports>(tempStockReports);
            foreach (var itmStock in Items_StockReportsColl)
            {
                // No lookup is passed, so unit names come from the service's unit-type list.
                ApplyStockUnits(itmStock, Itm);
            }
            return Items_StockReportsColl;
        }
        /// <summary>
        /// Sets Uom, Alt_Uom and Disp_Qty from ConvQty. Rows with no ConvQty, or whose ConvQty
        /// equals the item's base UomId, are left untouched. When unitTypeLookup is given, it is
        /// keyed by unit type id and replaces the service lookup.
        /// </summary>
        private void ApplyStockUnits(Items_StockReports itmStock,Items itm,Dictionary<long,Unit_type> unitTypeLookup=null)
        {
            if(itmStock.ConvQty==null || itm==null)
            {
                return;
            }
            if (itmStock.ConvQty != itm.UomId && itm?.Item_UoM?.Count() > 0)
            {
                // First reading: ConvQty names an alternate unit entry by that entry's UomId.
                var altUnitMatch = itm.Item_UoM.FirstOrDefault(s => s.UomId == itmStock.ConvQty);
                if (altUnitMatch != null)
                {
                    if (unitTypeLookup != null)
                    {
                        Unit_type unitType_alt;
                        // A lookup without the key leaves the names unchanged. The service path
                        // instead falls back to empty strings.
                        if (unitTypeLookup.TryGetValue(altUnitMatch.UTypeId, out unitType_alt))
                        {
                            itmStock.Uom = unitType_alt.Qty1 + "";
                            itmStock.Alt_Uom = unitType_alt.Qty2 + "";
                        }
                    }
                    else
                    {
                        itmStock.Uom = InventoryPlus.Service.ServiceFactory.Inventory.GetUnitType(false).Where(s => s.UTypeId == altUnitMatch.UTypeId).Select(s => s.Qty1).DefaultIfEmpty("").First();
                        itmStock.Alt_Uom = InventoryPlus.Service.ServiceFactory.Inventory.GetUnitType(false).Where(s => s.UTypeId == altUnitMatch.UTypeId).Select(s => s.Qty2).DefaultIfEmpty("").First();
                    }
                    // Stock is divided by the unit's size, so 24 in stock with SizeId 12 shows 2.
                    // A zero size shows zero instead of dividing.
                    if (altUnitMatch.SizeId != 0)
                    {
                        itmStock.Disp_Qty = itmStock.stk_qty != null ? (itmStock.stk_qty).ConvertStringToDecimal_Type() / altUnitMatch.SizeId.ConvertStringToDecimal_Type() : 0;
                    }
                    else
                    {
                        itmStock.Disp_Qty = Decimal.Zero;
                    }
                }
                else
                {
                    // Second reading: ConvQty matches an entry's UTypeId, and that entry's UomId
                    // becomes the unit type key for the names.
                    var baseUnitMatch = itm.Item_UoM.FirstOrDefault(s => s.UTypeId == itmStock.ConvQty);
                    if (baseUnitMatch != null)
                    {
                        if (unitTypeLookup != null)
                        {
                            Unit_type unitType_Base;
                            if (unitTypeLookup.TryGetValue(baseUnitMatch.UomId, out unitType_Base))
                            {
                                itmStock.Uom = unitType_Base.Qty1 + "";
                                itmStock.Alt_Uom = unitType_Base.Qty2 + "";
                            }
                        }
                        else
                        {
                            itmStock.Uom = InventoryPlus.Service.ServiceFactory.Inventory.GetUnitType(false).Where(s => s.UTypeId == baseUnitMatch.UomId).Select(s => s.Qty1).DefaultIfEmpty("").First();
                            itmStock.Alt_Uom = InventoryPlus.Service.ServiceFactory.Inventory.GetUnitType(false).Where(s => s.UTypeId == baseUnitMatch.UomId).Select(s => s.Qty2).DefaultIfEmpty("").First();
                        }

                        // Here stock is multiplied by the size, so 2 with SizeId 12 shows 24, and
                        // a zero size again shows zero. If neither reading matches, the row is
                        // unchanged.
                        if (baseUnitMatch.SizeId != 0)
                        {
                            itmStock.Disp_Qty = itmStock.stk_qty != null ?  (itmStock.stk_qty).ConvertStringToDecimal_Type()*baseUnitMatch.SizeId.ConvertStringToDecimal_Type(): 0;

                        }
                        else
                        {
                            itmStock.Disp_Qty = Decimal.Zero;
                        }
                    }
                }
            }
        }
        /// <summary>
        /// Resolves units for a sales line in two steps, always naming units from the service list.
        /// Uom_id is first matched as an entry UomId, dividing sold quantity by size. It is then
        /// matched as a UTypeId, multiplying instead.
        /// </summary>
        private void ApplySalesUnits(Sales_Ledger salesLine, Items itm)
        {

            var soldQty = salesLine.sls_qty;
            if (salesLine == null || itm == null || itm?.Item_UoM?.Count == 0 || itm?.Item_UoM == null)
            {
                return;
            }
            if ((salesLine.Uom_id != null ))
            {
                var uom = itm.Item_UoM.Where(s => s.UomId == salesLine.Uom_id).FirstOrDefault();
                if (uom != null)
                {
                    salesLine.Uom = InventoryPlus.Service.ServiceFactory.Inventory.GetUnitType(false).Where(s => s.UTypeId == uom.UTypeId).Select(s => s.Qty1).DefaultIfEmpty("").First();
                    salesLine.Alt_Uom = InventoryPlus.Service.ServiceFactory.Inventory.GetUnitType(false).Where(s => s.UTypeId == uom.UTypeId).Select(s => s.Qty2).DefaultIfEmpty("").First();
                    salesLine.Disp_Qty = soldQty != null ? (soldQty).ConvertStringToDecimal_Type() / uom.SizeId.ConvertStringToDecimal_Type() : 0;
                    // Returning here stops the UTypeId match below from overwriting a result found
                    // by UomId.
                    return;
                }

            }

            if ( (salesLine.Uom_id != null))
            {

                var uom = itm.Item_UoM.Where(s => s.UTypeId == salesLine.Uom_id).FirstOrDefault();
                if (uom != null)
                {
                    salesLine.Uom = InventoryPlus.Service.ServiceFactory.Inventory.GetUnitType(false).Where(s => s.UTypeId == uom.UomId).Select(s => s.Qty1).DefaultIfEmpty("").First();
                    salesLine.Alt_Uom = InventoryPlus.Service.ServiceFactory.Inventory.GetUnitType(false).Where(s => s.UTypeId == uom.UomId).Select(s => s.Qty2).DefaultIfEmpty("").First();
                    salesLine.Disp_Qty = soldQty != null ? (soldQty).ConvertStringToDecimal_Type() * uom.SizeId.ConvertStringToDecimal_Type() : 0;
                }
            }
        }
    }
}
