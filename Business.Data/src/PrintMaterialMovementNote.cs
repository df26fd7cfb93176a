// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class PrintMaterialMovementNote
    {
        public Business.Data.company_Info CompanyInfo { get; set; }
        public Business.Data.Heads Customer { get; set; }
        public string CustomerName { get; set; }
        public List<Business.Data.Stock_Register_Ledger> Ledger { get; set; } = new List<Business.Data.Stock_Register_Ledger>();
        public Business.Data.Stock_register_header RegisterHeader { get; set; }
        public string TransferToBranch { get; set; }
    }
}
