// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class FinancialYearCollection
    {
        public string FYName { get; set; }
        // the year switcher shows and the year switch reads its name as FYPeriod
        public string FYPeriod { get => FYName; set => FYName = value; }
        public string FileName { get; set; }
        public bool IsCurrent { get; set; }
        public bool IsFyClosed { get; set; }
    }
}
