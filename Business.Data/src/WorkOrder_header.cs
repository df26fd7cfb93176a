// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class WorkOrder_header
    {
        public long BillingCustomerId { get; set; }
        public string Commments { get; set; }
        public long CompanyId { get; set; }
        public long? CreatedBy { get; set; }
        public DateTime CreatedOn { get; set; }
        public long? CustomerID { get; set; }
        [Dapper.NotMapped] public long? CustomerId { get => CustomerID; set => CustomerID = value; }
        public DateTime? Date { get; set; }
        public long Id { get; set; }
        [Dapper.NotMapped] public long ID { get => Id; set => Id = value; }
        public List<Business.Data.Stock_register_header> IN_Registers { get; set; } = new List<Business.Data.Stock_register_header>();
        public List<Business.Data.Stock_register_header> IN_Registers_Without_Costing { get; set; } = new List<Business.Data.Stock_register_header>();
        public long? Inventory_Header_Id { get; set; }
        public long? Invoice_Header_Id { get; set; }
        public bool IsCashOut { get; set; }
        public int JournalTypeId { get; set; }
        public int LastWorkorder_status { get; set; }
        public long? LedgerAccountId { get; set; }
        public long LedgerID { get; set; }
        public string Num_Text { get; set; }
        public long RefCashAccountID { get; set; }
        public DateTime? RefDate { get; set; }
        public long RefHeadID { get; set; }
        public long RefNo { get; set; }
        public DateTime? ScheduleDate { get; set; }
        public long? Scheduleid { get; set; }
        public List<Business.Data.Stock_register> StockRegisterSource { get; set; } = new List<Business.Data.Stock_register>();
        public List<Business.Data.Stock_register> StockRegisterTarget { get; set; } = new List<Business.Data.Stock_register>();
        public DateTime? TransDateTime { get; set; }
        public long TransEntryId { get; set; }
        public DateTime? Transaction_Date { get; set; }
        public long? UpdatedBy { get; set; }
        public DateTime? UpdatedOn { get; set; }
        [Dapper.NotMapped] public DateTime? WoDate { get => Date; set => Date = value; }
        [Dapper.NotMapped] public long WoID { get => Id; set => Id = value; }
        public long WONumber { get; set; }
        public long WorkOrderNo { get; set; }
        public long WorkOrder_header_PKey { get; set; }
        public int Workorder_status { get; set; }
    }
}
