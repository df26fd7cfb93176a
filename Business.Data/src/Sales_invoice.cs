// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class Sales_invoice
    {
        public string Added_by { get; set; }
        public decimal Discount { get; set; }
        public string Item_name { get; set; }
        public decimal? Sales_Rate { get; set; }
    }
}
