// InventoryPlus entity / report row written from its callers (001, 007, 008): a property is a column of the table of this name.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Business.Data
{
    public partial class ScheduledReports
    {
        public DateTime? AddedByDate { get; set; }
        public long AddedByUserID { get; set; }
        public static class ColNames { public const string CompanyID = nameof(CompanyID), EndDateTime = nameof(EndDateTime), Frequency = nameof(Frequency), IsDeleted = nameof(IsDeleted), LastRunDatetime = nameof(LastRunDatetime), NextRunDatetime = nameof(NextRunDatetime), ReportID = nameof(ReportID), ScheduleID = nameof(ScheduleID), StatusID = nameof(StatusID), ValidDocument = nameof(ValidDocument); }
        public long CompanyID { get; set; }
        /// <summary>The days to run as DayOfWeek numbers (0 is Sunday), from the day names the schedule dialog keeps in Days.</summary>
        [Dapper.NotMapped] public string DayOfWeekToRun => string.Join(",", System.Linq.Enumerable.Select(Days.Split(','), d => (int)Enum.Parse(typeof(DayOfWeek), d)));
        public string Days { get; set; }
        public bool DoNotRepeat { get; set; }
        public DateTime? EndDate { get; set; }
        public int EndDateOption { get; set; }
        public DateTime? EndDateTime { get; set; }
        public string FileServer { get; set; }
        public int Frequency { get; set; }
        public long FromDate { get; set; }
        public string FromEmail { get; set; }
        public int From_Date { get; set; }
        public Business.Data.ScheduledHistory History { get; set; }
        public double HourToRun { get; set; }
        public double Hours { get; set; }
        public bool IsDeleted { get; set; }
        /// <summary>The page's Enabled box: a schedule is enabled while it is not deleted (IsDeleted is the stored flag).</summary>
        [Dapper.NotMapped] public bool IsEnable { get => !IsDeleted; set => IsDeleted = !value; }
        public string JobID { get; set; }
        public DateTime? LastRunDatetime { get; set; }
        public string LastStatusDesc { get; set; }
        public double Minute { get; set; }
        public double MinuteToRun { get; set; }
        public DateTime? NextRunDatetime { get; set; }
        public bool NoEndDateTime { get; set; }
        public string OutputFormat { get; set; }
        public long ProfileID { get; set; }
        public string ReportFileFormat { get; set; }
        public string ReportFilePath { get; set; }
        public string ReportFilterParams { get; set; }
        public long ReportID { get; set; }
        [Dapper.NotMapped] public long ReportId { get => ReportID; set => ReportID = value; }
        public string ReportName { get; set; }
        public enum ScheduleFrequency { OneTime, Hourly, Daily, Weekly, Monthly }
        public string ScheduleFrequencyDesc { get; set; }
        [Dapper.Key] public long ScheduleID { get; set; }
        public Business.Data.ScheduledHistory ScheduledHistory { get; set; }
        public string SendToEmailAddresses { get; set; }
        public DateTime? StartDate { get; set; }
        public int StartDateOption { get; set; }
        public int StatusID { get; set; }
        public long ToDate { get; set; }
        public int To_Date { get; set; }
        public string ValidDocument { get; set; }
        public string Week { get; set; }
        public DateTime? dtFromDate { get; set; }
        public DateTime? dtToDate { get; set; }
        public string emailAddress { get; set; }
    }
}
