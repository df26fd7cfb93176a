// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class Items_StockReports
    {
        public decimal? AdjustmentQty { get; set; }
        public string Alt_Uom { get; set; }
        public decimal? AsPerPurchase { get; set; }
        public decimal? BackorderQty { get; set; }
        public double? BalanceFreeQty { get; set; }
        public double? BalanceQty { get; set; }
        public decimal? Balance_QTY { get; set; }
        public decimal? Balance_Value { get; set; }
        public string BatchNo { get; set; }
        [Dapper.NotMapped] public Business.Data.Sales_Ledger BatchRetail { get; set; }
        [Dapper.NotMapped] public List<Business.Data.Sales_Ledger> Batches { get; set; } = new List<Business.Data.Sales_Ledger>();
        public string CategoryName { get; set; }
        public decimal? ClosingStockQty { get; set; }
        public decimal? ClosingValue { get; set; }
        public double? Closing_FreeQty { get; set; }
        public double? Closing_Qty { get; set; }
        public decimal? CommittedQty { get; set; }
        public string Company { get; set; }
        public long? ConvQty { get; set; }
        public decimal? CostAdjustment { get; set; }
        public decimal? CostAsPerPurchase { get; set; }
        public decimal? CostPrice { get; set; }
        public DateTime? CreatedDate { get; set; }
        public decimal? DamagedQty { get; set; }
        public string Deleted { get; set; }
        public decimal? Depreciation { get; set; }
        public string Description { get; set; }
        public decimal? Disp_Qty { get; set; }
        public DateTime? EndDate { get; set; }
        public DateTime? ExpiryDate { get; set; }
        public decimal? FreeQty { get; set; }
        public double GST { get; set; }
        public decimal? InTransitQty { get; set; }
        public DateTime? Indate { get; set; }
        public decimal? InvoiceItemQuantity { get; set; }
        public DateTime? Invoice_Date { get; set; }
        public string Invoice_No { get; set; }
        public double Inwards_FreeQty { get; set; }
        public double Inwards_Qty { get; set; }
        public decimal? IssuedQty { get; set; }
        public decimal? IssuedValue { get; set; }
        public string ItemCode { get; set; }
        public string ItemGroupName { get; set; }
        public long ItemId { get; set; }
        public long? Item_Id { get; set; }
        public decimal LeadTime { get; set; }
        public decimal MaxStock { get; set; }
        public decimal MinStock { get; set; }
        public DateTime? ModifiedDate { get; set; }
        public string Name { get; set; }
        public long Number { get; set; }
        public decimal? OpCost { get; set; }
        public decimal? OpQty { get; set; }
        public decimal? OpRate { get; set; }
        public decimal? OpeningFreeQty { get; set; }
        public decimal? OpeningQty { get; set; }
        public DateTime? Outdate { get; set; }
        public double Outwards_FreeQty { get; set; }
        public double Outwards_Qty { get; set; }
        public decimal? PackagePrice { get; set; }
        public decimal? PackageQuantity { get; set; }
        public decimal? ProfitAdjustment { get; set; }
        public decimal? PurchasePrice { get; set; }
        public decimal? PurchaseRate { get; set; }
        public string Purches_BatchNo { get; set; }
        public decimal? Purches_Price { get; set; }
        public decimal? ReceivedQty { get; set; }
        public decimal? ReceivedValue { get; set; }
        public decimal? ReorderQty { get; set; }
        public decimal? ReservedQty { get; set; }
        public decimal? ReturnAmount { get; set; }
        public string SNo { get; set; }
        public double? SalePrice { get; set; }
        public decimal? SalesRate { get; set; }
        public decimal? Sales_Price { get; set; }
        public decimal? ScrapQty { get; set; }
        public string Sold { get; set; }
        public string StockIn { get; set; }
        public string StockOnHand { get; set; }
        public string Store_Name { get; set; }
        public int Store_Type { get; set; }
        public long Stores_Id { get; set; }
        public decimal? TaxAmount { get; set; }
        public decimal? TransferQty { get; set; }
        public long TransTypeCaption { get; set; }
        public string UnitName { get; set; }
        public string UnitType { get; set; }
        public long Unit_Id { get; set; }
        public string Uom { get; set; }
        public bool is_cogs { get; set; }
        public bool is_saleable { get; set; }
        public decimal? ord_qty { get; set; }
        public decimal? quantity { get; set; }
        public decimal? sls_qty { get; set; }
        public DateTime? sort_date { get; set; }
        public decimal? stk_qty { get; set; }
        [Dapper.NotMapped] public string uom { get => Uom; set => Uom = value; }
        public decimal? valuation { get; set; }
        public DateTime WK_DATE { get; set; }
    }
}
