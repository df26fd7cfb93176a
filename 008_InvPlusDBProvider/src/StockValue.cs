using System;
using System.Collections.Generic;
using System.Linq;
using Business.Data;
using Dapper;
using IDBProvider;

namespace InvPlusDBProvider
{
    public partial class SQLHelperInvPlus : ISqlHelper
    {
        /// <summary>
        /// Stock of one item per batch for a period: the quantity before fromDate, received and
        /// issued within it, the closing quantity, and its value by the item's costing method
        /// (RateType: FIFO, LIFO, weighted average of purchases, or the item's purchase rate).
        /// Receipts and issues are the stock ledger's rows and the purchases' lines (received on
        /// their invoice's date at their rate). The options name the location counted (its
        /// name: the ledger row's location, the purchase's location_id); empty or "ALL" counts
        /// every location. Each row carries its batch's figures in Batches (and BatchRetail), as
        /// the stock summary reads them.
        /// </summary>
        public List<Items_StockReports> getStockValueByItem(Items selectedItem, DateTime fromDate, DateTime toDate, string options = "")
        {
            var moves = DbInstnace.DbConnection.Query<StockMove>(
                "select BatchNo, ref_date as RefDate, coalesce(IN_Quantity, 0) as InQty, coalesce(OUT_Quantity, 0) as OutQty, coalesce(Purchase_Rate, 0) as Rate"
                + " from Stock_Register_Ledger where Item_Id = @ItemId and date(ref_date) <= date(@ToDate)"
                + " and (@Location in ('', 'ALL') or location in (select Locations_ID from Locations where Name = @Location))"
                + " union all select l.BatchNo, h.InvoiceDate, coalesce(l.Quantity, 0), 0, coalesce(l.Rate, 0) from Purchase_invoice l"
                + " join Purchase_header h on h.h_id = l.PurchaseInvoiceID where l.ItemID = @ItemId and date(h.InvoiceDate) <= date(@ToDate)"
                + " and (@Location in ('', 'ALL') or h.location_id in (select Locations_ID from Locations where Name = @Location))"
                + " order by RefDate",
                new { ItemId = selectedItem.Item_Id, ToDate = toDate.ToString("yyyy-MM-dd"), Location = options ?? "" }).ToList();

            int rateType = selectedItem.CostingMethod ?? (int)RateType.Purchase;
            var filter = new StockReportFilter { Item = selectedItem, AsOfDate = toDate };
            var result = new List<Items_StockReports>();
            foreach (var batch in moves.GroupBy(m => new StockKey<long, string>(selectedItem.Item_Id, m.BatchNo ?? "")))
            {
                var report = new Items_StockReports { ItemId = selectedItem.Item_Id, BatchNo = batch.Key.batch };
                filter.SetReportItem(report);
                report.OpeningQty = batch.Where(m => m.RefDate.Date < fromDate.Date).Sum(m => m.InQty - m.OutQty);
                report.ReceivedQty = batch.Where(m => m.RefDate.Date >= fromDate.Date).Sum(m => m.InQty);
                report.IssuedQty = batch.Where(m => m.RefDate.Date >= fromDate.Date).Sum(m => m.OutQty);
                decimal closing = report.OpeningQty.Value + report.ReceivedQty.Value - report.IssuedQty.Value;
                report.ClosingStockQty = closing;
                report.BalanceQty = (double)closing;

                // Each receipt is a costing layer: its quantity and its purchase rate, oldest first.
                var layers = batch.Where(m => m.InQty > 0).Select(m => new Items_StockReports
                {
                    ItemId = selectedItem.Item_Id,
                    quantity = m.InQty,
                    PurchaseRate = m.Rate,
                    sort_date = m.RefDate
                }).ToList();
                report.ClosingValue = CalculateStockCost(rateType, selectedItem, layers, selectedItem.Item_Id, closing,
                    BranchContext.Current.Company.CompanyId.ToString(), true);
                report.Batches.Add(report.BatchRetail = new Sales_Ledger
                {
                    BatchNo = report.BatchNo,
                    InwardsQty = (double)report.ReceivedQty.Value,
                    OutwardsQty = (double)report.IssuedQty.Value,
                    ClosingQty = (double)closing,
                    PurchaseRate = closing == 0 ? 0 : report.ClosingValue / closing
                });
                result.Add(report);
            }
            return result;
        }

        private sealed class StockMove
        {
            public string BatchNo { get; set; }
            public DateTime RefDate { get; set; }
            public decimal InQty { get; set; }
            public decimal OutQty { get; set; }
            public decimal Rate { get; set; }
        }
    }
}
