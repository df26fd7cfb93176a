/*
 * Backs a report configuration screen with bindable lists of saved reports, report types and extra
 * report records, each raising change notifications. The constructor calls onLoadReportInfo, which
 * reloads reports from master data and clears every selection. SaveReportInfo and
 * SaveReportMoreInfo save through the repository router and then reload their lists. Whether
 * delete is enabled depends on the selected report having a layout and on the DESIGN_A4_REPORT
 * access right. SaveReport and SaveReportInfo write ReportsInfo into the master data cache.
 */
using Business.Data;
using DevExpress.Mvvm;
using InventoryPlus.Library;
using InventoryPlus.Service;
using System;
using System.Collections.Generic;
using System.Linq;
using static Business.Data.Constants;

namespace InventoryPlus.ViewModel
{
    public class ReportConfigViewModel : BindableBase
    {
        private static NLog.Logger logger = NLog.LogManager.GetCurrentClassLogger();
        private List<Reports_Info> reportsInfo;
        private Reports_Info selectedReportsInfo;
        private string selectedReport;
        private int unitErrors;
        private List<ChoiceList> reportTypesColl;
        private List<Reports_Info_More> reportsMoreColl;
        private Reports_Info_More selectedReportsMoreInfo;
        /// <summary>
        /// Set only through IsDeleteBtnEnable, so it stays false for users without the design
        /// right.
        /// </summary>
        private bool isDeleteBtnEnable;

        /// <summary>
        /// Loading here means ReportsInfo is non-null before any save method runs, and SaveReport
        /// depends on that.
        /// </summary>
        public ReportConfigViewModel()
        {
            onLoadReportInfo();
        }

        public List<Reports_Info> ReportsInfo
        {
            get { return reportsInfo; }
            set
            {
                reportsInfo = value;
                RaisePropertyChanged("ReportsInfo");
            }
        }

        public Reports_Info SelectedReportsInfo
        {
            get { return selectedReportsInfo; }
            set
            {
                // A null selection clears the backing field and SelectedReport, and disables
                // delete.
                if (value != null)
                {
                    selectedReportsInfo = value;                   
                    // With a null layout the null-conditional gives a null length, which compares
                    // false. A null or zero-length layout therefore disables delete.
                    if(selectedReportsInfo.ReportXMLLayout?.Length > 0)
                        IsDeleteBtnEnable = true;
                    else
                        IsDeleteBtnEnable = false;

                }
                else
                {
                    selectedReportsInfo = null;
                    // SelectedReport's setter raises no notification, so clearing it here does not
                    // update the view. onLoadReportInfo raises that notification itself.
                    SelectedReport = "";
                    IsDeleteBtnEnable = false; 
                }
                
                RaisePropertyChanged("SelectedReportsInfo");
            }
        }

        public string SelectedReport
        {
            get { return selectedReport; }
            set
            {
                selectedReport = value;
            }
        }

        public int UnitErrors
        {
            get { return unitErrors; }
            set
            {
                unitErrors = value;
                RaisePropertyChanged("UnitErrors");
            }
        }

        public List<ChoiceList> ReportTypesColl
        {
            get { return reportTypesColl; }
            set
            {
                reportTypesColl = value;
                RaisePropertyChanged("ReportTypesColl");
            }
        }

        public List<Reports_Info_More> ReportsMoreColl
        {
            get { return reportsMoreColl; }
            set
            {
                reportsMoreColl = value;
                RaisePropertyChanged("ReportsMoreColl");
            }
        }

        public Reports_Info_More SelectedReportsMoreInfo
        {
            get { return selectedReportsMoreInfo; }
            set
            {
                selectedReportsMoreInfo = value;
                RaisePropertyChanged("SelectedReportsMoreInfo");
            }
        }

        public bool IsDeleteBtnEnable
        {
            get { return isDeleteBtnEnable; }
            set
            {
                // The access check runs on every assignment. A request for true from a user
                // without the right stores false, and a request for false always stores false.
                if (AccessControlService.Instance.IsGranted(Business.Data.Constants.AccessRights.DESIGN_A4_REPORT))
                    isDeleteBtnEnable = value;
                else
                    isDeleteBtnEnable = false;

                RaisePropertyChanged("IsDeleteBtnEnable");

            }
        }
        /// <summary>
        /// Builds one ChoiceList per ReportTypes member, with the numeric value as Id and the
        /// member name as Name. Setting SelectedReportsInfo to null takes the null branch, which
        /// clears SelectedReport and disables delete.
        /// </summary>
        public void onLoadReportInfo()
        {
            var reports = ServiceFactory.MasterData.GetReportsInfo();
            ReportTypesColl = Enum.GetValues(typeof(ReportTypes)).Cast<ReportTypes>()
                .Select(_reportType => new ChoiceList
                {
                    Id = (int)_reportType,
                    Name = _reportType.ToString()
                }).ToList();
            ReportsInfo = reports;
            ReportsMoreColl = new List<Reports_Info_More>();
            IsDeleteBtnEnable = false;
            SelectedReportsMoreInfo = null;
            SelectedReportsInfo = null;
            RaisePropertyChanged("ReportsInfo");
            // Needed because the SelectedReport setter never raises its own notification.
            RaisePropertyChanged("SelectedReport");
        }
        /// <summary>
        /// The collection is emptied first, so the view shows no rows when the custom report
        /// builder is off or no valid key is selected.
        /// </summary>
        public void LoadReportMoreInfo()
        {
            var reportInfoMore = new List<Reports_Info_More>();
            ReportsMoreColl = reportInfoMore;

            if (!InventoryPlus.GeneralSettings.PropertySettings.Instance.CustomReportBuilderEnabled)
                return;

            // Only positive keys are queried. For example, key 5 builds the filter "Report_Key=5".
            if (SelectedReportsMoreInfo == null || SelectedReportsMoreInfo.Report_Key <= 0)
                return;

            ReportsMoreColl = RepositoryServiceRouter.Instance.GetReportsMoreColl("Report_Key=" + SelectedReportsMoreInfo.Report_Key).ToList();
        }
        public Business.Data.Sales_header getSalesItem()
        {
            // The query text depends on the database type. It returns the header with the lowest
            // ID, or null when the table has no rows.
            string salesQuery = ((DataBaseType)InvPlusDbHelper.Instance.DataBaseType) == DataBaseType.MSACCESS
                ? "SELECT Sales_Header.* FROM Sales_Header ORDER BY Sales_Header.ID"
                : " SELECT sales_header.* FROM sales_header ORDER BY sales_header.ID";
            return RepositoryServiceRouter.Instance.GetSales_Header(salesQuery).FirstOrDefault();
        }

        /// <summary>
        /// Sets Default_Item on every sales header except the credit sales bill. The cached default
        /// settings entry is then replaced with the settings that GetDefaultSettings returns.
        /// </summary>
        public void PublishSalesBillType(long setAsDefaultBill)
        {
            RepositoryServiceRouter.Instance.Execute("UPDATE Sales_Header SET Default_Item = " + setAsDefaultBill
                + " WHERE ID <> " + Utility.Instance.CreditSalesBillId);

            //Clear the cached memory
            DynamicDataManager.AddOrUpdateSettingsInCache(Utility.Instance.GetDefaultSettingsKey(DynamicDataManager.Save_Options),
                    ServiceFactory.MasterData.GetDefaultSettings(true));
        }

        public List<Heads> getAllCustomers()
        {
            return ServiceFactory.Accounting.GetCustomers().ToList();
        }

        public void SaveReportVersion(Reports_Info rpt, int versionType)
        {
            // Both string arguments are passed as empty strings.
            RepositoryServiceRouter.Instance.SaveReportVersion("", rpt, "", versionType);
        }
        public void SaveReport(Reports_Info rpt)
        {
            // the report builder saves a layout of a listed report: SaveReportInfo's update (2)
            RepositoryServiceRouter.Instance.SaveReportInfo(2, "", rpt, "");

            // if not yet in the list then create a new entry
            var reportLookupIndex = ReportsInfo.FindIndex(x => x.Report_Key == rpt.Report_Key);
            // Entries are matched by Report_Key, so a report with a new key is appended and one
            // with an existing key replaces the old entry in place.
            if (reportLookupIndex < 0)
                ReportsInfo.Add(rpt);
            else
                ReportsInfo[reportLookupIndex] = rpt;

            // The whole in-memory list is cached, including the entry just added or replaced.
            ServiceFactory.MasterData.UpdateReportsInfoInCache(ReportsInfo);
        }
        public void SaveReportInfo(int saveType)
        {
            // With no selection nothing is saved, but the cache is still updated and the list
            // reloaded.
            if (SelectedReportsInfo != null)
                RepositoryServiceRouter.Instance.SaveReportInfo(saveType, "", SelectedReportsInfo, "");

            // The cache gets the in-memory list as it stood before the reload that follows.
            ServiceFactory.MasterData.UpdateReportsInfoInCache(ReportsInfo);

            onLoadReportInfo();
        }
        public void SaveReportMoreInfo(int saveType)
        {
            // Save type 1 stamps the audit fields and stores the key returned by the save on the
            // selected object. Other save types pass the selection unchanged, even when it is
            // null.
            if (saveType == 1 && SelectedReportsMoreInfo != null)
            {
                SelectedReportsMoreInfo.Last_Updated_By = Utility.Instance.AmIUserType();
                SelectedReportsMoreInfo.Created_By = Utility.Instance.CurrentIdentity.UserId;
                SelectedReportsMoreInfo.Created_On = DateTime.Now;
                SelectedReportsMoreInfo.Report_Key = RepositoryServiceRouter.Instance.SaveReportMoreInfo(saveType, "", SelectedReportsMoreInfo, "");
            }
            else
                RepositoryServiceRouter.Instance.SaveReportMoreInfo(saveType, "", SelectedReportsMoreInfo, "");

            // After a type 1 save, the reload filters by the key just returned, so the new
            // record's rows are shown.
            LoadReportMoreInfo();
        }
    }
}
