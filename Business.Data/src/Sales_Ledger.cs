// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class Sales_Ledger
    {
        public decimal? ADDLTAXAmount { get; set; }
        public decimal? AdditionalTaxPerc { get; set; }
        public long AddlDiscount { get; set; }
        public string Alt_Uom { get; set; }
        public decimal Amount { get; set; }
        public decimal? ApproxCostPrice { get; set; }
        public string ArticalNo { get; set; }
        public long Auto_Stock_Id { get; set; }
        public decimal? Available_Stock { get; set; }
        public decimal? Avg_Cost { get; set; }
        public long BILLNO { get; set; }
        public string BalType { get; set; }
        public decimal? Balance { get; set; }
        public decimal? BalanceAmount { get; set; }
        public double BalanceFreeQty { get; set; }
        public double BalanceQty { get; set; }
        public decimal? Balance_Qty { get; set; }
        public long BaseUnitTypeID { get; set; }
        public string Batch { get; set; }
        [Dapper.NotMapped] public string batch { get => Batch; set => Batch = value; }
        public string BatchCode { get; set; }
        public long BatchID { get; set; }
        public string BatchNo { get; set; }
        public decimal? BatchPurchaseRate { get; set; }
        public string batch_no { get; set; }
        [Dapper.NotMapped] public string Batch_No { get => batch_no; set => batch_no = value; }
        public long Batch_Number { get; set; }
        public long Batch_nano_id { get; set; }
        public decimal? BillQty { get; set; }
        public decimal? Bill_qty { get; set; }
        public string BonusGift_Note { get; set; }
        public decimal? BonusGift_QTY { get; set; }
        public long Branch_Id { get; set; }
        public string Broker { get; set; }
        public long Broker_id { get; set; }
        public long Brokerage1 { get; set; }
        public decimal? CESS_SalesTaxAmount { get; set; }
        public decimal? CESS_TaxPer { get; set; }
        public bool CGST { get; set; }
        public decimal? CGST_SalesTaxAmount { get; set; }
        public decimal? CGST_TaxPer { get; set; }
        public decimal Cost_Per_Unit { get; set; }
        public string CUSTOMER { get; set; }
        public decimal? CalculatedDiscAmt { get; set; }
        public decimal CashDiscount { get; set; }
        public string Category { get; set; }
        public decimal? Central_Tax_amount { get; set; }
        public decimal? Central_Tax_percentage { get; set; }
        public decimal? Cess_amount { get; set; }
        public decimal? Cess_percentage { get; set; }
        public double ClosingFreeQty { get; set; }
        [Dapper.NotMapped] public double BatchClosingFreeQty { get => ClosingFreeQty; set => ClosingFreeQty = value; }
        public double ClosingQty { get; set; }
        [Dapper.NotMapped] public double BatchClosingQty { get => ClosingQty; set => ClosingQty = value; }
        public string Color_Code { get; set; }
        public long Come_from_area { get; set; }
        public decimal? CostRate { get; set; }
        public decimal? Cost_amount { get; set; }
        public long CrdLocID { get; set; }
        public decimal CreditAmnt { get; set; }
        public string CustomField1 { get; set; }
        public string CustomField2 { get; set; }
        public string CustomField3 { get; set; }
        public string CustomField4 { get; set; }
        public string CustomField5 { get; set; }
        public string CustomField7 { get; set; }
        public string CustomField8 { get; set; }
        public string CustomField9 { get; set; }
        public DateTime? Date { get; set; }
        public decimal DebitAmnt { get; set; }
        public long DefaultUnitTypeID { get; set; }
        public string Deleted { get; set; }
        public long Department_ID { get; set; }
        public decimal? DepositRate { get; set; }
        public string Description { get; set; }
        public long Design_No { get; set; }
        public decimal? DiscPercentage { get; set; }
        public decimal Discount { get; set; }
        [Dapper.NotMapped] public decimal? discount { get; set; }
        public decimal? DiscountPercent { get; set; }
        public decimal? DiscountPercentage { get; set; }
        public decimal? DiscountValue { get; set; }
        public decimal? Discount_Amount { get; set; }
        [Dapper.NotMapped] public decimal discount_amount { get => Discount_Amount ?? 0; set => Discount_Amount = value; }
        public decimal? Discount_item { get; set; }
        public decimal Discount_value { get; set; }
        public decimal? Disp_Qty { get; set; }
        public DateTime? Due_Date { get; set; }
        public decimal? EnteredQty { get; set; }
        public string EntryType { get; set; }
        public decimal? ExRate { get; set; }
        public decimal Exp3 { get; set; }
        public decimal Exp4 { get; set; }
        public decimal Exp9 { get; set; }
        public DateTime? ExpDate { get; set; }
        public DateTime? ExpTime { get; set; }
        public DateTime Expire { get; set; }
        public DateTime? ExpireDate { get; set; }
        public DateTime? Expire_Date { get; set; }
        public DateTime Expires { get; set; }
        public DateTime? ExpiryDate { get; set; }
        public DateTime? Expiry_Date { get; set; }
        public decimal FED { get; set; }
        public string FieldName { get; set; }
        public decimal FolioNo { get; set; }
        public string From_Date { get; set; }
        public double GST { get; set; }
        public long Godown_id { get; set; }
        public decimal? GrandTotal { get; set; }
        public decimal? Gross { get; set; }
        public string Gross_Wt { get; set; }
        public long GroupId { get; set; }
        public string HSNCode { get; set; }
        public string HashKey { get; set; }
        public long HeadId { get; set; }
        public bool IGST { get; set; }
        public decimal? IGST_SalesTaxAmount { get; set; }
        public decimal? IGST_TaxPer { get; set; }
        public DateTime? INVDATE { get; set; }
        [Dapper.NotMapped] public DateTime? InvDate { get => INVDATE; set => INVDATE = value; }
        public bool ISALREADYSAVE { get; set; }
        public long Id { get; set; }
        [Dapper.NotMapped] public int id { get; set; }
        public DateTime? Indate { get; set; }
        public string InvNo { get; set; }
        public DateTime? Inv_Date { get; set; }
        public long Inv_No { get; set; }
        public string InvoiceNo { get; set; }
        public long Invoice_ID { get; set; }
        public string Invoice_Type { get; set; }
        public double InwardsFreeQty { get; set; }
        [Dapper.NotMapped] public double InfreeQty { get => InwardsFreeQty; set => InwardsFreeQty = value; }
        public double InwardsQty { get; set; }
        [Dapper.NotMapped] public double Inwards { get => InwardsQty; set => InwardsQty = value; }
        public bool IsFreeItem { get; set; }
        public bool IsFreeQty { get; set; }
        public bool IsIndent { get; set; }
        public bool IsPosted { get; set; }
        public bool IsQtyChanged { get; set; }
        public bool IsSalesReturnTransaction { get; set; }
        public bool IsSrQty { get; set; }
        public Business.Data.Items Item { get; set; }
        public decimal? ItemAmount { get; set; }
        public string ItemCode { get; set; }
        [Dapper.NotMapped] public string itemCode { get => ItemCode; set => ItemCode = value; }
        public string ItemDescription { get; set; }
        public Business.Data.Items ItemDetails { get; set; }
        public decimal ItemDiscount { get; set; }
        public string ItemEnglishName { get; set; }
        public long ItemGroupId { get; set; }
        public long ItemID { get; set; }
        [Dapper.NotMapped] public long ItemId { get => ItemID; set => ItemID = value; }
        public string ItemName { get; set; }
        [Dapper.NotMapped] public string itemName { get => ItemName; set => ItemName = value; }
        public string ItemPackage { get; set; }
        public decimal? ItemPriceConversionFactor { get; set; }
        public decimal? ItemProfit { get; set; }
        public decimal? ItemProfitPercentage { get; set; }
        public Business.Data.Items ItemProp { get; set; }
        public decimal? ItemQty { get; set; }
        public decimal? ItemRate { get; set; }
        public int ItemType { get; set; }
        public long Item_ID { get; set; }
        [Dapper.NotMapped] public long? Item_Id { get; set; }
        [Dapper.NotMapped] public long Item_id { get => Item_ID; set => Item_ID = value; }
        [Dapper.NotMapped] public long item_id { get => Item_ID; set => Item_ID = value; }
        public string Item_Image { get; set; }
        [Dapper.NotMapped] public Business.Data.Item_rates Item_ItemMaster_Rates1 { get; set; }
        public decimal? Item_MRP { get; set; }
        [Dapper.NotMapped] public List<Business.Data.Item_uom> Item_Master_Units { get; set; } = new List<Business.Data.Item_uom>();
        public string Item_Name { get; set; }
        [Dapper.NotMapped] public string Item_name { get => Item_Name; set => Item_Name = value; }
        [Dapper.NotMapped] public string item_name { get => Item_Name; set => Item_Name = value; }
        public string Item_Notes { get; set; }
        public decimal? Item_Purchase_Price { get; set; }
        public long Item_Ref_ID { get; set; }
        public decimal? Item_SalesPrice { get; set; }
        public List<Business.Data.Item_uom> Item_Uoms { get; set; } = new List<Business.Data.Item_uom>();
        public string Item_code { get; set; }
        public Business.Data.Item_rates Item_rates { get; set; }
        public Business.Data.Items Items { get; set; }
        public long ItemsId { get; set; }
        public string Items_Barcode { get; set; }
        public string Loadingcharges { get; set; }
        public long Loc_Id { get; set; }
        public long Location { get; set; }
        [Dapper.NotMapped] public long location { get => Location; set => Location = value; }
        public long LocationId { get; set; }
        [Dapper.NotMapped] public long LocationID { get => LocationId; set => LocationId = value; }
        public string LocationName { get; set; }
        public long location_id { get; set; }
        [Dapper.NotMapped] public long Location_id { get => location_id; set => location_id = value; }
        public long Lot_No { get; set; }
        public decimal? MRP { get; set; }
        [Dapper.NotMapped] public decimal? Mrp { get => MRP; set => MRP = value; }
        [Dapper.NotMapped] public decimal? mrp { get => MRP; set => MRP = value; }
        public decimal? MRPRate { get; set; }
        public string Manufacturer { get; set; }
        public DateTime? Manufacturing_date { get; set; }
        public decimal MaxDisc { get; set; }
        public decimal? Med_Itm_MRP { get; set; }
        public DateTime? MfgDate { get; set; }
        public DateTime? Mfg_Date { get; set; }
        public decimal MinDisc { get; set; }
        public long NO { get; set; }
        public string Narration { get; set; }
        public decimal? NetAmount { get; set; }
        public decimal Net_amt { get; set; }
        public decimal NoofPacks { get; set; }
        public int OfferType { get; set; }
        public decimal? OpeningFreeQty { get; set; }
        public decimal? OpeningQty { get; set; }
        public decimal? OpeningValue { get; set; }
        public string Order_Code { get; set; }
        public decimal? OrgPrice { get; set; }
        public DateTime? Outdate { get; set; }
        public double OutwardsFreeQty { get; set; }
        [Dapper.NotMapped] public double OutfreeQty { get => OutwardsFreeQty; set => OutwardsFreeQty = value; }
        public double OutwardsQty { get; set; }
        [Dapper.NotMapped] public double Outwards { get => OutwardsQty; set => OutwardsQty = value; }
        public decimal? PaidAmount { get; set; }
        public string PartNo { get; set; }
        public Business.Data.Heads Party { get; set; }
        public long PartyID { get; set; }
        public string PartyName { get; set; }
        public decimal? Pieces { get; set; }
        public string Pkg_Unit { get; set; }
        public decimal? PreQty { get; set; }
        public decimal? PreRate { get; set; }
        public decimal? Price { get; set; }
        public long Price_Id { get; set; }
        public string ProfitPercentage { get; set; }
        public string PurchaseBatch { get; set; }
        public decimal? PurchasePrice { get; set; }
        public decimal? PurchaseRate { get; set; }
        public string PurchaseType { get; set; }
        public decimal? Purchase_Rate { get; set; }
        public decimal? PurchesPrice { get; set; }
        public string Purches_BatchNo { get; set; }
        public decimal QTY { get; set; }
        [Dapper.NotMapped] public decimal? Qty { get; set; }
        [Dapper.NotMapped] public decimal? qty { get; set; }
        public decimal? QtyClosing { get; set; }
        public decimal? QtyOut { get; set; }
        public decimal Quantity { get; set; }
        /// <summary>The line's quantity as the bill discount reads it: the grid's ItemQty.</summary>
        [Dapper.NotMapped] public decimal quantity { get => ItemQty ?? 0; set => ItemQty = value; }
        public string RackLocation { get; set; }
        public decimal? RackStockQty { get; set; }
        public long Rack_id { get; set; }
        public decimal Rate { get; set; }
        [Dapper.NotMapped] public decimal? rate { get; set; }
        public decimal? ReOrderLvl { get; set; }
        public long RefBatchID { get; set; }
        public long RefItemTypeID { get; set; }
        public string RefNo { get; set; }
        [Dapper.NotMapped] public string Refno { get => RefNo; set => RefNo = value; }
        public long RefTaxId { get; set; }
        public long RefUOMID { get; set; }
        public string Remarks { get; set; }
        public string ReportPartyInvoiceNo { get; set; }
        public decimal? Retail_Rate { get; set; }
        public string RowNo { get; set; }
        [Dapper.NotMapped] public Business.Data.Service_Schedule ServiceScheduleRow { get => Service_Schedule; set => Service_Schedule = value; }
        public bool SGST { get; set; }
        public decimal? SGST_SalesTaxAmount { get; set; }
        public decimal? SGST_TaxPer { get; set; }
        public decimal? SalePrice { get; set; }
        public long Sale_Unit_Id { get; set; }
        public DateTime? SalesDate { get; set; }
        public long SalesHeaderID { get; set; }
        public decimal? SalesProfitBase { get; set; }
        public decimal? SalesRate { get; set; }
        public decimal? SalesReturnSecQuantity { get; set; }
        public decimal? SalesTax { get; set; }
        public string SalesType { get; set; }
        public string SalesUnit { get; set; }
        public string Sales_No { get; set; }
        public decimal? Sales_Rate { get; set; }
        public decimal? Sales_TaxPer { get; set; }
        public string Sales_agent { get; set; }
        public string SearchVolatile { get; set; }
        public decimal? SellingPrice { get; set; }
        public decimal? SellingRate { get; set; }
        public string SerialNo { get; set; }
        public int Serial_no { get; set; }
        [Dapper.NotMapped] public string Serial_No { get; set; }
        [Dapper.NotMapped] public string serial_no { get; set; }
        [Dapper.NotMapped] public Business.Data.Service_Schedule Service_Schedule { get; set; }
        public decimal? Sett_Amt { get; set; }
        public decimal? Sett_Qty { get; set; }
        public string Shade { get; set; }
        public string Special { get; set; }
        public decimal? State_Tax_amount { get; set; }
        public decimal? State_Tax_percentage { get; set; }
        public decimal? StickerPrice { get; set; }
        public decimal? Stk_Hold { get; set; }
        public decimal? Stk_Reserve { get; set; }
        public DateTime? StockDate { get; set; }
        public DateTime StockPosted { get; set; }
        public decimal? StockQuantity { get; set; }
        public string StockReference { get; set; }
        public decimal? Stock_QTY { get; set; }
        [Dapper.NotMapped] public decimal? stock_qty { get => Stock_QTY; set => Stock_QTY = value; }
        public decimal Stock_conversion { get; set; }
        public long Store_Id { get; set; }
        public string Store_Name { get; set; }
        public decimal Sub_total { get; set; }
        public string TagNo { get; set; }
        public long Tag_No { get; set; }
        public decimal? Tax { get; set; }
        public decimal? TaxAmount { get; set; }
        public decimal? TaxCharges { get; set; }
        public decimal? TaxPerc { get; set; }
        public decimal? Tax_Amount { get; set; }
        [Dapper.NotMapped] public decimal Tax_amount { get => Tax_Amount ?? 0; set => Tax_Amount = value; }
        [Dapper.NotMapped] public decimal? tax_amount { get => Tax_Amount; set => Tax_Amount = value; }
        public decimal? Tax_Percent { get; set; }
        [Dapper.NotMapped] public decimal? Tax_percent { get => Tax_Percent; set => Tax_Percent = value; }
        public decimal? Tax_amnt { get; set; }
        public decimal? Tax_amt { get; set; }
        public long Tax_id { get; set; }
        public string TmpSortOrder { get; set; }
        public decimal? ToItemUomCost { get; set; }
        public string To_Date { get; set; }
        public decimal? TotalAmount { get; set; }
        public decimal TotalCalculatedDiscAmt { get; set; }
        public decimal? TotalSales { get; set; }
        public string TransactionType { get; set; }
        public decimal Unit { get; set; }
        [Dapper.NotMapped] public long unit { get; set; }
        public decimal? UnitConversion { get; set; }
        public long UnitID { get; set; }
        public string UnitName { get; set; }
        public string UnitOfMeasure { get; set; }
        public decimal UnitPrice { get; set; }
        public decimal? UnitRate { get; set; }
        public string UnitType { get; set; }
        public long UnitTypeID { get; set; }
        [Dapper.NotMapped] public long UnitTypeId { get => UnitTypeID; set => UnitTypeID = value; }
        public string UnitTypeName { get; set; }
        public long UnitType_Id { get; set; }
        public long Unit_Id { get; set; }
        [Dapper.NotMapped] public long Unit_ID { get => Unit_Id; set => Unit_Id = value; }
        [Dapper.NotMapped] public long Unit_id { get => Unit_Id; set => Unit_Id = value; }
        public string Unit_Name { get; set; }
        public string Unit_conversion { get; set; }
        public string Uom { get; set; }
        [Dapper.NotMapped] public string uom { get => Uom; set => Uom = value; }
        public decimal? UomBaseCost { get; set; }
        public string UomFromUnit { get; set; }
        public string UomUnit { get; set; }
        public long? Uom_id { get; set; }
        public string Uom_string { get; set; }
        public decimal VATPerc { get; set; }
        public decimal? VAT_amount { get; set; }
        public decimal? VAT_percentage { get; set; }
        public double ValueQty { get; set; }
        public string VoucherType { get; set; }
        public decimal? Wac_Rate { get; set; }
        public string Weight { get; set; }
        public string avgrate { get; set; }
        public long base_uom_id { get; set; }
        public decimal before_tax_amount { get; set; }
        public string bill_no { get; set; }
        public decimal? cessTaxAmount { get; set; }
        public decimal? cess_rate { get; set; }
        public string color { get; set; }
        public long company_id { get; set; }
        public decimal? cost { get; set; }
        public decimal? cost_amt { get; set; }
        public decimal? cost_rate { get; set; }
        public decimal? current_balance { get; set; }
        public decimal? current_stock { get; set; }
        public string d_item_code { get; set; }
        public decimal? d_selling_price { get; set; }
        public decimal discount_per { get; set; }
        public decimal? discount_percent { get; set; }
        public bool dry_run { get; set; }
        public string estq { get; set; }
        public DateTime? exp_dt { get; set; }
        public string expiry { get; set; }
        public decimal? freerate { get; set; }
        public decimal? gross_amount { get; set; }
        public decimal? gst_standard { get; set; }
        public long hdsid { get; set; }
        public string hsn_code { get; set; }
        public bool is_new { get; set; }
        public int? issue_qty { get; set; }
        public decimal? itemGroupDiscountRate { get; set; }
        public string itemStock { get; set; }
        public long itemTransId { get; set; }
        public decimal? item_balance { get; set; }
        public long item_group_id { get; set; }
        public decimal item_rate { get; set; }
        public long item_rate_id { get; set; }
        public int item_type { get; set; }
        public decimal? item_unit_qty { get; set; }
        public List<Business.Data.Item_uom> item_uom { get; set; } = new List<Business.Data.Item_uom>();
        public long itm_id { get; set; }
        public decimal? itm_qty { get; set; }
        public decimal? ledgerBalance { get; set; }
        public long locid { get; set; }
        public long m_RowId { get; set; }
        public string master_batch_id { get; set; }
        public string material { get; set; }
        public DateTime? mfd_dt { get; set; }
        public decimal? mrp_rate { get; set; }
        public decimal? net_amount { get; set; }
        public int noofitem { get; set; }
        public long part_no { get; set; }
        public decimal? pkgrate { get; set; }
        public long? price_list_id { get; set; }
        public decimal? purchase_cost { get; set; }
        public decimal? quantity_available { get; set; }
        public string reference { get; set; }
        public string s_ref_no { get; set; }
        public string sales_type { get; set; }
        public decimal? sls_qty { get; set; }
        public long srno_id { get; set; }
        public decimal? srno_quantity { get; set; }
        public decimal? stk_rate { get; set; }
        public string sub_location { get; set; }
        public decimal? total_amount { get; set; }
        public decimal? total_gst_amt { get; set; }
        public decimal? trans_cost { get; set; }
        public long unit_type_id { get; set; }
        public string uomStr { get; set; }
        public decimal? value { get; set; }
        public string weight_kgs { get; set; }
    }
}
