// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class Estimation_details
    {
        public decimal? Amount { get; set; }
        public string Batch { get; set; }
        [Dapper.NotMapped] public string batch { get => Batch; set => Batch = value; }
        public string BatchNo { get; set; }
        public long BranchId { get; set; }
        public decimal? CGST_Amount { get; set; }
        public decimal? CGST_Percentage { get; set; }
        public decimal? Cess_Amount { get; set; }
        public bool Cess_Compound { get; set; }
        public decimal? Cess_Per_Qty { get; set; }
        public decimal? Cess_Percentage { get; set; }
        public decimal? Cess_Qty_Amount { get; set; }
        public string Color { get; set; }
        public string Comments { get; set; }
        public DateTime? CreatedDate { get; set; }
        public long? CreatedUserId { get; set; }
        public long Customer_id { get; set; }
        public string Description { get; set; }
        public decimal? DiscountAmount { get; set; }
        public decimal? Discount_Amount { get; set; }
        public decimal? Discount_percentage { get; set; }
        public long EstHeader_RNo { get; set; }
        public DateTime? Estimate_Date { get; set; }
        public long Estimate_No { get; set; }
        public DateTime? Estimation_date { get; set; }
        public long Estimation_header_id { get; set; }
        public decimal Ex_VAT { get; set; }
        public DateTime? ExpiryDate { get; set; }
        public decimal? Free_Qty { get; set; }
        public decimal? IGST_Amount { get; set; }
        public bool IGST_Compound { get; set; }
        public decimal? IGST_Percentage { get; set; }
        public long InvP_mode_id { get; set; }
        public bool Is_Mandatory { get; set; }
        public Business.Data.Items Item { get; set; }
        public string ItemDescription { get; set; }
        public long ItemGroupType { get; set; }
        public long ItemId { get; set; }
        public bool ItemRowChanged { get; set; }
        public long Item_Id { get; set; }
        [Dapper.NotMapped] public long Item_id { get => Item_Id; set => Item_Id = value; }
        public string Item_Text { get; set; }
        public long LedgerId { get; set; }
        public int Line_Status { get; set; }
        public long Location_id { get; set; }
        public DateTime? MfgDate { get; set; }
        public long Model_No { get; set; }
        public string ModifiedBy { get; set; }
        public DateTime? ModifiedDate { get; set; }
        public long ModifiedUserId { get; set; }
        public decimal? Mrp { get; set; }
        public string PartNo { get; set; }
        public string Product { get; set; }
        public long Product_RNo { get; set; }
        public decimal? Qty { get; set; }
        public decimal? Quantity { get; set; }
        public decimal? Rate { get; set; }
        public long RefBatchID { get; set; }
        public long RefItemID { get; set; }
        public long RefTaxID { get; set; }
        public string Remarks { get; set; }
        public decimal? SGST_Amount { get; set; }
        public bool SGST_Compound { get; set; }
        public decimal? SGST_Percentage { get; set; }
        public string Serial_No { get; set; }
        public Business.Data.Service_Schedule ServiceSchedule { get; set; }
        public Business.Data.Service_Schedule ServiceScheduleRow { get; set; }
        public Business.Data.Service_Schedule Service_Schedule { get; set; }
        public string Size { get; set; }
        public decimal? Stock { get; set; }
        public bool StockVerified { get; set; }
        public int Sync_Status { get; set; }
        public decimal? TaxPerc { get; set; }
        public bool Tax_Inclusive { get; set; }
        public decimal Tax_amount { get; set; }
        public decimal? Tax_type { get; set; }
        public long UnitId { get; set; }
        public string UnitName { get; set; }
        public decimal? Unit_cost { get; set; }
        public long Unit_id { get; set; }
        public string Unit_name { get; set; }
        public string Warranty { get; set; }
        public decimal? line_total { get; set; }
        public long material_id { get; set; }
        public long pid { get; set; }
        public Business.Data.Items selectedItem { get; set; }
        public decimal? sell_price { get; set; }
    }
}
