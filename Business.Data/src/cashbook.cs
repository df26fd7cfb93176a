// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class cashbook
    {
        public string A { get; set; }
        public long BILL_CASH_HEAD { get; set; }
        public string BookType { get; set; }
        public long? CREATED_BY { get; set; }
        public DateTime? CREATED_DATE { get; set; }
        public decimal? CREDIT { get; set; }
        [Dapper.NotMapped] public decimal? Credit { get => CREDIT; set => CREDIT = value; }
        public decimal? CreditAmount { get; set; }
        [Dapper.NotMapped] public decimal? creditamount { get => CreditAmount; set => CreditAmount = value; }
        public DateTime DATE { get; set; }
        [Dapper.NotMapped] public DateTime? Date { get; set; }
        public decimal? Debit { get; set; }
        [Dapper.NotMapped] public decimal? DEBIT { get => Debit; set => Debit = value; }
        public long? DateStamp { get; set; }
        public decimal? DebitAmount { get; set; }
        public decimal? DebitOB { get; set; }
        public string FinYear { get; set; }
        public DateTime? From_Date { get; set; }
        public string G { get; set; }
        public string GENERAL_REMARKS { get; set; }
        public long HEAD_ID { get; set; }
        public long? HeadId { get; set; }
        public string L { get; set; }
        public DateTime? LAST_UPDATE { get; set; }
        public string Particulars { get; set; }
        public string ST { get; set; }
        public string SU { get; set; }
        public string T_CODE { get; set; }
        public long USER_ID { get; set; }
        public string Voucher_Type { get; set; }
        [Dapper.NotMapped] public string voucher_type { get => Voucher_Type; set => Voucher_Type = value; }
        [Dapper.NotMapped] public string VOUCHER_TYPE { get => Voucher_Type; set => Voucher_Type = value; }
        public string V_NO { get; set; }
        public string VoucherNo { get; set; }
        public string Voucher_No { get; set; }
        [Dapper.NotMapped] public string voucher_no { get => Voucher_No; set => Voucher_No = value; }
        public string cash_type { get; set; }
        public long ledger_id { get; set; }
        public string master_voucher_type { get; set; }
        public string narration { get; set; }
        public decimal? purchase_amount { get; set; }
        public DateTime? ref_date { get; set; }
        public string ref_no { get; set; }
        public string ref_type { get; set; }
        public decimal? sales_amount { get; set; }
        public string sign { get; set; }
        public DateTime? trdDate { get; set; }
        public DateTime? v_Date { get; set; }
    }
}
