// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class Stock_Register_Ledger : Stock_register
    {
        public decimal? Additional_Cost { get; set; }
        [Dapper.NotMapped] public decimal? amount { get => Amount; set => Amount = value ?? 0; }
        public string ApproxWeight { get; set; }
        public long AuthFromBranchID { get; set; }
        public long AuthToBranchID { get; set; }
        public long Auto_Stock_Id { get; set; }
        public decimal? Avg_Cost { get; set; }
        public decimal? Balance_Quantity { get; set; }
        public long BatchId { get; set; }
        public string BatchNo { get; set; }
        public string Batch_No { get; set; }
        [Dapper.NotMapped] public string batch_no { get => Batch_No; set => Batch_No = value; }
        public long Batch_number { get; set; }
        public long Brand_Id { get; set; }
        public long Color_Id { get; set; }
        public Business.Data.Constants.CostingMethod? CostingMethod { get; set; }
        public long DepartmentId { get; set; }
        public long Design_Id { get; set; }
        public bool Display { get; set; }
        public DateTime? ExpDate { get; set; }
        public DateTime? Expire_Date { get; set; }
        public DateTime? Expiry_Date { get; set; }
        [Dapper.NotMapped] public DateTime? expiry_date { get => Expiry_Date; set => Expiry_Date = value; }
        public string FieldName { get; set; }
        public int Group_Type { get; set; }
        public string HSN { get; set; }
        public decimal? IN_Quantity { get; set; }
        public decimal? IN_Stock_Qty_Multiplier { get; set; }
        public decimal Incoimg_Stock { get; set; }
        public long Inventory_Ledger_Id { get; set; }
        public bool? IsEditable { get; set; }
        public bool IsNewRow { get; set; }
        public bool Is_New { get; set; }
        public bool Is_Serial_tracking { get; set; }
        public decimal? IssueQty { get; set; }
        public decimal? IssueWeight { get; set; }
        public decimal? Issued_Quantity { get; set; }
        public Business.Data.Items Item { get; set; }
        public Business.Data.Items ItemDetail { get; set; }
        public string ItemName { get; set; }
        public string ItemUnitName { get; set; }
        public decimal? ItemWeight { get; set; }
        public string Item_Code { get; set; }
        public decimal? Item_Cost_price { get; set; }
        [Dapper.NotMapped] public long item_id { get => Item_Id; set => Item_Id = value; }
        [Dapper.NotMapped] public long Item_ID { get => Item_Id; set => Item_Id = value; }
        public string Item_Image { get; set; }
        public decimal? Item_MRP { get; set; }
        [Dapper.NotMapped] public string Item_Name { get => Item_name; set => Item_name = value; }
        public decimal? Item_Purchase_Price { get; set; }
        public decimal? Item_SalesPrice { get; set; }
        public decimal? Item_SalesPrice_Inclusive_of_Tax { get; set; }
        public decimal? Item_WSP { get; set; }
        public decimal? Item_Warehouse_Balance_Quantity_End { get; set; }
        public string Item_description { get; set; }
        public long Item_ref_no { get; set; }
        public Business.Data.Items Items { get; set; }
        public int JournalType { get; set; }
        public long LedgerCode { get; set; }
        public long location { get; set; }
        [Dapper.NotMapped] public long Location { get => location; set => location = value; }
        public long Location_id { get; set; }
        public decimal? MRP { get; set; }
        [Dapper.NotMapped] public decimal? mrp { get => MRP; set => MRP = value; }
        public DateTime? Manufacturing_date { get; set; }
        public long Material_movement_no { get; set; }
        public int Material_movement_type { get; set; }
        public DateTime? MfgDate { get; set; }
        public decimal? OUT_Quantity { get; set; }
        public decimal? OtherCharge { get; set; }
        public decimal? Physical_Quantity { get; set; }
        public decimal? Physical_Total { get; set; }
        public decimal? Purchase_Rate { get; set; }
        public double? QtyCBF { get; set; }
        public decimal? Quantity { get; set; }
        [Dapper.NotMapped] public decimal? quantity { get => Quantity; set => Quantity = value; }
        public decimal? rate { get; set; }
        [Dapper.NotMapped] public decimal? Rate { get => rate; set => rate = value; }
        public decimal? ReceiptQty { get; set; }
        public string Reference_id { get; set; }
        public string Remarks { get; set; }
        [Dapper.NotMapped] public string remarks { get => Remarks; set => Remarks = value; }
        public decimal? Retail_Rate { get; set; }
        public string Row_Hash { get; set; }
        public decimal? SalePrice { get; set; }
        public Business.Data.Items SelectedItem { get; set; }
        public string Serial_No { get; set; }
        [Dapper.NotMapped] public string serial_no { get => Serial_No; set => Serial_No = value; }
        public long Size_Id { get; set; }
        public int Status_Code { get; set; }
        public decimal? Stock { get; set; }
        public long Style_Id { get; set; }
        public DateTime Takendate { get; set; }
        public string To_Branch_Name { get; set; }
        public long To_Loc_Id { get; set; }
        public long TransactionNo { get; set; }
        public string TransactionType { get; set; }
        public string Transaction_Code { get; set; }
        public string Txn_Type { get; set; }
        public long UOMId { get; set; }
        public int UOM_Unit { get; set; }
        public decimal? UnitCost { get; set; }
        public string UnitName { get; set; }
        public decimal? UnitRate { get; set; }
        public string UnitTypeName { get; set; }
        public decimal? Unit_Cost { get; set; }
        public long Unit_Id { get; set; }
        public long Unit_Type_Id { get; set; }
        [Dapper.NotMapped] public long Unit_Type_ID { get => Unit_Type_Id; set => Unit_Type_Id = value; }
        [Dapper.NotMapped] public long unit_type_id { get => Unit_Type_Id; set => Unit_Type_Id = value; }
        public string Unit_Type_Name { get; set; }
        [Dapper.NotMapped] public string unit_type_name { get => Unit_Type_Name; set => Unit_Type_Name = value; }
        public string Units { get; set; }
        public decimal? Value { get; set; }
        public int VoucherType { get; set; }
        public decimal? WSP { get; set; }
        public decimal? Weighted_Avg_Purchase_Price { get; set; }
        public decimal? WholeSalePrice { get; set; }
        public int adjust_type { get; set; }
        public int auto_ref_no { get; set; }
        public string barcode { get; set; }
        public string batch { get; set; }
        public DateTime? batch_date { get; set; }
        public decimal? book_qty { get; set; }
        public string company_code { get; set; }
        public decimal? cost { get; set; }
        public decimal? cost_rate { get; set; }
        public long currency_id { get; set; }
        public decimal? current_stock { get; set; }
        public decimal? difference { get; set; }
        public decimal? discount_amt { get; set; }
        public DateTime? exp_dt { get; set; }
        public bool is_editable { get; set; }
        public bool is_modified { get; set; }
        public int item_type_id { get; set; }
        public long location_ref_no { get; set; }
        public string m_Description { get; set; }
        public long m_Location { get; set; }
        public decimal? m_Value { get; set; }
        public decimal? material_transfer_in { get; set; }
        public DateTime? mfd_dt { get; set; }
        public decimal? new_qty { get; set; }
        public decimal? old_qty { get; set; }
        public long part_no { get; set; }
        public decimal? purchase_cost { get; set; }
        public decimal? qty_out_kgs_mtrs_nos { get; set; }
        public DateTime? ref_date { get; set; }
        public DateTime? ref_datetime { get; set; }
        public string reference { get; set; }
        public long section_id { get; set; }
        public int separate_inventory_flag { get; set; }
        public string source_ref1 { get; set; }
        public string source_remarks { get; set; }
        public int status { get; set; }
        public long stock_header_id { get; set; }
        public string stock_item_name { get; set; }
        public int stock_register_type { get; set; }
        public int stock_type { get; set; }
        public string sub_location { get; set; }
        public decimal? total_amount { get; set; }
        public int transaction_type { get; set; }
        public string txn_id { get; set; }
        public int type { get; set; }
        public string unit_name { get; set; }
        public long unit_ref_no { get; set; }
        public long unit_type { get; set; }
        public long voucher_no { get; set; }
        public string weight_kgs { get; set; }
    }
}
