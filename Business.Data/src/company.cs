// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class company
    {
        public string Additional_Country { get; set; }
        public string Additional_Currency { get; set; }
        public long BranchID { get; set; }
        public string CompanyName { get; set; }
        public string Country { get; set; }
        public string Currency { get; set; }
        public string Database { get; set; }
        public bool? DatabaseIsCompresssed { get; set; }
        public string DatabaseNewFyPath { get; set; }
        public string DatabasePath { get; set; }
        public string FY_DBName { get; set; }
        public DateTime FinancialYear { get; set; }
        public DateTime FinancialYearStart { get; set; }
        /// <summary>The start of the financial year, from fiscal_year (yyyyMMdd: a date, and the number 008 reads).</summary>
        [Dapper.NotMapped] public DateTime FiscalYearStart => DateTime.TryParseExact(fiscal_year, "yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.None, out DateTime start) ? start : default(DateTime);
        public int home_cr { get; set; }
        [Dapper.Key] public long ID { get; set; }
        public bool IsDefault { get; set; }
        public DateTime? LastUpdatedDate { get; set; }
        public DateTime LastUpdatedtimestamp { get; set; }
        public string Region { get; set; }
        public string coname { get; set; }
        public string fiscal_year { get; set; }
        public string home_cr_symbol { get; set; }
        public string sender_email { get; set; }
    }
}
