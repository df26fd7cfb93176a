// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class General_Ledger
    {
        public string A { get; set; }
        public long AccountID { get; set; }
        public long Account_Number { get; set; }
        public decimal? Amount { get; set; }
        [Dapper.NotMapped] public decimal? amount { get => Amount; set => Amount = value; }
        public long BILL_CASH_HEAD { get; set; }
        public DateTime? BILL_DATE { get; set; }
        public decimal? Balance { get; set; }
        [Dapper.NotMapped] public decimal? balance { get => Balance; set => Balance = value; }
        public string BalanceType { get; set; }
        public List<Business.Data.Invoice_BillWise_payment> BillWisePayment { get; set; } = new List<Business.Data.Invoice_BillWise_payment>();
        public List<Business.Data.Invoice_BillWise_payment> BillWisePayments { get; set; } = new List<Business.Data.Invoice_BillWise_payment>();
        public string BookType { get; set; }
        public long BranchId { get; set; }
        public string CD_Text { get; set; }
        public long COMP_ID { get; set; }
        public long? CREATED_BY { get; set; }
        public DateTime? CREATED_DATE { get; set; }
        public decimal? CREDIT { get; set; }
        [Dapper.NotMapped] public decimal? Credit { get => CREDIT; set => CREDIT = value; }
        [Dapper.NotMapped] public decimal? credit { get => CREDIT; set => CREDIT = value; }
        public DateTime? Cheque_Date { get; set; }
        public string Company { get; set; }
        public long ConsignDepositID { get; set; }
        public decimal? credit_balance { get; set; }
        public DateTime? DATE { get; set; }
        [Dapper.NotMapped] public DateTime? Date { get => DATE; set => DATE = value; }
        public decimal? DEBIT { get; set; }
        [Dapper.NotMapped] public decimal? Debit { get => DEBIT; set => DEBIT = value; }
        [Dapper.NotMapped] public decimal? debit { get => DEBIT; set => DEBIT = value; }
        public long? DateStamp { get; set; }
        public decimal? debit_balance { get; set; }
        public string entry_type { get; set; }
        public string FinYear { get; set; }
        public string G { get; set; }
        public string GENERAL_REMARKS { get; set; }
        public Business.Data.Heads Head { get; set; }
        public long HeadId { get; set; }
        [Dapper.NotMapped] public long HeadID { get => HeadId; set => HeadId = value; }
        public long Head_Id { get; set; }
        [Dapper.NotMapped] public long? head_id { get; set; }
        public decimal? Head_Rate_1 { get; set; }
        public Business.Data.Heads Heads { get; set; }
        public string Heads_groups { get; set; }
        public long ID { get; set; }
        public string InvItemIds { get; set; }
        public List<Business.Data.Invoice_BillWise_payment> Inv_BillWise_payment { get; set; } = new List<Business.Data.Invoice_BillWise_payment>();
        public DateTime? Inv_Date { get; set; }
        public ObservableCollection<Business.Data.Invoice_BillWise_payment> InvoicePaymentColl { get; set; } = new ObservableCollection<Business.Data.Invoice_BillWise_payment>();
        public bool IsVoucherEntry { get; set; }
        public string L { get; set; }
        public DateTime? LAST_UPDATE { get; set; }
        public long LEDGER_HEAD { get; set; }
        public string ledger_mode { get; set; }
        public decimal? LedgerBalance { get; set; }
        public long LedgerID { get; set; }
        public int LedgerIdx { get; set; }
        public string Note { get; set; }
        public Business.Data.Heads OHead { get; set; }
        public decimal? OpeningBalance { get; set; }
        public string PR { get; set; }
        public string Party_Account_Name { get; set; }
        public ObservableCollection<Business.Data.Invoice_BillWise_payment> PaymentCollection { get; set; } = new ObservableCollection<Business.Data.Invoice_BillWise_payment>();
        public string ProcessType { get; set; }
        public string Remarks { get; set; }
        public string ST { get; set; }
        public string SU { get; set; }
        public bool Special_Pair { get; set; }
        public string TableName { get; set; }
        public DateTime? TransDate { get; set; }
        public DateTime? Trans_Date { get; set; }
        public string Type { get; set; }
        public long USER_ID { get; set; }
        public string Undo { get; set; }
        public string VOUCHER_NO { get; set; }
        public string VOUCHER_TYPE { get; set; }
        [Dapper.NotMapped] public string voucher_type { get => VOUCHER_TYPE; set => VOUCHER_TYPE = value; }
        public string V_NO { get; set; }
        [Dapper.NotMapped] public string V_No { get => V_NO; set => V_NO = value; }
        public decimal? base_balance { get; set; }
        public string base_transaction_type { get; set; }
        public long company_id { get; set; }
        public decimal? cramt { get; set; }
        public decimal? credit_amt { get; set; }
        public decimal? debit_amt { get; set; }
        public string department { get; set; }
        public string dr_cr { get; set; }
        public decimal? dramt { get; set; }
        public string effect { get; set; }
        /// <summary>The balance's side (FinancialReportViewModel reads it as dc).</summary>
        [Dapper.NotMapped] public string dc { get => effect; set => effect = value; }
        public string ex2 { get; set; }
        public string ex4 { get; set; }
        public decimal? fic_cre_bal { get; set; }
        public decimal? fic_deb_bal { get; set; }
        public string head_group { get; set; }
        public long head_group_id { get; set; }
        public string head_name { get; set; }
        public string header { get; set; }
        public long iHeadId { get; set; }
        public DateTime? invoice_date { get; set; }
        public decimal? inward_amount { get; set; }
        public decimal? inward_qty { get; set; }
        public decimal? lc_rate { get; set; }
        public string ledger_id { get; set; }
        public long m_AccountFK { get; set; }
        public decimal? m_Credit { get; set; }
        public DateTime? m_Date { get; set; }
        public decimal? m_Debit { get; set; }
        public string m_Description { get; set; }
        public long? m_General_LedgerPK { get; set; }
        public string m_Reference { get; set; }
        public string mailing_address { get; set; }
        public string master_voucher_type { get; set; }
        public decimal? nDebit { get; set; }
        public string narration { get; set; }
        public decimal? opening_balance { get; set; }
        public decimal? outward_amount { get; set; }
        public decimal? outward_qty { get; set; }
        public DateTime? ref_date { get; set; }
        public string ref_no { get; set; }
        public string ref_type { get; set; }
        public string title { get; set; }
    }
}
