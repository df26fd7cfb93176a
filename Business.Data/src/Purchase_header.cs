// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class Purchase_header
    {
        public decimal? BillAmt { get; set; }
        public long Branch_Id { get; set; }
        public long BusinessId { get; set; }
        public DateTime? Consignment_Date { get; set; }
        public decimal conv_rate { get; set; }
        public DateTime? Date { get; set; }
        public decimal Discount { get; set; }
        public string Email { get; set; }
        public decimal? fright_amt { get; set; }
        public decimal? fright_per { get; set; }
        public long fy_id { get; set; }
        public int Head_Id { get; set; }
        public long HeadsOwnerDocId { get; set; }
        public long in_sup { get; set; }
        public decimal? InvAmount { get; set; }
        public DateTime? InvDate { get; set; }
        public DateTime? Inv_Date { get; set; }
        public long Inv_No { get; set; }
        public string Inv_Type { get; set; }
        public long Invoice { get; set; }
        public DateTime? InvoiceDate { get; set; }
        public string InvoiceNo { get; set; }
        public string InvoiceNumber { get; set; }
        public DateTime? Invoice_date { get; set; }
        [Dapper.NotMapped] public DateTime? invoice_date { get => Invoice_date; set => Invoice_date = value; }
        public string LoadingType { get; set; }
        public long Location { get; set; }
        public string PaymentMode { get; set; }
        public string PhoneNumber { get; set; }
        public long PriceInformationId { get; set; }
        public long Price_Id { get; set; }
        public List<Business.Data.Purchase_invoice> PurchaseInvoice { get; set; } = new List<Business.Data.Purchase_invoice>();
        public string PurchaseType { get; set; }
        public string RefNo { get; set; }
        [Dapper.NotMapped] public string Refno { get => RefNo; set => RefNo = value; }
        public string remark { get; set; }
        [Dapper.NotMapped] public string Remark { get => remark; set => remark = value; }
        public string SupplierInvNo { get; set; }
        public decimal? Total_amt { get; set; }
        public decimal? Total_receivable { get; set; }
        public decimal? TradeAmt { get; set; }
        public long TradeId { get; set; }
        public long TraderId { get; set; }
        public long Trader_Id { get; set; }
        public string TranName { get; set; }
        public DateTime? bill_dt { get; set; }
        public string bill_no { get; set; }
        public long company_id { get; set; }
        public string ex1 { get; set; }
        public string ex3 { get; set; }
        public long gate_outward_no { get; set; }
        public int genseries { get; set; }
        public long h_id { get; set; }
        public int in_pur { get; set; }
        public long location_id { get; set; }
        public DateTime? login_date { get; set; }
        public long login_id { get; set; }
        public long party_id { get; set; }
        public DateTime? party_inv_dt { get; set; }
        public string party_inv_dt_txt { get; set; }
        public long party_inv_no { get; set; }
        public long? plant_id { get; set; }
        public List<Business.Data.Purchase_invoice> purchase_invoice { get; set; } = new List<Business.Data.Purchase_invoice>();
        public decimal? qty { get; set; }
        public string reference { get; set; }
        public string remarks { get; set; }
        public long salesman_id { get; set; }
        public long? supplier_id { get; set; }
        public long tax_on_pinv { get; set; }
        public DateTime? tdate { get; set; }
        public long trander_id { get; set; }
        public long transaction_id { get; set; }
        public string transaction_type { get; set; }
        public string type { get; set; }
        public long u_id { get; set; }
        public long veh_no { get; set; }
        public DateTime? voc_date { get; set; }
        public int voc_type { get; set; }
    }
}
