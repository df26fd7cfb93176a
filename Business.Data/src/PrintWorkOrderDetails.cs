// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class PrintWorkOrderDetails
    {
        public Business.Data.company_Info CompanyInfo { get; set; }
        public Business.Data.Heads Customer { get; set; }
        public string CustomerName { get; set; }
        public Business.Data.WorkOrder_header Header { get; set; }
        public string LedgerCaption { get; set; }
        public string OrderStatus { get; set; }
        public DateTime Order_Date { get; set; }
        [Dapper.NotMapped] public Business.Data.Heads Party_Details { get; set; }
        public List<Business.Data.Stock_Register_Ledger> SourceItems { get; set; } = new List<Business.Data.Stock_Register_Ledger>();
        public string Status { get; set; }
        public List<Business.Data.Stock_Register_Ledger> TargetItems { get; set; } = new List<Business.Data.Stock_Register_Ledger>();
        public string Technician { get; set; }
        [Dapper.NotMapped] public Business.Data.WorkOrder_header WorkOrder { get; set; }
        public long Work_Order_No { get; set; }
    }
}
