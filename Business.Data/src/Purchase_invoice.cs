// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class Purchase_invoice
    {
        public decimal? Actual_Rate { get; set; }
        public decimal? AddCess { get; set; }
        public decimal? AddChargesOthersRate { get; set; }
        public string Added_by { get; set; }
        public decimal? Additional_Cess_Amount { get; set; }
        public decimal? Additional_Cess_percent { get; set; }
        public decimal? Amount { get; set; }
        public decimal? Amt_withOut_Tax { get; set; }
        public string BatchNo { get; set; }
        public string BatchNumber { get; set; }
        public string Batch_Key { get; set; }
        public string Batch_No { get; set; }
        [Dapper.NotMapped] public decimal batch_no { get; set; }
        public long BillNo { get; set; }
        public string Bill_Hash { get; set; }
        public long Branch_Id { get; set; }
        [Dapper.NotMapped] public long branch_id { get => Branch_Id; set => Branch_Id = value; }
        public long Buyer { get; set; }
        public decimal? CESS { get; set; }
        public decimal? CESS_Amount { get; set; }
        [Dapper.NotMapped] public decimal? Cess_Amount { get => CESS_Amount; set => CESS_Amount = value; }
        public string Category { get; set; }
        public decimal? Cess_percent { get; set; }
        public string Color_Code { get; set; }
        /// <summary>The line's company as the items screen sets it on the opening-stock lines (CompanyId): company_id.</summary>
        [Dapper.NotMapped] public long CompanyId { get => company_id; set => company_id = value; }
        public long company_id { get; set; }
        [Dapper.NotMapped] public long Company_id { get => company_id; set => company_id = value; }
        public DateTime? Consignment_Date { get; set; }
        public decimal? Conversion_Factor { get; set; }
        public decimal? Cost { get; set; }
        [Dapper.NotMapped] public decimal? cost { get => Cost; set => Cost = value; }
        public decimal? Cost_Rate { get; set; }
        public string Customfield { get; set; }
        public decimal? DamageQty { get; set; }
        public DateTime? DateofExpiry { get; set; }
        public long Design_No { get; set; }
        public decimal? Dis_Amt { get; set; }
        public decimal Dis_Perc { get; set; }
        public long Division_id { get; set; }
        public decimal? EmployeeDiscRate { get; set; }
        public DateTime? ExpDate { get; set; }
        public DateTime? Exp_Date { get; set; }
        public DateTime? ExpiryDate { get; set; }
        public DateTime? Expiry_Date { get; set; }
        public string Flag { get; set; }
        public decimal? Free { get; set; }
        public decimal? FreeQty { get; set; }
        public string Free_quantity { get; set; }
        public decimal Gross_Amount { get; set; }
        public decimal? Gross_Dis_Amount { get; set; }
        public string Guid { get; set; }
        public long HeadsOwnerDocId { get; set; }
        public Business.Data.Items Item_ID { get; set; }
        /// <summary>The item's id as the items screen sets it on the opening-stock lines (Item_Id): ItemID.</summary>
        [Dapper.NotMapped] public long Item_Id { get => ItemID; set => ItemID = value; }
        [Dapper.NotMapped] public long Item_id { get; set; }
        [Dapper.NotMapped] public long item_id { get => Item_Id; set => Item_Id = value; }
        [Dapper.NotMapped] public long ITEM_ID { get; set; }
        public long Id { get; set; }
        public DateTime? InvoiceDate { get; set; }
        public string InvoiceNo { get; set; }
        public string Invoice_No { get; set; }
        [Dapper.NotMapped] public string invoice_no { get => Invoice_No; set => Invoice_No = value; }
        public DateTime? Invoice_date { get; set; }
        [Dapper.NotMapped] public DateTime? invoice_date { get => Invoice_date; set => Invoice_date = value; }
        public bool Is_Purchase_invoice_inclusive_flag { get; set; }
        public bool Is_Tax_2_On_Tax { get; set; }
        public bool Is_Tax_3_On_Tax { get; set; }
        public bool Is_Tax_4_On_Tax { get; set; }
        public bool Is_Tax_Inclusive { get; set; }
        public bool Is_item_fright_per { get; set; }
        public bool Is_item_loose_qty { get; set; }
        public Business.Data.Items Item { get; set; }
        [Dapper.NotMapped] public string item { get; set; }
        public string ItemAltName { get; set; }
        public decimal? ItemCostQTy { get; set; }
        [Dapper.NotMapped] public decimal? ItemCostQty { get; set; }
        public decimal? ItemCostQTytax { get; set; }
        public decimal? ItemDiscRate { get; set; }
        public long ItemID { get; set; }
        [Dapper.NotMapped] public long ItemId { get => ItemID; set => ItemID = value; }
        public string ItemName { get; set; }
        public Business.Data.Items ItemObj { get; set; }
        public long ItemStockId { get; set; }
        public long ItemUnit_idOwnerDocId { get; set; }
        public long Item_code { get; set; }
        public long Item_iden { get; set; }
        public string Item_name { get; set; }
        [Dapper.NotMapped] public string item_name { get => Item_name; set => Item_name = value; }
        public Business.Data.Items Items { get; set; }
        public decimal? LastCost { get; set; }
        public decimal? Less_Dis_Percentage { get; set; }
        public string LoadingType { get; set; }
        public long Location_iden { get; set; }
        public long LocationsOwnerDocId { get; set; }
        public decimal? LossExcessQty { get; set; }
        public long Lot_No { get; set; }
        public decimal? MRP { get; set; }
        [Dapper.NotMapped] public decimal? Mrp { get => MRP; set => MRP = value; }
        [Dapper.NotMapped] public decimal? mrp { get => MRP; set => MRP = value; }
        public decimal? MRPRate { get; set; }
        public DateTime? Manu_Date { get; set; }
        public decimal? NetAmount { get; set; }
        public decimal NetAmt { get; set; }
        public decimal? Net_Value { get; set; }
        public decimal? Net_WithoutVAT_Cost { get; set; }
        public decimal? OfferDiscountRate { get; set; }
        public string OldGuid { get; set; }
        public string PO_Number { get; set; }
        public string PaymentMode { get; set; }
        public decimal? Pending_Quantity { get; set; }
        public decimal? Pieces_Qty { get; set; }
        public long PurchaseInvoiceID { get; set; }
        [Dapper.NotMapped] public long PurchaseInvoiceId { get => PurchaseInvoiceID; set => PurchaseInvoiceID = value; }
        public decimal? PurchaseItem_Received_quantity { get; set; }
        public decimal? PurchaseItem_amount { get; set; }
        public string PurchaseItem_batchNo { get; set; }
        public decimal? PurchaseItem_cost_amount { get; set; }
        public long PurchaseItem_discount { get; set; }
        public long PurchaseItem_iden { get; set; }
        public decimal? PurchaseItem_orderQuantity { get; set; }
        public decimal? PurchaseItem_quantity { get; set; }
        public decimal? PurchaseItem_quantity_balance { get; set; }
        public decimal? PurchaseItem_tax { get; set; }
        public string PurchaseItem_type_iden { get; set; }
        public string PurchaseItem_user { get; set; }
        public string Purchase_DocNo2 { get; set; }
        public string Purchase_GateNo { get; set; }
        public string Purchase_PartNo { get; set; }
        public decimal? Purchase_Rate { get; set; }
        public string Purchase_TransferNo { get; set; }
        public string Purchase_Transporter { get; set; }
        [Dapper.NotMapped] public Business.Data.Purchase_header Purchase_header { get; set; }
        public decimal? Purchase_invoice_GST_percent { get; set; }
        public decimal? Purchase_invoice_GST_total { get; set; }
        public decimal? Purchase_invoice_IGST_total { get; set; }
        public decimal? Purchase_invoice_ST_percent { get; set; }
        public decimal? Purchase_invoice_ST_total { get; set; }
        public decimal? Purchase_invoice_cess_value { get; set; }
        public decimal? Purchase_invoice_igst_percent { get; set; }
        public decimal? Purchase_invoice_taxable_value { get; set; }
        public decimal? Purchase_invoice_total { get; set; }
        /// <summary>A line's quantity as the purchase screen's sums and the items screen's opening-stock save read it (Qty): Quantity.</summary>
        [Dapper.NotMapped] public decimal? Qty { get => Quantity; set => Quantity = value; }
        [Dapper.NotMapped] public decimal? qty { get => Qty; set => Qty = value; }
        public decimal? Quantity { get; set; }
        [Dapper.NotMapped] public decimal? quantity { get => Quantity; set => Quantity = value; }
        public decimal? Rate { get; set; }
        [Dapper.NotMapped] public decimal? rate { get => Rate; set => Rate = value; }
        public decimal? ReceivedQty { get; set; }
        public long Reference_Id { get; set; }
        public string Reference_No { get; set; }
        public string Remark { get; set; }
        public string Remarks { get; set; }
        public decimal? SaleCost { get; set; }
        public decimal? SalePrice { get; set; }
        public string Shade { get; set; }
        public decimal? Sold_Qty { get; set; }
        public decimal? Spl_Disc_Rate { get; set; }
        public decimal? StandardPrice { get; set; }
        public int status { get; set; }
        [Dapper.NotMapped] public int Status { get; set; }
        public decimal? StockQty { get; set; }
        public decimal? TAX_AMT { get; set; }
        public decimal? TableDiscRate { get; set; }
        public long Tag_No { get; set; }
        public decimal? Tax { get; set; }
        public long TaxId { get; set; }
        public decimal? Tax_1 { get; set; }
        public decimal? Tax_2 { get; set; }
        public decimal? Tax_3 { get; set; }
        public decimal? Tax_4 { get; set; }
        public decimal Tax_Amount { get; set; }
        public decimal? Tax_Amount_1 { get; set; }
        public decimal? Tax_Amount_2 { get; set; }
        public decimal? Tax_Amount_3 { get; set; }
        public decimal? Tax_Amount_4 { get; set; }
        public decimal? TotalDiscAmount { get; set; }
        public decimal? Total_Qty { get; set; }
        public decimal? Total_receivable { get; set; }
        public long? Trader_Id { get; set; }
        [Dapper.NotMapped] public long trader_id { get; set; }
        public long TransactionNo { get; set; }
        public string TransactionType { get; set; }
        public long UOM_iden { get; set; }
        public string Unique_BatchNo { get; set; }
        public decimal? UnitCost { get; set; }
        public long UnitId { get; set; }
        public long Unit_Id { get; set; }
        public string unit_name { get; set; }
        [Dapper.NotMapped] public string Unit_Name { get => unit_name; set => unit_name = value; }
        public decimal? VATRate { get; set; }
        public decimal? WholeDiscRate { get; set; }
        public decimal? WholeSalePrice { get; set; }
        public decimal? WithoutVAT_Cost { get; set; }
        public decimal? act_qty { get; set; }
        public decimal? act_qty1 { get; set; }
        public decimal? avg_cost { get; set; }
        public long bank_ac_id { get; set; }
        public string barcode { get; set; }
        public decimal? basecost { get; set; }
        public decimal? baseqty { get; set; }
        public string batch { get; set; }
        public long branch { get; set; }
        public long brand_id { get; set; }
        public string brand_name { get; set; }
        public string brn_no { get; set; }
        public string btch_no { get; set; }
        public decimal? cgst { get; set; }
        public decimal? cgst_amt { get; set; }
        public decimal? cgst_amt_tp { get; set; }
        public decimal? cgst_tp { get; set; }
        public decimal cnv_fctr { get; set; }
        public decimal? cost_amt { get; set; }
        public long crd_location_id { get; set; }
        public DateTime? date { get; set; }
        public decimal? deal_price { get; set; }
        public long department_id { get; set; }
        public decimal? det_avg_cost { get; set; }
        public decimal? disc_amt { get; set; }
        public decimal? discount { get; set; }
        public decimal? except_tax_price { get; set; }
        public DateTime? expire_date { get; set; }
        public decimal expiry { get; set; }
        public decimal? fk_rate { get; set; }
        public decimal? gst_per { get; set; }
        public int? gst_per_tp { get; set; }
        public string hsn_code { get; set; }
        public decimal? igst { get; set; }
        public decimal? igst_amt { get; set; }
        public decimal? igst_amt_tp { get; set; }
        public decimal? igst_tp { get; set; }
        public int item_disc { get; set; }
        public decimal? item_disc1 { get; set; }
        public decimal? item_fr { get; set; }
        public decimal? item_lcost { get; set; }
        public decimal? item_unit_qty { get; set; }
        public long itm_location_id { get; set; }
        public decimal? lcost { get; set; }
        public long location { get; set; }
        public long location_id { get; set; }
        public decimal? marate { get; set; }
        public decimal? max_selling_rate { get; set; }
        public long measurement_unit { get; set; }
        public decimal mfg_date { get; set; }
        public int o_s { get; set; }
        public decimal? of_Dis_Amount { get; set; }
        public decimal? original_qty { get; set; }
        public decimal? paid_amount { get; set; }
        public Business.Data.Items printing_name { get; set; }
        public decimal? pur_rate { get; set; }
        public decimal rack { get; set; }
        public string reference_details { get; set; }
        public decimal rodper { get; set; }
        public long row_id { get; set; }
        /// <summary>The line's item as the purchase screen's F7 pick writes and reads it (rtl_item_cd): ItemID.</summary>
        [Dapper.NotMapped] public long rtl_item_cd { get => ItemID; set => ItemID = value; }
        public decimal? sale_price { get; set; }
        public decimal? sale_price_with_tax { get; set; }
        public decimal? sale_rate { get; set; }
        public decimal? sgst { get; set; }
        public decimal? sgst_amt { get; set; }
        public decimal? sgst_amt_tp { get; set; }
        public decimal? sgst_tp { get; set; }
        public decimal? srate { get; set; }
        public decimal? totalInputGstAmount { get; set; }
        public decimal? trans_amount { get; set; }
        public string trans_batch { get; set; }
        public string trans_batchexpiry { get; set; }
        public string trans_billno { get; set; }
        public DateTime trans_expiry { get; set; }
        public decimal? trans_freeqty { get; set; }
        public decimal? trans_freerate { get; set; }
        public decimal? trans_issueqty { get; set; }
        public decimal? trans_mrp { get; set; }
        public decimal? trans_qty { get; set; }
        public decimal? trans_rate { get; set; }
        public string trans_type { get; set; }
        public string transaction_type { get; set; }
        public decimal? trate { get; set; }
        public long u_id { get; set; }
        public long unit { get; set; }
        public long unit_type_id { get; set; }
    }
}
