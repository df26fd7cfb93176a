// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class PO_header
    {
        public string Account_GUID { get; set; }
        public string Company_GUID { get; set; }
        public List<Business.Data.PO_invoice> Invoices { get; set; } = new List<Business.Data.PO_invoice>();
        public long PORNo { get; set; }
        public long PO_journal_no { get; set; }
        public DateTime? PO_transaction_date { get; set; }
    }
}
