/*
 * Backs a report-scheduling screen and the job that runs due schedules, reading and writing
 * scheduled-report and history rows through Dapper. LoadContent fills the bindable choice lists
 * the screen shows, and Save, UpdateReportJobStatus and ResetNextRunDate change schedule rows.
 * ProcessScheduleJob picks the due schedules, writes one history row for each and hands the batch
 * to ReportScheduler. ProcessOnlineReport does the same for a single on-demand report and blocks
 * until the run finishes. After a run, UpdateScheduleDetailsAfterExecution saves the history row
 * and, for a real schedule, the schedule row, so the next selection query sees the new run times.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using Business.Data;
using System.Collections.ObjectModel;
using Dapper;
using NLog;
using InventoryPlus.Library;
using System.Data;
using DevExpress.Mvvm;
using System.Transactions;
using System.Windows;
using System.Transactions.Configuration;

namespace InventoryPlus.ViewModel
{
    public partial class SchedulingViewModel : BindableBase
    {
        /// <summary>
        /// Static, so one NLog logger serves every instance; each catch block writes to it before
        /// it rethrows or returns false.
        /// </summary>
        private static Logger logger = LogManager.GetCurrentClassLogger();

        /// <summary>
        /// Static, so it is shared by all instances, and it lets only one ProcessScheduleJob pass
        /// at a time through selecting due schedules, inserting their history rows and handing them
        /// to the scheduler. Without it, two overlapping passes could read the same due rows before
        /// either had recorded a run, and insert duplicate history for them.
        /// </summary>
        private static readonly object scheduleLock = new object();

        /// <summary>
        /// The schedule the screen edits; OnLoadCreateNewReport replaces it with defaults, and Save
        /// inserts or touches it.
        /// </summary>
        ScheduledReports selectedScheduledReport;

        /// <summary>
        /// Raises change notification on every set, even when the same object is assigned again.
        /// </summary>
        public ScheduledReports SelectedScheduledReport
        {
            get { return selectedScheduledReport; }
            set
            {
                selectedScheduledReport = value;
                RaisePropertyChanged("SelectedScheduledReport");
            }
        }

        /// <summary>
        /// Report list filled from GetReportsInfo("") in LoadContent.
        /// </summary>
        ObservableCollection<Reports_Info> reportsColl;
        public ObservableCollection<Reports_Info> ReportsColl
        {
            get { return reportsColl; }
            set
            {
                reportsColl = value;
                RaisePropertyChanged("ReportsColl");
            }
        }

        /// <summary>
        /// Report list filled from GetReportsInfo("All") in LoadContent; it is kept apart from
        /// ReportsColl.
        /// </summary>
        ObservableCollection<Reports_Info> reportsIncludingOnlineReportColl;
        public ObservableCollection<Reports_Info> ReportsIncludingOnlineReportColl
        {
            get { return reportsIncludingOnlineReportColl; }
            set
            {
                reportsIncludingOnlineReportColl = value;
                RaisePropertyChanged("ReportsIncludingOnlineReportColl");
            }
        }
        

        /// <summary>
        /// Frequency choices read from their own table in LoadContent rather than built from an
        /// enum.
        /// </summary>
        List<ScheduleFrequency> frequencyColl;
        public List<ScheduleFrequency> FrequencyColl
        {
            get { return frequencyColl; }
            set
            {
                frequencyColl = value;
                RaisePropertyChanged("FrequencyColl");
            }
        }
                
        /// <summary>
        /// Choices with Ids 1 to 3, built and translated in LoadSettings.
        /// </summary>
        List<ChoiceList> intervales;
        public List<ChoiceList> Intervales
        {
            get { return intervales; }
            set
            {
                intervales = value;
                RaisePropertyChanged("Intervales");
            }
        }

        /// <summary>
        /// Numeric choices built in LoadSettings, where Id and the shown text are the same number.
        /// </summary>
        List<ChoiceList> hours;
        public List<ChoiceList> Hours
        {
            get { return hours; }
            set
            {
                hours = value;
                RaisePropertyChanged("Hours");
            }
        }
        /// <summary>
        /// Minute choices in steps of 15, built in LoadSettings.
        /// </summary>
        List<ChoiceList> minutes;
        public List<ChoiceList> Minutes
        {
            get { return minutes; }
            set
            {
                minutes = value;
                RaisePropertyChanged("Minutes");
            }
        }
        /// <summary>
        /// Output format choices keyed by the same string they show.
        /// </summary>
        List<ChoiceList> outputFormats;
        public List<ChoiceList> OutputFormats
        {
            get { return outputFormats; }
            set
            {
                outputFormats = value;
                RaisePropertyChanged("OutputFormats");
            }
        }
        /// <summary>
        /// Status choices built from the ScheduleStatus enum in LoadSettings.
        /// </summary>
        List<ChoiceList> statusColl;
        public List<ChoiceList> StatusColl
        {
            get { return statusColl; }
            set
            {
                statusColl = value;
                RaisePropertyChanged("StatusColl");
            }
        }

        /// <summary>
        /// The constructor loads everything at once, so each new instance runs two report queries
        /// and a frequency query.
        /// </summary>
        public SchedulingViewModel()
        {
            LoadContent();
        }

        /// <summary>
        /// Rebuilds all choice lists and report lists. Save calls it after every save, so the bound
        /// lists are replaced with new collections rather than edited in place.
        /// </summary>
        public void LoadContent()
        {
            // The fixed choice lists come first; the three database-backed lists follow and each
            // opens its own connection.
            LoadSettings();
            ReportsIncludingOnlineReportColl = new ObservableCollection<Reports_Info>(RepositoryServiceRouter.Instance.GetReportsInfo("All").ToList());
            ReportsColl = new ObservableCollection<Reports_Info>(RepositoryServiceRouter.Instance.GetReportsInfo("").ToList());
            // GetList reads every row of the ScheduleFrequency table, with no filter.
            FrequencyColl = InvPlusDbHelper.Instance.CreateDbConnection().GetList<ScheduleFrequency>().ToList();
        }

        public void LoadSettings()
        {
            // Id is the enum's numeric value and Value its name, so a new ScheduleStatus member
            // shows up here with no change to this code.
            StatusColl = Enum.GetValues(typeof(Constants.ScheduleStatus)).Cast<Constants.ScheduleStatus>().Select(_ScheduleStatus => new ChoiceList()
            {
                Id = (int)_ScheduleStatus,
                Value = _ScheduleStatus.ToString()
            }).ToList();

            // The three entries are added first and then translated in place by
            // TranslateChoiceList, so the Ids stay 1, 2 and 3 while the text can change language.
            Intervales = new List<ChoiceList>();
            Intervales.Add(new ChoiceList() { Id = 1, Value = Defaults.EveryWeek });
            Intervales.Add(new ChoiceList() { Id = 2, Value = Defaults.EveryTwoWeeks });
            Intervales.Add(new ChoiceList() { Id = 3, Value = Defaults.EveryThreeWeeks });
            Session.Current.TranslateChoiceList(Intervales);

            Hours = new List<ChoiceList>();
            // The loop bound is inclusive, so this yields 31 entries, Ids 0 through 30.
            for (int i = 0; i <= 30; i++)
            {
                Hours.Add(new ChoiceList() { Id = i, Value = i.ToString() });
            }
            Minutes = new List<ChoiceList>();
            // Steps by 15 up to 45 inclusive, so this yields exactly 0, 15, 30 and 45.
            for (int i = 0; i <= 45; i += 15)
            {
                Minutes.Add(new ChoiceList() { Id = i, Value = i.ToString() });
            }

            // Key carries the format string, and Id is left at its default for all five entries.
            OutputFormats = new List<ChoiceList>();
            OutputFormats.Add(new ChoiceList() { Key = Defaults.OnScreen, Value = Defaults.OnScreen });
            OutputFormats.Add(new ChoiceList() { Key = Defaults.Excel, Value = Defaults.Excel });
            OutputFormats.Add(new ChoiceList() { Key = Defaults.PDF, Value = Defaults.PDF });
            OutputFormats.Add(new ChoiceList() { Key = Defaults.Word, Value = Defaults.Word });
            OutputFormats.Add(new ChoiceList() { Key = Defaults.CSV, Value = Defaults.CSV });
        }

        public void OnLoadCreateNewReport()
        {
            // Defaults for a new schedule: hourly, repeating, active, no end time, shown on screen
            // with a PDF file format, and empty email fields. NextRunDatetime stays null until
            // Save computes it.
            SelectedScheduledReport = new ScheduledReports
            {
                Frequency = (int)Constants.ScheduleFrequency.Hourly, // hourly
                DoNotRepeat = false,
                NoEndDateTime = true,
                EndDateTime = null,
                StatusID = (int)Constants.ScheduleStatus.Active,
                NextRunDatetime = null,
                ValidDocument = null,
                OutputFormat = Defaults.OnScreen,
                SendToEmailAddresses = "",
                FromEmail = "",
                ReportFileFormat = Defaults.PDF,
            };
        }

        public List<ScheduledReports> GetAllSchedulesForDisplay()
        {
            // Lists schedules that are not soft-deleted and are still live: either the end time is
            // at or after the current UTC time, or there is no end time and the next run is now,
            // later, or not set. A missing IsDeleted value counts as 'false'.
            return InvPlusDbHelper.Instance.CreateDbConnection().Query<ScheduledReports>($"SELECT * FROM {Constants.TableNames.ScheduledReports.ToString()} WHERE (ISNULL({ScheduledReports.ColNames.IsDeleted},'false') = 'false') AND ({ScheduledReports.ColNames.EndDateTime} >= GETUTCDATE() OR ({ScheduledReports.ColNames.EndDateTime} IS NULL AND ({ScheduledReports.ColNames.NextRunDatetime} >= GETUTCDATE() OR {ScheduledReports.ColNames.NextRunDatetime} IS NULL)))").ToList();
        }

        public List<ScheduledHistory> GetAllHistorialReportForDisplay()
        {
            // Returns every history row with no filter or ordering.
            return InvPlusDbHelper.Instance.CreateDbConnection().Query<ScheduledHistory>($"SELECT * FROM {ScheduledHistory.TableName}").ToList();
        }

        public List<ScheduledHistory> GetAllRunningReportForDisplay()
        {
            // Selects history rows whose StatusDesc text equals the name of ReportStatus.Running,
            // so the status is stored and matched as text.
            return InvPlusDbHelper.Instance.CreateDbConnection().Query<ScheduledHistory>($"SELECT * FROM {ScheduledHistory.TableName} WHERE {ScheduledHistory.ColNames.StatusDesc} = '{Constants.ReportStatus.Running.ToString()}'").ToList();
        }

        /// <summary>
        /// Run on each scheduler tick. Under scheduleLock it selects due schedules, keeps one for
        /// each report, records a history row for each in its own transaction, and passes the batch
        /// to ReportScheduler.ProcessSchedulesAsync.
        /// </summary>
        public void ProcessScheduleJob()
        {
            List<ScheduledReports> ScheduledReportsColl = new List<ScheduledReports>();
            lock (scheduleLock)
            {
                // Five SELECTs joined by UNION, one for each frequency. All of them require:
                // Active status, not soft-deleted, ValidDocument 'true', and a last run no later
                // than the next run. A never-run schedule has its null LastRunDatetime replaced by
                // Common's default date, so it passes. OneTime and Hourly compare full date-times;
                // Daily, Weekly and Monthly compare dates only. For example, a Daily schedule due
                // at 14:00 is picked at 10:00 that same day, while an Hourly schedule due at 14:00
                // is not. UNION also drops rows that are exact duplicates.
                string Query = $"SELECT * FROM {Constants.TableNames.ScheduledReports} WHERE {ScheduledReports.ColNames.Frequency} = {ScheduledReports.ScheduleFrequency.OneTime.ToString("d")} AND GETDATE() >= {ScheduledReports.ColNames.NextRunDatetime} AND ISNULL({ScheduledReports.ColNames.LastRunDatetime},'{Common.GetDefaultDate().ToString(Constants.SQLDateTimeFormat)}') <= {ScheduledReports.ColNames.NextRunDatetime} AND ({ScheduledReports.ColNames.StatusID} = {(int)Constants.ScheduleStatus.Active}) AND (ISNULL({ScheduledReports.ColNames.IsDeleted},'false') = 'false') AND {ScheduledReports.ColNames.ValidDocument} = 'true' " +
                                $"UNION " +
                                $"SELECT * FROM {Constants.TableNames.ScheduledReports} WHERE {ScheduledReports.ColNames.Frequency} = {ScheduledReports.ScheduleFrequency.Hourly.ToString("d")} AND GETDATE() >= {ScheduledReports.ColNames.NextRunDatetime} AND ISNULL({ScheduledReports.ColNames.LastRunDatetime},'{Common.GetDefaultDate().ToString(Constants.SQLDateTimeFormat)}') <= {ScheduledReports.ColNames.NextRunDatetime} AND ({ScheduledReports.ColNames.StatusID} = {(int)Constants.ScheduleStatus.Active}) AND (ISNULL({ScheduledReports.ColNames.IsDeleted},'false') = 'false') AND {ScheduledReports.ColNames.ValidDocument} = 'true'" +
                                $"UNION " +
                                $"SELECT * FROM {Constants.TableNames.ScheduledReports} WHERE {ScheduledReports.ColNames.Frequency} = {ScheduledReports.ScheduleFrequency.Daily.ToString("d")} AND CAST(GETDATE() AS DATE) >= CAST({ScheduledReports.ColNames.NextRunDatetime} AS DATE) AND ISNULL({ScheduledReports.ColNames.LastRunDatetime},'{Common.GetDefaultDate().ToString(Constants.SQLDateTimeFormat)}') <= {ScheduledReports.ColNames.NextRunDatetime} AND ({ScheduledReports.ColNames.StatusID} = {(int)Constants.ScheduleStatus.Active}) AND (ISNULL({ScheduledReports.ColNames.IsDeleted},'false') = 'false') AND {ScheduledReports.ColNames.ValidDocument} = 'true'" +
                                $"UNION " +
                                $"SELECT * FROM {Constants.TableNames.ScheduledReports} WHERE {ScheduledReports.ColNames.Frequency} = {ScheduledReports.ScheduleFrequency.Weekly.ToString("d")} AND CAST(GETDATE() AS DATE) >= CAST({ScheduledReports.ColNames.NextRunDatetime} AS DATE) AND ISNULL({ScheduledReports.ColNames.LastRunDatetime},'{Common.GetDefaultDate().ToString(Constants.SQLDateTimeFormat)}') <= {ScheduledReports.ColNames.NextRunDatetime} AND ({ScheduledReports.ColNames.StatusID} = {(int)Constants.ScheduleStatus.Active}) AND (ISNULL({ScheduledReports.ColNames.IsDeleted},'false') = 'false') AND {ScheduledReports.ColNames.ValidDocument} = 'true'" +
                                $"UNION " +
                                $"SELECT * FROM {Constants.TableNames.ScheduledReports} WHERE {ScheduledReports.ColNames.Frequency} = {ScheduledReports.ScheduleFrequency.Monthly.ToString("d")} AND CAST(GETDATE() AS DATE) >= CAST({ScheduledReports.ColNames.NextRunDatetime} AS DATE) AND ISNULL({ScheduledReports.ColNames.LastRunDatetime},'{Common.GetDefaultDate().ToString(Constants.SQLDateTimeFormat)}') <= {ScheduledReports.ColNames.NextRunDatetime} AND ({ScheduledReports.ColNames.StatusID} = {(int)Constants.ScheduleStatus.Active}) AND (ISNULL({ScheduledReports.ColNames.IsDeleted},'false') = 'false') AND {ScheduledReports.ColNames.ValidDocument} = 'true'";

                // CreateDbConnection opens a separate connection just for this read.
                var ObjScheduledReportsColl = InvPlusDbHelper.Instance.CreateDbConnection().Query<ScheduledReports>(Query).ToList();
                // Keeps one schedule for each ReportID, the one with the earliest NextRunDatetime,
                // and ranks a null next run last by treating it as DateTime.MaxValue. For example,
                // two rows for report 5 due at 08:00 and 09:00 leave only the 08:00 row, so one
                // report is not run twice in one pass.
                ScheduledReportsColl = ObjScheduledReportsColl.GroupBy(r => r.ReportID).Select(g => g.OrderBy(s => s.NextRunDatetime ?? DateTime.MaxValue).First()).ToList();
                foreach (ScheduledReports objSchedule in ScheduledReportsColl)
                {
                    // Each schedule gets its own transaction, so history rows already committed
                    // stay in place if a later one fails. That exception is rethrown, which skips
                    // the hand-off below for the whole batch.
                    using (TransactionScope trx = GetTransactionScope())
                    {
                        using (IDbConnection db = InvPlusDbHelper.Instance.AppConnection())
                        {
                            db.EnsureOpen();
                            try
                            {
                                var ObjHistory = new ScheduledHistory();

                                // The history start is the planned NextRunDatetime, not the
                                // current time.
                                ObjHistory.StartDatetimeUTC = objSchedule.NextRunDatetime;
                                ObjHistory.ReportID = objSchedule.ReportID;
                                ObjHistory.ReportName = objSchedule.ReportName;
                                ObjHistory.StatusDesc = objSchedule.LastStatusDesc;
                                ObjHistory.ReportFilePath = objSchedule.ReportFilePath;
                                ObjHistory.ReportFileFormat = objSchedule.ReportFileFormat;
                                ObjHistory.ReportStatusID = 1;
                                ObjHistory.ScheduleType = objSchedule.ScheduleFrequencyDesc;
                                ObjHistory.ScheduleID = objSchedule.ScheduleID;
                                ObjHistory.CompanyID = objSchedule.CompanyID;
                                // ProfileID comes from the branch currently selected in this
                                // process, not from the schedule row.
                                ObjHistory.ProfileID = Utility.Instance.GetSelectedBranchId();

                                db.Insert(ObjHistory);
                                // The history row and its HistoryID, read after Insert, travel
                                // with the schedule. UpdateScheduleDetailsAfterExecution later
                                // saves schedule.History.
                                objSchedule.History = ObjHistory;
                                objSchedule.JobID = ObjHistory.HistoryID.ToString();
                                trx.Complete();
                            }
                            catch (Exception ex)
                            {
                                logger.Error(ex, "Error on Scheduling");
                                throw ex;
                            }
                        }
                    }
                }
                // Calls the scheduler only when at least one schedule survived the grouping.
                if (ScheduledReportsColl.Count() > 0)
                {
                    ReportScheduler.Instance.ProcessSchedulesAsync(ScheduledReportsColl);
                }
            }
        }

        /// <summary>
        /// Runs one report on demand. It builds a temporary schedule from onDemandReport, inserts
        /// its history row in a committed transaction, then blocks until ReportScheduler returns. A
        /// failure while inserting history is rethrown, but a failure during the run is logged and
        /// turned into false.
        /// </summary>
        public bool ProcessOnlineReport(object onDemandReport)
        {            
            ScheduledReports objSchedule;

            DateTime? StartDatetimeUTC = (DateTime?)Convert.ToDateTime(onDemandReport);
            objSchedule = new ScheduledReports();
            // Every field below is converted from the same onDemandReport argument, as the code
            // stands; ScheduleID is not assigned here.
            objSchedule.NextRunDatetime = StartDatetimeUTC;
            objSchedule.ReportID = Convert.ToInt64(onDemandReport);
            objSchedule.ReportName = Convert.ToString(onDemandReport);
            objSchedule.LastStatusDesc = Convert.ToString(onDemandReport);
            objSchedule.ReportFileFormat = Convert.ToString(onDemandReport);
            objSchedule.ReportFilePath = Convert.ToString(onDemandReport);
            objSchedule.OutputFormat = Convert.ToString(onDemandReport);
            objSchedule.SendToEmailAddresses = "";

            // Holds the result of the run; it becomes false if the run throws.
            bool IsWaitForCompleteReport = true;

            using (TransactionScope trx = GetTransactionScope())
            {
                using (IDbConnection db = InvPlusDbHelper.Instance.AppConnection())
                {
                    db.EnsureOpen();
                    try
                    {
                        var ObjHistory = new ScheduledHistory();

                        // The ScheduleID copied here is whatever the new object holds, since
                        // nothing here assigns it. Only a positive ScheduleID makes
                        // UpdateScheduleDetailsAfterExecution update a schedule row.
                        ObjHistory.ScheduleID = objSchedule.ScheduleID;
                        // Unlike ProcessScheduleJob, the start time here is the local current
                        // time, and CompanyID comes from the session instead of a schedule row.
                        ObjHistory.StartDatetimeUTC = DateTime.Now;
                        ObjHistory.ReportID = objSchedule.ReportID;
                        ObjHistory.ReportName = objSchedule.ReportName;
                        ObjHistory.StatusDesc = objSchedule.LastStatusDesc;
                        ObjHistory.ReportFileFormat = objSchedule.ReportFileFormat;
                        ObjHistory.ReportFilePath = objSchedule.ReportFilePath;
                        ObjHistory.ReportStatusID = 1;
                        ObjHistory.ScheduleType = objSchedule.ScheduleFrequencyDesc;
                        ObjHistory.CompanyID = Session.Current.CompanyID;
                        ObjHistory.ProfileID = Utility.Instance.GetSelectedBranchId();

                        //Enter New Record in History
                        db.Insert(ObjHistory);

                        //Update History Object for further processing
                        objSchedule.History = ObjHistory;
                        trx.Complete();
                    }
                    catch (Exception e)
                    {
                        logger.Error(e, "Error before Scheduling");
                        throw e;
                    }
                }
            }

            try
            {
                bool waitComplete;

                // The lambda runs on the thread pool, and GetResult blocks the caller until it
                // finishes. Task.Run unwraps the returned task, so the blocking wait does not
                // depend on the caller's synchronization context. Any exception from the run is
                // rethrown from GetResult into the catch below.
                waitComplete = Task.Run(() => 
                {
                    ReportScheduler objScheduler = ReportScheduler.Instance;
                    List<ScheduledReports> ScheduleCollection = new List<ScheduledReports>();

                    ScheduleCollection.Add(objSchedule);

                    return objScheduler.ProcessSchedulesAsync(ScheduleCollection);
                }).GetAwaiter().GetResult();

                IsWaitForCompleteReport = waitComplete;
            }
            catch(Exception e)
            {
                logger.Error(e, "Error when processing scheduled job");
                IsWaitForCompleteReport = false;
            }                
                        
            return IsWaitForCompleteReport;            
        }

        /// <summary>
        /// Saves the outcome of a run. A schedule row is updated only when ScheduleID is positive,
        /// so on-demand runs update only their history row. Both updates share one transaction, so
        /// either both are saved or neither is.
        /// </summary>
        public void UpdateScheduleDetailsAfterExecution(ScheduledReports schedule)
        {
            using (TransactionScope trx = GetTransactionScope())
            {
                using (IDbConnection db = InvPlusDbHelper.Instance.AppConnection())
                {
                    db.EnsureOpen();
                    try
                    {
                        if (schedule.ScheduleID > 0)
                        {
                            // Only when Utility.Instance.IsLicensed is false are the last run set
                            // to the history start and the next run recomputed here. Otherwise the
                            // schedule row is saved with its run times unchanged.
                            if (!Utility.Instance.IsLicensed)
                            {
                                schedule.LastRunDatetime = schedule.History.StartDatetimeUTC;
                                schedule.NextRunDatetime = ReportScheduler.Instance.GetNextRunTime(schedule);
                            }

                            db.Update(schedule);
                        }
                        // schedule.History must be non-null; it is set by ProcessScheduleJob or
                        // ProcessOnlineReport before the scheduler runs.
                        db.Update(schedule.History);

                        trx.Complete();
                    }
                    catch (Exception e)
                    {
                        logger.Error(e, "Error On Update Schedule Status and Next Run Date");
                        throw;
                    }
                }
            }
        }

        /// <summary>
        /// SaveType 1 inserts SelectedScheduledReport as a new row. SaveType 2 only stamps
        /// DateModified on the existing row with that ScheduleID. Any other value writes nothing.
        /// Every call ends by reloading the content.
        /// </summary>
        public void Save(int SaveType)
        {
            if (SaveType == 1)
            {
                using (TransactionScope trx = GetTransactionScope())
                {
                    using (IDbConnection db = InvPlusDbHelper.Instance.AppConnection())
                    {
                        db.EnsureOpen();
                        try
                        {                            
                            // The next run is worked out before the insert, so the stored row
                            // already carries it. The selection query in ProcessScheduleJob needs
                            // a NextRunDatetime to compare against.
                            SelectedScheduledReport.NextRunDatetime = ReportScheduler.Instance.GetNextRunTime(SelectedScheduledReport);

                            SelectedScheduledReport.ProfileID = Utility.Instance.GetSelectedBranchId();
                            SelectedScheduledReport.CompanyID = Session.Current.CompanyID;
                            SelectedScheduledReport.AddedByUserID = Utility.Instance.CurrentIdentity.UserID;
                            // Uses local time, while the listing query compares against UTC.
                            SelectedScheduledReport.AddedByDate = DateTime.Now;
                            db.Insert(SelectedScheduledReport);
                            trx.Complete();
                        }
                        catch (Exception e)
                        {
                            logger.Error(e, e.GetFriendlyMessage());
                            throw;
                        }
                    }
                }
            }

            if (SaveType == 2)
            {
                try
                {
                    using (IDbConnection db = InvPlusDbHelper.Instance.AppConnection())
                    {
                        db.EnsureOpen();
                        // The ScheduleID is passed as a Dapper parameter; no other column of
                        // SelectedScheduledReport is written in this branch.
                        db.Execute("UPDATE " + Constants.TableNames.ScheduledReports + " SET DateModified = GETDATE() WHERE ScheduleID = @ScheduleID", new { ScheduleID = SelectedScheduledReport.ScheduleID });
                    }
                }
                catch (Exception)
                {
                    throw;
                }
            }
            // Runs for every SaveType, after either branch.
            LoadContent();
        }

        /// <summary>
        /// Sets the soft-delete flag. The row stays, but every query here that filters on IsDeleted
        /// treats anything other than 'false' as deleted. The bool is written through ToString,
        /// because those queries compare the column as text.
        /// </summary>
        public void UpdateReportJobStatus(ScheduledReports reportJob)
        {
            using (TransactionScope trx = GetTransactionScope())
            {
                using (IDbConnection db = InvPlusDbHelper.Instance.AppConnection())
                {
                    db.EnsureOpen();
                    try
                    {
                        db.Execute($"UPDATE {Constants.TableNames.ScheduledReports} SET {ScheduledReports.ColNames.IsDeleted} = @IsDeleted WHERE {ScheduledReports.ColNames.ScheduleID} = @ScheduleID", new { IsDeleted = reportJob.IsDeleted.ToString(), ScheduleID = reportJob.ScheduleID });

                        trx.Complete();
                    }
                    catch (Exception e)
                    {
                        logger.Error(e, e.GetFriendlyMessage());
                        throw;
                    }
                }
            }
        }

        public DateTime? GetLastRunDateByReportId(long ReportId)
        {
            // MAX gives a single row even when nothing matches, so a report with no runs for this
            // company returns null rather than an empty result.
            return InvPlusDbHelper.Instance.CreateDbConnection().Query<DateTime?>($"SELECT MAX({ScheduledReports.ColNames.LastRunDatetime}) FROM {Constants.TableNames.ScheduledReports} WHERE {ScheduledReports.ColNames.CompanyID} = @CompanyID AND {ScheduledReports.ColNames.ReportID} = @ReportID", new { CompanyID = Session.Current.CompanyID, ReportID = ReportId }).FirstOrDefault();
        }

        /// <summary>
        /// Recomputes NextRunDatetime for every schedule that is not soft-deleted, using
        /// ReportScheduler.GetNextRunTime, inside one transaction. If any update throws, none of
        /// the changes are committed.
        /// </summary>
        public void ResetNextRunDate()
        {
            using (TransactionScope trx = GetTransactionScope())
            {
                using (IDbConnection db = InvPlusDbHelper.Instance.AppConnection())
                {
                    db.EnsureOpen();
                    try
                    {
                        // The rows are materialised with ToList before the loop, so the reader is
                        // closed before each Update runs on the same connection.
                        foreach (ScheduledReports schedule in db.Query<ScheduledReports>($"SELECT * FROM {Constants.TableNames.ScheduledReports} WHERE (ISNULL({ScheduledReports.ColNames.IsDeleted},'false') = 'false')").ToList())
                        {
                            schedule.NextRunDatetime = ReportScheduler.Instance.GetNextRunTime(schedule);
                            db.Update(schedule);
                        }

                        trx.Complete();
                    }
                    catch (Exception e)
                    {
                        logger.Error(e, e.GetFriendlyMessage());
                        throw;
                    }
                }
            }
        }
    }
}
