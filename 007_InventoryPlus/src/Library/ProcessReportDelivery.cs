/*
 * Builds a scheduled report from a saved .repx layout, exports it in memory to the schedule's
 * output format, and delivers it by email, to a directory, or both. ProcessReport and
 * ProcessReportAsync both call ProcessReports, record any exception on the schedule's
 * ScheduledHistory, and then always pass the schedule to the scheduling view model through
 * UpdateHistory. ProcessReports chooses where to load the layout from based on the report name,
 * fills in parameters or data where needed, and hands the report to DeliverReport. DeliverReport
 * exports once through GetMemoryStream and uses that one stream for both the email and the file
 * save before disposing it. A single lazily created instance is reached through Instance.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using System.IO;
using DevExpress.XtraReports.UI;
using Business.Data;
using System.Data;
using InventoryPlus.ViewModel;
using DevExpress.XtraPrinting;
using DevExpress.Xpf.Grid;
using NLog;
using System.Reflection;

namespace InventoryPlus.Library
{
    public class ProcessReportDelivery
    {
        private static Logger logger = LogManager.GetCurrentClassLogger();

        private static ProcessReportDelivery _instance;
        private ProcessReportDelivery() { }
        /// <summary>
        /// The instance is created on first access, and the private constructor stops callers from
        /// making others.
        /// </summary>
        public static ProcessReportDelivery Instance {
            get 
            {
                if (_instance == null)
                    _instance = new ProcessReportDelivery();
                return _instance;
            }
        }

        
        /// <summary>
        /// This runs after both success and failure, so the view model receives whatever
        /// ScheduledHistory holds at that point.
        /// </summary>
        public void UpdateHistory(ScheduledReports schedule)
        {
            var schedulingVM = ViewModelFactory.GetSchedulingViewModel();
            schedulingVM.UpdateScheduleDetailsAfterExecution(schedule);

        }

        public async Task ProcessReportAsync(ScheduledReports schedule)
        {
            try
            {
                // Task.Run unwraps the async ProcessReports task, so awaiting it surfaces its
                // exceptions in the catch below. Because of ConfigureAwait(false), the rest of the
                // method, including UpdateHistory, may continue on a pool thread.
                await Task.Run(()=> ProcessReports(schedule)).ConfigureAwait(false);
            }
            catch (Exception ex)
            {
                // The failure is recorded only on the history object and logged; it is not
                // rethrown, so callers of this method never see the exception.
                schedule.ScheduledHistory.LastRunDate = DateTime.Now;
                schedule.ScheduledHistory.ErrorMessage = ex.Message;
                schedule.ScheduledHistory.Status = ScheduleStatus.Failed;
                schedule.ScheduledHistory.ErrorDetails = ex.StackTrace;
                logger.Error(ex, "ProcessReportAsync");
            }
            UpdateHistory(schedule);
        }
        public void ProcessReport(ScheduledReports schedule)
        {
            try
            {
                 // The returned Task is waited on, so a fault stored in it is rethrown and caught
                 // here before the history is updated.
                 ProcessReports(schedule).GetAwaiter().GetResult();
            }
            catch (Exception ex)
            {
                schedule.ScheduledHistory.LastRunDate = DateTime.Now;
                schedule.ScheduledHistory.ErrorMessage = ex.Message;
                schedule.ScheduledHistory.Status = ScheduleStatus.Failed;
                schedule.ScheduledHistory.ErrorDetails = ex.StackTrace;
                logger.Error(ex, "ProcessReport");
            }
            UpdateHistory(schedule);
        }
        public async Task ProcessReports(ScheduledReports schedule)
        {
            // Maps each row already in StockReports to an Items key, fetches stock for those items
            // over the date range, and appends the results to Items_StockReportsColl, which later
            // becomes the report's data source.
            void AddAllGridNewItems(InventoryPlus.ViewModel.StockbookViewModel stockBook, DateTime fromDate, DateTime toDate)
            {
                var currentItem = stockBook.StockReports.Select(s => new Items() { itm = s.name_E, itm_id = s.itm_id });
                stockBook.Items_StockReportsColl.AddItems(stockBook.GetAllItemsStock(currentItem, fromDate, toDate, null));
            }
            Business.Helper.ApplicationSettings.ReportsSchedulerLastError = "Execute  New scheduler";
            company_Info companyInfo = Business.Helper.ApplicationSettings.CompanyInfo;
            string Report_Name = schedule.ReportName;
            string Report_DireSymbol = System.IO.Path.GetTempPath();
            string Output_Format = schedule.OutputFormat;
            // fileName is set in each branch below, giving the email attachment and the
            // file-share path a generated name.
            string fileName = "";

            XtraReport reportObj = null;
            // The name checks run in order, so a name containing both markers takes the
            // PosReportNew branch.
            if (Report_Name.Contains("PosReportNew"))
            {
                string RepName = Report_Name.Replace("PosReportNew", "");
                // For example, a name of PosReportNewDaily loads PosQueryReport\Daily.repx under
                // the Pos folder of ModulesPath.
                string pathFile = System.IO.Path.Combine(Business.Helper.ApplicationSettings.ModulesPath, "Pos", String.Format(@"PosQueryReport\{0}.repx", RepName));
                reportObj = DataAccess.IO.SerializeAndDeserializer.GetDeserializeObject(pathFile);
                fileName = $"{Report_Name}_{ApplicationSettings.UserName}_" + DateTime.Now.ToString("yyyy_MM_dd_HH_mm");
              
                // Each public company_Info property whose name matches a report parameter is
                // copied into that parameter; properties with no matching parameter are skipped.
                System.Reflection.PropertyInfo[] properties = typeof(company_Info).GetProperties();
                foreach (System.Reflection.PropertyInfo p in properties)
                {
                    var paraMeter = reportObj.Parameters[p.Name];
                    if (paraMeter != null)
                        paraMeter.Value = p.GetValue(companyInfo);
                }
            }
            else if (Report_Name.Contains("hidden_fromDate"))
            {
                // The other layouts are read from the system temp directory by plain string
                // concatenation, which works because GetTempPath ends with a separator.
                reportObj = SerializeAndDeserializer.GetDeserializeObject(Report_DireSymbol + Report_Name + ".repx");
                fileName = $"{Report_Name}_{ApplicationSettings.UserName}_" + DateTime.Now.ToString("yyyy_MM_dd_HH_mm");
              
                // Only these two report types get a data source built here: stock figures with
                // today's date as both bounds, starting from an empty item list.
                if(reportObj is Stockbook_Transaction_Summary || reportObj is StockBook_Aging_Report)
                {
                    var stock = new StockbookViewModel();
                    stock.GetAllSubGroups();
                    var fromDate = DateTime.Now.Date;
                    var toDate = DateTime.Now.Date;
                    var items = new List<Items>(); 
                    stock.Fill_Stockbook_Header(fromDate, toDate, items);
                    AddAllGridNewItems(stock, fromDate, toDate);
                    reportObj.DataSource = stock.Items_StockReportsColl;
                    this.SetCompanyParameters(reportObj,companyInfo);
                }
            }
            else
            {
                reportObj = SerializeAndDeserializer.GetDeserializeObject(Report_DireSymbol + Report_Name + ".repx");
                 fileName = $"{Report_Name}_{ApplicationSettings.UserName}_" + DateTime.Now.ToString("yyyy_MM_dd_HH_mm");
            }

            // A delivery failure shows a notification for 30000 ms, stores the message as the last
            // scheduler error, and is rethrown so the calling wrapper marks the schedule as
            // failed.
            try
            {
                this.DeliverReport(schedule, reportObj, fileName);
                Business.Helper.ApplicationSettings.ReportsSchedulerLastError = "Execute schedule email completed with success";

            }
            catch (Exception ex1)
            {
                NotificationHelper.Instance.CreateNotification("Reports Scheduler", $"{ex1.Message}", DataAccess.NotificationProvider.NotificationDefaultType.DEFAULT, 30000);
                Business.Helper.ApplicationSettings.ReportsSchedulerLastError = "Execute schedule entries" + ex1.Message;
                throw;
  
            }
        }

        private void SetCompanyParameters(XtraReport report, company_Info companyInfo)
        {
            foreach (System.Reflection.PropertyInfo p in typeof(company_Info).GetProperties())
            {
                var paraMeter = report.Parameters[p.Name];
                if (paraMeter != null)
                    paraMeter.Value = p.GetValue(companyInfo);
            }
        }
        /// <summary>
        /// An email is sent when emailAddress is set, and a file is saved when FileServer is set.
        /// With neither set, the export is still made and then discarded.
        /// </summary>
        private void DeliverReport(ScheduledReports schedule, XtraReport reportObj, string fileName)
        {
            var mem = GetMemoryStream(schedule.OutputFormat, reportObj);
            if (!string.IsNullOrEmpty(schedule.emailAddress))
            {
                EmailUtility.SendScheduleEmail(mem, schedule.ScheduledHistory, fileName);
            }
            if (!string.IsNullOrEmpty(schedule.FileServer))
            {
                SaveToFileServer(mem, schedule, fileName);
            }
            mem.Dispose();  
        }
        public MemoryStream GetMemoryStream(string Output_Format, XtraReport reportObj)
        {
            var mem = new MemoryStream();

            // Formats are compared without regard to case by upper-casing them; a value that
            // matches none of the five leaves the stream empty.
            if ((Output_Format.ToUpper() == "PDF")) //default save as PDF
                reportObj.ExportToPdf(mem);

            if (Output_Format.ToUpper() == "XLS")
                reportObj.ExportToXls(mem);

            if (Output_Format.ToUpper() == "CSV")
                reportObj.ExportToCsv(mem);

            if (Output_Format.ToUpper() == "XLSX")
                reportObj.ExportToXlsx(mem);

            if (Output_Format.ToUpper() == "DOCX")
                reportObj.ExportToDocx(mem);

            // Rewinds the stream so the first reader starts at the beginning of the exported
            // bytes.
            mem.Seek(0, SeekOrigin.Begin);




            return mem;
        }
        /// <summary>
        /// Each invalid file-name character becomes a separator and the pieces are rejoined with
        /// underscores, so "a/b" becomes "a_b", and two adjacent invalid characters give two
        /// underscores.
        /// </summary>
        public string GetSafeFilename(string filename)
        {
            return string.Join("_", filename.Split(Path.GetInvalidFileNameChars()));
        }
        public void SaveToFileServer(MemoryStream mem, ScheduledReports scheduledReports, string fileName)
        {
            // The directory comes from ScheduledHistory.FileServer and is created if it is
            // missing. The file name carries no extension, and FileMode.Create overwrites an
            // existing file with the same name.
            var directory = scheduledReports.ScheduledHistory.FileServer;
            var filePath = Path.Combine(directory, fileName);
            if (!Directory.Exists(directory))
            {
                Directory.CreateDirectory(directory);

            }
            // Rewinds so the copy starts at the first byte, whatever position an earlier reader
            // left the stream at.
            mem.Seek(0, SeekOrigin.Begin);
            using (var fs = new System.IO.FileStream(filePath, FileMode.Create, FileAccess.Write, FileShare.None))
            {
                mem.CopyTo(fs);
            }
        }
    }
}
