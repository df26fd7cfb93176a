// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class SMS_Settings
    {
        public string CompanyName { get; set; }
        /// <summary>The settings row (a company keeps one, which its settings screen edits).</summary>
        public long Id { get; set; }
        public int Notifysms { get; set; }
        public string SMS_From { get; set; }
        public long SMS_Key { get; set; }
        public long SenderId { get; set; }
    }
}
