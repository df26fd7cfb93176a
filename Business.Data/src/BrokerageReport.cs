// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class BrokerageReport
    {
        public string AccountCode { get; set; }
        public decimal? Amount { get; set; }
        public decimal? Balance { get; set; }
        public string BrokerName { get; set; }
        public decimal? Credit { get; set; }
        public decimal? Debit { get; set; }
        public string Particulars { get; set; }
        public string Period { get; set; }
        public string ShortName { get; set; }
        public decimal? TaxAmount { get; set; }
        public decimal? TaxRate { get; set; }
        public long TenantId { get; set; }
        public decimal? TotalCharges { get; set; }
        public DateTime? TrdDate { get; set; }
        public string Type { get; set; }
    }
}
