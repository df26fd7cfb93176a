/*
 * Runs scheduled report delivery through FluentScheduler's JobManager and works out when each
 * report next runs and which date range it covers. RegisterJobs initializes the JobManager with
 * the job registry when the scheduling setting is on, and RunScheduledReports then starts the
 * JobManager on a background task. ProcessSchedulesAsync hands every report in a list to
 * ProcessReportDelivery at once. One shared instance is created on first access to Instance.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using Business.Data;
using FluentScheduler;
using NLog;

namespace InventoryPlus.Library
{
    internal partial class ReportScheduler
    {
        private ReportScheduler()
        {
        }

        public DateTime? LastRunDate { get; set; }

        public bool JobRegistered { get; set; }

        public static ReportScheduler Instance
        {
            get
            {
                if (instance == null) instance = new ReportScheduler();
                return instance;
            }
        }

        /// <summary>
        /// The <c>RegisterJobs</c> method will set up the JobManager to start processing reports on a schedule.
        /// </summary>
        public void RegisterJobs()
        {
            // When the setting is off, the JobManager is not initialized and JobRegistered keeps
            // its current value.
            if (!GeneralSettings.PropertySettings.Instance.EnableReportSchedulingJob) return;

            // run jobs on their timers
            JobManager.Initialize(new ScheduledJobRegistry());
            // Exceptions thrown by scheduled jobs are logged at debug level only.
            JobManager.JobException += info => Log.Debug(info.Exception);
            ReportScheduler.Instance.JobRegistered = true;
        }

        /// <summary>
        /// Starts the JobManager on a thread-pool task, so the caller does not wait for it.
        /// </summary>
        public void RunScheduledReports()
        {
            Task.Run(() => JobManager.Start());
        }

        /// <summary>
        /// Returns today at HourToRun:MinuteToRun if that time is still ahead and today's day
        /// number is listed. Otherwise it returns the next listed weekday at that time.
        /// DayOfWeekToRun is a comma-separated list of DayOfWeek numbers, with Sunday as 0, and
        /// int.Parse throws on an empty entry. Example: the list is "1,3" and it is Wednesday (3)
        /// at 10:00 with a 9:00 run. No listed day is greater than 3, so 1 is taken, and 1 - 3 = -2
        /// wraps to 5, which gives Monday at 9:00.
        /// </summary>
        public DateTime GetNextRunTime(ScheduledReports rptSelected)
        {
            DateTime result = DateTime.Now.Date;
            result = result.AddHours(rptSelected.HourToRun);
            DateTime startDate = result.AddMinutes(rptSelected.MinuteToRun);

            var days = rptSelected.DayOfWeekToRun.Split(',').Select(int.Parse).ToList();

            int dayToSched = 0;

            if (startDate < DateTime.Now || days.Where(s => s == (int)startDate.DayOfWeek).Count() == 0)
            {
                if (days.Where(s => s > (int)startDate.DayOfWeek).Count() > 0)
                {
                    // The first later day in list order is taken, so with "5,2" on a Monday,
                    // Friday is chosen over Tuesday.
                    dayToSched = days.Where(s => s > (int)startDate.DayOfWeek).Select(s => s).DefaultIfEmpty(0).First();
                }
                else
                {
                    dayToSched = days.Select(s => s).DefaultIfEmpty(0).First();
                }

                // calculate the difference in days
                dayToSched = dayToSched - (int)startDate.DayOfWeek;

                // A gap of zero or less (today's time has passed) wraps into the following week.
                if (dayToSched <= 0)
                {
                    dayToSched = 7 + dayToSched;
                }
            }

            result = startDate.AddDays(dayToSched).Date;
            result = result.AddHours(rptSelected.HourToRun);

            return result.AddMinutes(rptSelected.MinuteToRun);
        }

        /// <summary>
        /// Options 1, 4 and 7 give now, the first day of the login month, and the first day of the
        /// current week. Option 0 gives StartDate when it is set. Any other case gives now.
        /// </summary>
        public DateTime GetPeriodStart(ScheduledReports rptSelected)
        {
            DateTime result = DateTime.Now;

            if (rptSelected.StartDateOption == 1)
            {
                result = DateTime.Now;
            }
            if (rptSelected.StartDateOption == 4)
            {
                result = new DateTime(Utility.Instance.LoginDate.Year, Utility.Instance.LoginDate.Month, 1);
            }
            if (rptSelected.StartDateOption == 7)
            {
                result = DateUtils.GetFirstDayOfWeek(DateTime.Today);
            }
            if (rptSelected.StartDateOption != 0 || !rptSelected.StartDate.HasValue)
            {
                return result;
            }

            return rptSelected.StartDate.Value;
        }

        /// <summary>
        /// Uses the same option rules as GetPeriodStart, applied to EndDateOption and EndDate.
        /// </summary>
        public DateTime GetPeriodEnd(ScheduledReports rptSelected)
        {
            DateTime result = DateTime.Now;

            if (rptSelected.EndDateOption == 1)
            {
                result = DateTime.Now;
            }
            if (rptSelected.EndDateOption == 4)
            {
                result = new DateTime(Utility.Instance.LoginDate.Year, Utility.Instance.LoginDate.Month, 1);
            }
            if (rptSelected.EndDateOption == 7)
            {
                result = DateUtils.GetFirstDayOfWeek(DateTime.Today);
            }
            if (rptSelected.EndDateOption != 0 || !rptSelected.EndDate.HasValue)
            {
                return result;
            }

            return rptSelected.EndDate.Value;
        }

        /// <summary>
        /// Returns false for a null or empty list. Otherwise all deliveries run at the same time,
        /// and the method returns true only if every one finishes without throwing. On a failure it
        /// logs the exception and returns false.
        /// </summary>
        public async Task<bool> ProcessSchedulesAsync(List<ScheduledReports> schedule)
        {
            if (schedule == null || schedule.Count == 0) return false;
            try
            {
                // send the reports that need to be distributed
                var tasks = schedule.Select(currentItem => ProcessReportDelivery.Instance.ProcessReportAsync(currentItem));
                await Task.WhenAll(tasks).ConfigureAwait(false);
                return true;
            }
            catch (Exception ex)
            {
                Log.Error(ex, globalstrings.Strings.E50518);
            }

            return false;
        }


        private static NLog.Logger Log = NLog.LogManager.GetCurrentClassLogger();

        private static ReportScheduler instance;
    }
}
