// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    /// <summary>A row of the audit-trail report (GeneralLedgerViewModel.GetAllAuditDetails: the columns it selects).</summary>
    public partial class Audit_Trial
    {
        public long ID { get; set; }
        public DateTime? Created_date { get; set; }
        public string IP { get; set; }
        public int Operation_type { get; set; }
        public int Table_ID { get; set; }
        public string User_Name { get; set; }
        public string Description { get; set; }
        public string Module_name { get; set; }
        public string Business_name { get; set; }
        public string Branch_name { get; set; }
        public string Column_name { get; set; }
        public string Column_old { get; set; }
        public string Column_new { get; set; }
    }
}
