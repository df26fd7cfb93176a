// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class Invoice_BillWise_payment
    {
        public decimal? AMOUNT { get; set; }
        [Dapper.NotMapped] public decimal? Amount { get => AMOUNT; set => AMOUNT = value; }
        public decimal? Accountbalnce { get; set; }
        public decimal? AdjAmtCr { get; set; }
        public decimal? AdjAmtDr { get; set; }
        public string AdvanceOriginalOutstanding { get; set; }
        public DateTime BILL_DATE { get; set; }
        public long BILL_ID { get; set; }
        public string BILL_NO { get; set; }
        public string BILL_TYPE { get; set; }
        public decimal? Balance { get; set; }
        public decimal? BalanceAmount { get; set; }
        public string BalanceType { get; set; }
        public decimal? BillAmount { get; set; }
        [Dapper.NotMapped] public decimal? Billamount { get => BillAmount; set => BillAmount = value; }
        public DateTime BillDate { get; set; }
        public string BillName { get; set; }
        public string BillNo { get; set; }
        public string BillWiseType { get; set; }
        public long Billwiseid { get; set; }
        public long BranchId { get; set; }
        [Dapper.NotMapped] public Business.Data.cashbook ContraLedger { get; set; }
        public decimal? Cramt { get; set; }
        public string Crdr { get; set; }
        public int? CreditDays { get; set; }
        public int Days { get; set; }
        public string DocType { get; set; }
        public decimal? DrAmt { get; set; }
        public string DrCr { get; set; }
        public DateTime? DueDate { get; set; }
        public string GroupName { get; set; }
        public long HeadID { get; set; }
        [Dapper.NotMapped] public long HeadId { get => HeadID; set => HeadID = value; }
        public long HeadsID { get; set; }
        public long InvoiceID { get; set; }
        public decimal? InvoicePaymentAmount { get; set; }
        public List<Business.Data.Ledger> LedgerColl { get; set; } = new List<Business.Data.Ledger>();
        public int LedgerId { get; set; }
        public string Narration { get; set; }
        public string NetBalance { get; set; }
        public decimal? OLD_AMOUNT { get; set; }
        public decimal? OrguinalBillamount { get; set; }
        public int OverDueDays { get; set; }
        public decimal? Overallbalnce { get; set; }
        public long Paid { get; set; }
        public decimal? PaidAmount { get; set; }
        public long PartyGroupID { get; set; }
        public long PartyID { get; set; }
        public string PartyName { get; set; }
        public decimal? PendingAmount { get; set; }
        public long Pid { get; set; }
        public string RefNo { get; set; }
        public decimal? RunningBillAmount { get; set; }
        public string Tran_Type { get; set; }
        public string VoucherType { get; set; }
        public decimal? debit { get; set; }
        public long iRefId { get; set; }
    }
}
