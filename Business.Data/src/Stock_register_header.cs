// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class Stock_register_header
    {
        public long AuthFromBranchID { get; set; }
        public long AuthToBranchID { get; set; }
        public long Branch_Id { get; set; }
        public DateTime Created { get; set; }
        public string Createdby { get; set; }
        public long? Entered_By { get; set; }
        public long FromRegisterNo { get; set; }
        public long From_Loc_Id { get; set; }
        public long ID { get; set; }
        [Dapper.NotMapped] public long Id { get => ID; set => ID = value; }
        [Dapper.NotMapped] public long id { get => ID; set => ID = value; }
        public long ItemId { get; set; }
        public DateTime JournalDate { get; set; }
        public DateTime? Lastupdate { get; set; }
        public long? Lastupdatedby { get; set; }
        public long Location_Id { get; set; }
        public long Material_movement_no { get; set; }
        public int Material_movement_type { get; set; }
        public DateTime? Reference_movement_dt { get; set; }
        public long Reference_movement_no { get; set; }
        public long? Refid { get; set; }
        public string ServiceDetailId { get; set; }
        public decimal SourceFromRegisterNo { get; set; }
        public List<Business.Data.Stock_register> SourceLedgers { get; set; } = new List<Business.Data.Stock_register>();
        public List<Business.Data.Stock_Register_Ledger> StockRegisters { get; set; } = new List<Business.Data.Stock_Register_Ledger>();
        public List<Business.Data.Stock_register> Stock_Register { get; set; } = new List<Business.Data.Stock_register>();
        public List<Business.Data.Stock_Register_Ledger> Stock_Register_Ledger { get; set; } = new List<Business.Data.Stock_Register_Ledger>();
        public DateTime Takendate { get; set; }
        public List<Business.Data.Stock_register> TargetLedgers { get; set; } = new List<Business.Data.Stock_register>();
        public int ToServicDocumentNo { get; set; }
        public int ToServicNo { get; set; }
        public long? To_Loc_Id { get; set; }
        public long TransVoucherNo { get; set; }
        public List<Business.Data.Stock_Register_Ledger> Transactions { get; set; } = new List<Business.Data.Stock_Register_Ledger>();
        public string Transtype { get; set; }
        public string Txn_Type { get; set; }
        public string WorkOrderMode { get; set; }
        public long amended_id { get; set; }
        public DateTime? amended_on { get; set; }
        public string company_code { get; set; }
        public DateTime created_at { get; set; }
        public long? created_by { get; set; }
        public long currency_id { get; set; }
        public DateTime edited_at { get; set; }
        public long? edited_by { get; set; }
        public long login_id { get; set; }
        public DateTime? login_on { get; set; }
        public DateTime? m_Date { get; set; }
        public long m_RowId { get; set; }
        public long? memo_id { get; set; }
        public long? model_id { get; set; }
        public DateTime? ref_date { get; set; }
        public DateTime? ref_dt { get; set; }
        public long ref_no { get; set; }
        public string staff_name { get; set; }
        public DateTime trans_datetime { get; set; }
        public DateTime transaction_date { get; set; }
        public int transaction_type { get; set; }
        public long transfer_Branch_Id { get; set; }
        public int type { get; set; }
        public DateTime voucher_date { get; set; }
        public long voucher_no { get; set; }
    }
}
