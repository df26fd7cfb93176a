// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class Tax_Summary
    {
        public string AccountLedgerCode { get; set; }
        public decimal? IGST { get; set; }
        public bool IsBold { get; set; }
        public bool IsSalesTax { get; set; }
        public bool IsValid { get; set; }
        public decimal? OutputIGSTAmount { get; set; }
    }
}
