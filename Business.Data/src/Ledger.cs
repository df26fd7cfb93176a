// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class Ledger
    {
        public decimal? Cramt { get; set; }
        public decimal? Dramt { get; set; }
        public long Id { get; set; }
        public string Tran_Type { get; set; }
        public DateTime? TransDate { get; set; }
        public string VoucherType { get; set; }
    }
}
