// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class Stock_register
    {
        public string Added_by { get; set; }
        public decimal Amount { get; set; }
        public decimal? Balance { get; set; }
        public long Branch_Id { get; set; }
        public long BranchId { get; set; }
        public long CompanyId { get; set; }
        public long DefaultCostCentreId { get; set; }
        public string ItemCode { get; set; }
        public string ItemDescription { get; set; }
        public long ItemGuid { get; set; }
        public long ItemId { get; set; }
        public string ItemLength { get; set; }
        public string ItemSchedule { get; set; }
        public long ItemUnitId { get; set; }
        public long Item_Id { get; set; }
        public string Item_name { get; set; }
        public long JournalId { get; set; }
        public long JournalTypeId { get; set; }
        public DateTime? LedgerDate { get; set; }
        public decimal? Qty { get; set; }
        public DateTime? RefDate { get; set; }
        public long RefProductID { get; set; }
        public long RefUOMID { get; set; }
        public long Ref_Tax_ID { get; set; }
        public decimal? SalesRate { get; set; }
        public string SerialBatchName { get; set; }
        [Dapper.NotMapped] public Business.Data.Service_Schedule Service_Schedule { get; set; }
        [Dapper.NotMapped] public Business.Data.Service_Schedule ServiceSchedule { get => Service_Schedule; set => Service_Schedule = value; }
        public long ServiceScheduleEmp_Id { get; set; }
        public string StockType { get; set; }
        public long Stock_Register_Header_ID { get; set; }
        public decimal? TaxAmount { get; set; }
        public decimal? TaxPerc { get; set; }
        public string Tran_Type { get; set; }
        public string TransactionUniqueId { get; set; }
        public string UOM { get; set; }
    }
}
