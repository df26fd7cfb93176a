// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class Estimation_header
    {
        public decimal? Additional_Charges { get; set; }
        public long BranchId { get; set; }
        public long Branch_RNO { get; set; }
        public long? Brokerage_id { get; set; }
        public long? Cash_Cust_Id { get; set; }
        public DateTime? CreatedDate { get; set; }
        public long CreatedOn { get; set; }
        public long? CreatedUserId { get; set; }
        public long CustomerId { get; set; }
        [Dapper.NotMapped] public long CustomerID { get => CustomerId; set => CustomerId = value; }
        public long Customer_RNo { get; set; }
        public long Customer_id { get; set; }
        public DateTime Date { get; set; }
        public string Delivery_Terms { get; set; }
        public List<Business.Data.Estimation_details> Details { get; set; } = new List<Business.Data.Estimation_details>();
        public DateTime? Estimate_Date { get; set; }
        public long Estimate_No { get; set; }
        [Dapper.NotMapped] public long EstimateNo { get => Estimate_No; set => Estimate_No = value; }
        public DateTime EstimationDate { get; set; }
        public List<Business.Data.Estimation_details> EstimationDetails { get; set; } = new List<Business.Data.Estimation_details>();
        public long EstimationNo { get; set; }
        public DateTime Estimation_date { get; set; }
        public long Estimation_header_PKey { get; set; }
        public long Estimation_header_id { get; set; }
        public long Estimation_id { get; set; }
        public long Id { get; set; }
        public long InvP_mode_id { get; set; }
        public long LedgerAccountId { get; set; }
        public long? LedgerId { get; set; }
        [Dapper.NotMapped] public long LedgerID { get; set; }
        public decimal? Less_Amount { get; set; }
        public long LocationId { get; set; }
        public long Location_id { get; set; }
        public DateTime? ModifiedDate { get; set; }
        public long ModifiedUserId { get; set; }
        public string Name { get; set; }
        public decimal? Net_Amount { get; set; }
        public string Notes { get; set; }
        public string Num_Text { get; set; }
        public string Payment_Terms { get; set; }
        public string Payment_type { get; set; }
        public long PriceInformationId { get; set; }
        public long RefCashAccountID { get; set; }
        public long RefHeadID { get; set; }
        public long RefLocationID { get; set; }
        public long Reference_No { get; set; }
        public long SalesBillId { get; set; }
        public string Serial { get; set; }
        public int Status { get; set; }
        public long? Store_id { get; set; }
        public int Sync_Status { get; set; }
        public DateTime? Transaction_date { get; set; }
        public string Valid_Till { get; set; }
        public long WorkOrderRNo { get; set; }
        public string entryuser { get; set; }
        public long inv_locRNo { get; set; }
    }
}
