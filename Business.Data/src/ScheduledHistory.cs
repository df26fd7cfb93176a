// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class ScheduledHistory
    {
        public string Body { get; set; }
        public static class ColNames { public const string StatusDesc = nameof(StatusDesc); }
        public long CompanyID { get; set; }
        public string Email { get; set; }
        public string ErrorDetails { get; set; }
        public string ErrorMessage { get; set; }
        public string FileServer { get; set; }
        [Dapper.Key] public long HistoryID { get; set; }
        public DateTime? LastRunDate { get; set; }
        public long ProfileID { get; set; }
        public string ReportFileFormat { get; set; }
        public string ReportFilePath { get; set; }
        public long ReportID { get; set; }
        public string ReportName { get; set; }
        public long ReportStatusID { get; set; }
        public long ScheduleID { get; set; }
        public string ScheduleType { get; set; }
        public DateTime? StartDatetimeUTC { get; set; }
        public string Status { get; set; }
        public string StatusDesc { get; set; }
        public string Subject { get; set; }
        public const string TableName = nameof(ScheduledHistory);
    }
}
