// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class Sales_header
    {
        public long? Account_Id { get; set; }
        public decimal? AdditionalChargesAmt { get; set; }
        public decimal? Advance_amount { get; set; }
        public string AgainstForm { get; set; }
        public decimal? Amount { get; set; }
        public decimal? BalanceAmount { get; set; }
        public DateTime? BillDate { get; set; }
        public decimal? BillDiscount { get; set; }
        public string BillNo { get; set; }
        public DateTime? Bill_date { get; set; }
        [Dapper.NotMapped] public DateTime? Bill_Date { get => Bill_date; set => Bill_date = value; }
        public string Bill_no { get; set; }
        [Dapper.NotMapped] public long bill_no { get; set; }
        public long Brokerage { get; set; }
        public decimal? BrokerageAmount { get; set; }
        public long? BrokerageID { get; set; }
        public decimal? BrokeragePercentage { get; set; }
        public decimal? Cash_Received { get; set; }
        public decimal? CGSTTaxAmt { get; set; }
        public bool Cashorcredcust { get; set; }
        public long CounterId { get; set; }
        public string CouponCode { get; set; }
        public string CouponDiscountId { get; set; }
        public string Coupon_Code { get; set; }
        public string CouponsCode { get; set; }
        public long Create_user { get; set; }
        public long Cust_Id { get; set; }
        public string CustomField1 { get; set; }
        public string CustomField10 { get; set; }
        public string CustomField2 { get; set; }
        public string CustomField3 { get; set; }
        public string CustomField4 { get; set; }
        public string CustomField5 { get; set; }
        public string CustomField6 { get; set; }
        public string CustomField7 { get; set; }
        public string CustomField8 { get; set; }
        public string CustomField9 { get; set; }
        public long? CustomerID { get; set; }
        [Dapper.NotMapped] public long CustomerId { get; set; }
        public string CustomerTra { get; set; }
        public DateTime? Date { get; set; }
        public DateTime? Date_ { get; set; }
        public decimal? DiAmount { get; set; }
        public decimal? Discount_amount { get; set; }
        public decimal? Discount_per { get; set; }
        public string DispatchThrough { get; set; }
        public DateTime? DueDate { get; set; }
        public int EstimationStatus { get; set; }
        public int? Extra_charge { get; set; }
        public decimal? Freight_charge { get; set; }
        public long Head_id { get; set; }
        public long ID { get; set; }
        [Dapper.NotMapped] public long? Id { get; set; }
        [Dapper.NotMapped] public long id { get => ID; set => ID = value; }
        public decimal? IGSTTaxAmt { get; set; }
        public string InvNo { get; set; }
        public DateTime? InvoiceDate { get; set; }
        public string InvoiceNo { get; set; }
        public bool IsCopy { get; set; }
        public bool IsGST { get; set; }
        public decimal? KFCCessAmount { get; set; }
        public long LocationId { get; set; }
        public decimal? MakingCharge { get; set; }
        public long Modified_user { get; set; }
        public string Narration { get; set; }
        public decimal? NetAmount { get; set; }
        public decimal? Net_Amount { get; set; }
        [Dapper.NotMapped] public decimal? Net_amount { get => Net_Amount; set => Net_Amount = value; }
        public decimal? Net_amt { get; set; }
        [Dapper.NotMapped] public decimal? Net_Amt { get => Net_amt; set => Net_amt = value; }
        public string OrderSourceBillMsg { get; set; }
        public decimal? Other_charge { get; set; }
        public decimal? Packing_charge { get; set; }
        public long Payment_type { get; set; }
        public DateTime? PostedDate { get; set; }
        public long PriceInformationID { get; set; }
        public long? Price_Id { get; set; }
        public long? Price_List_ID { get; set; }
        [Dapper.NotMapped] public long? price_list_id { get => Price_List_ID; set => Price_List_ID = value; }
        public long RefCashAccountID { get; set; }
        public long RefHeadID { get; set; }
        public string RefWO { get; set; }
        public decimal? Returns_amount { get; set; }
        public string RoundOff { get; set; }
        public decimal? Round_off { get; set; }
        public long Sales_Datetime { get; set; }
        [Dapper.NotMapped] public List<Business.Data.Sales_payment> Sales_payments { get => Sales_Payment; set => Sales_Payment = value; }
        public long Sales_Tid { get; set; }
        public decimal? SGSTTaxAmt { get; set; }
        public string SaleOrderBillIds { get; set; }
        public decimal? SaleableNetAmount { get; set; }
        public long SalesLedgerID { get; set; }
        public List<Business.Data.Sales_payment> SalesPayment { get; set; } = new List<Business.Data.Sales_payment>();
        public List<Business.Data.Sales_payment> SalesPaymentDetails { get; set; } = new List<Business.Data.Sales_payment>();
        public string SalesType { get; set; }
        public DateTime Sales_Date { get; set; }
        public long Sales_Header_PKey { get; set; }
        public List<Business.Data.Sales_invoice> Sales_Invoice { get; set; } = new List<Business.Data.Sales_invoice>();
        public List<Business.Data.Sales_payment> Sales_Payment { get; set; } = new List<Business.Data.Sales_payment>();
        [Dapper.NotMapped] public List<Business.Data.Sales_payment> Sales_payment { get => Sales_Payment; set => Sales_Payment = value; }
        public string Sales_Type { get; set; }
        public long Sales_no { get; set; }
        public List<Business.Data.Sales_payment> Sales_payments_collection { get; set; } = new List<Business.Data.Sales_payment>();
        public decimal? Service_charge { get; set; }
        public long Session_id { get; set; }
        public string Special { get; set; }
        public decimal? SubTotalAmount { get; set; }
        public Business.Data.AddressLocation Supply_Location { get; set; }
        public long? Tranasactor_Id { get; set; }
        public DateTime? Transaction_Date { get; set; }
        public string Transaction_No { get; set; }
        public long TxnId { get; set; }
        public string Type { get; set; }
        public string Type1 { get; set; }
        public long UId { get; set; }
        public DateTime bill_dt { get; set; }
        public long bill_transaction_number { get; set; }
        public long? customer_id { get; set; }
        public Business.Data.Customer_Master customer_master { get; set; }
        public List<Business.Data.Sales_invoice> itemColl { get; set; } = new List<Business.Data.Sales_invoice>();
        public string note { get; set; }
        public string place_of_supply { get; set; }
        public long reference_number { get; set; }
        public Business.Data.Users sales_header_performed_by_user { get; set; }
        public Business.Data.Users sales_header_performed_on_user { get; set; }
        public long sales_number { get; set; }
        public long sales_return_id { get; set; }
        public long sh_id { get; set; }
        public decimal? total_amount { get; set; }
        public long? transaction_performed_by { get; set; }
        public long? transaction_performed_on { get; set; }
    }
}
