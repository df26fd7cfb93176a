// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class company_Info
    {
        public DateTime? DateFrom { get; set; }
        public DateTime? DateTime { get; set; }
        public DateTime? DateTime2 { get; set; }
        public DateTime? DateTo { get; set; }
        public DateTime? FromDate { get; set; }
        [Dapper.NotMapped] public DateTime? fromDate { get => FromDate; set => FromDate = value; }
        public string LocationName { get; set; }
        public DateTime? PrintDate { get; set; }
        public DateTime? PrintDateFrom { get; set; }
        public DateTime? PrintDateTo { get; set; }
        public DateTime? ReportDate { get; set; }
        public string StockLocation { get; set; }
        public DateTime? ToDate { get; set; }
        [Dapper.NotMapped] public DateTime? toDate { get => ToDate; set => ToDate = value; }
        public long Tra_From_ID { get; set; }
        public DateTime? from_date { get; set; }
        public string title { get; set; }
        public DateTime? to_date { get; set; }
    }
}
