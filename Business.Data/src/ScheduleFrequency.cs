// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    /// <summary>A frequency a report schedule can run at (SchedulingViewModel.FrequencyColl).</summary>
    public partial class ScheduleFrequency
    {
        public int Id { get; set; }
        public string Name { get; set; }
    }
}
