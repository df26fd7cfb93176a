/*
 * Loads the scheduled jobs from `ScheduledJobRegistry` into FluentScheduler's `JobManager`, logs
 * their exceptions, and can stop them again. It also computes a scheduled report's next run time
 * from its day list and clock time, and resolves its from and to dates from numeric codes.
 * `ProcessJob` hands each schedule entry to `ProcessReportDelivery` in parallel. The class is one
 * shared instance reached through `Instance`, so all callers share the same job manager setup.
 */
using FluentScheduler;
using InventoryPlus.GeneralSettings;
using InventoryPlus.ViewModel;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using NLog;
using System.Reflection;
using Business.Data;
using Utility = InventoryPlus.Library.Utility;

namespace InventoryPlus.Library
{
    class InventoryPlusJobs
    {
        private InventoryPlusJobs()
        { }
        private static InventoryPlusJobs instance = null;

        /// <summary>
        /// Creates the single shared instance on the first read and returns that same object on
        /// every later read.
        /// </summary>
        public static InventoryPlusJobs Instance
        {
            get
            {
                if (instance == null)
                {
                    instance = new InventoryPlusJobs();
                }
                return instance;
            }
        }

        private static Logger _logger = LogManager.GetCurrentClassLogger(MethodBase.GetCurrentMethod().DeclaringType);
        public void StartJobs()
        {
            // When scheduling is disabled the job manager is never initialized, so no registry
            // jobs run and no exception handler is attached.
            if (!PropertySettings.Instance.EnableSchedulingJob)
                return;
            JobManager.Initialize(new ScheduledJobRegistry());
            // Exceptions thrown inside scheduled jobs arrive here rather than escaping the
            // scheduler thread, and they are only logged at Debug level.
            JobManager.JobException += info =>
            {
                _logger.Debug(info.Exception);
            };
        }

        public void StopJobs()
        {
            // Stops the scheduler and waits for running jobs to finish, so the caller blocks until
            // then.
            JobManager.StopAndBlock();
        }

        /// <summary>
        /// Starts from today at the report's Hours:Minute and moves forward to a listed weekday.
        /// For example, with Week "1,3,5" and 09:30, on Wednesday at 10:00 today's slot has passed,
        /// so the next later day 5 gives 5 - 3 = 2 days, which is Friday 09:30.
        /// </summary>
        public DateTime getNetRunDate(ScheduledReports rptSelected)
        {
            DateTime runDate;
            var runDate1 = DateTime.Now;
            runDate1 = runDate1.Date;
            runDate1 = runDate1.AddHours(rptSelected.Hours);
            runDate = runDate1.AddMinutes(rptSelected.Minute);

            // Week holds comma-separated day numbers that are compared with `DayOfWeek` (Sunday =
            // 0 to Saturday = 6). An empty or non-numeric entry makes `int.Parse` throw.
            var arrWeek = rptSelected.Week.Split(',').Select(int.Parse).ToList();
            int currDay = (int)runDate.DayOfWeek;
            int interimDay = 0;
            // If today's slot is still ahead and today is listed, `interimDay` stays 0 and today's
            // time is returned.
            if (runDate <= DateTime.Now || arrWeek.Where(d => d == currDay).Count() == 0)
            {
                if (arrWeek.Where(d => d > currDay).Count() > 0)
                {
                    // Takes the first later day in the order written in Week, not the smallest
                    // one, so the result depends on how the list is ordered.
                    interimDay = arrWeek.Where(d => d > currDay).Select(s => s).DefaultIfEmpty(0).First();
                }
                else
                {
                    // When no later day exists this week, the search wraps to the smallest listed
                    // day of next week. For example, on Friday (5) with "1,3,5" this gives 1 + 7 -
                    // 5 = 3 days, which is Monday.
                    interimDay = arrWeek.Select(s => s).DefaultIfEmpty(0).Min() + 7;
                }
                interimDay = interimDay - currDay;
                if (interimDay < 0)
                {
                    interimDay = 6 + (interimDay);// Need to add 1 day for the scheduler to run again
                }
            }

            var runDate2 = runDate.AddDays(interimDay);
            runDate2 = runDate2.Date;
            runDate2 = runDate2.AddHours(rptSelected.Hours);
            runDate = runDate2.AddMinutes(rptSelected.Minute);
            return runDate;
        }

        /// <summary>
        /// Code 1 gives now, 2 gives the first of the login month, 3 gives the financial year
        /// start, and 0 gives the stored `dtFromDate` when it is set. Any other code, or 0 with no
        /// stored date, falls back to now.
        /// </summary>
        public DateTime GetFromDate(ScheduledReports rptSelected)
        {
            var retDate = DateTime.Now;
            if (rptSelected.From_Date == 1)
            {
                retDate = DateTime.Now;
            }
            if (rptSelected.From_Date == 2)
            {
                retDate = new DateTime(Utility.Instance.LoginDate.Year, Utility.Instance.LoginDate.Month, 1);
            }
            if (rptSelected.From_Date == 3)
            {
                retDate = Business.Data.Common.GlobalProperty.Instance.FyearStart;
            }
            if (rptSelected.From_Date == 0)
            {
                if (rptSelected.dtFromDate.HasValue)
                    retDate = rptSelected.dtFromDate.Value;
            }

            return retDate;
        }

        /// <summary>
        /// Uses the same code scheme as `GetFromDate`, applied to `To_Date` and `dtToDate`.
        /// </summary>
        public DateTime GetToDate(ScheduledReports rptSelected)
        {
            var retDate = DateTime.Now;

            if (rptSelected.To_Date == 1)
            {
                retDate = DateTime.Now;
            }
            if (rptSelected.To_Date == 2)
            {
                retDate = new DateTime(Utility.Instance.LoginDate.Year, Utility.Instance.LoginDate.Month, 1);
            }
            if (rptSelected.To_Date == 3)
            {
                retDate = Business.Data.Common.GlobalProperty.Instance.FyearStart;
            }
            if (rptSelected.To_Date == 0)
            {
                if (rptSelected.dtToDate.HasValue)
                    retDate = rptSelected.dtToDate.Value;
            }

            return retDate;
        }


        public void ProcessJob(List<ScheduledReports> schedule)
        {
            // Runs `ProcessReport` for the entries concurrently and returns only after all of them
            // finish. Exceptions from individual entries come back together in an
            // `AggregateException`, and an empty list returns at once.
            Parallel.ForEach(schedule, currentItem =>
            {
                ProcessReportDelivery.Instance.ProcessReport(currentItem);
            });
        }
    }

}
