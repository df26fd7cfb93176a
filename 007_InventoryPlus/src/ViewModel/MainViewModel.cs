/*
 * Company-level actions for the main screen: trimming the recent-company list, seeding a new
 * company database, refreshing the company and branch caption, listing neighbouring financial-year
 * files and wiring plugins. Most members read shared static state (Globals,
 * InvPlusDbHelper.Instance, PropertySettings.Instance) and publish results through bound
 * properties and OnPropertyChanged. UpdateNewCompanyDetails opens its own connection and runs its
 * statements one after another.
 */
using Business.Data;
using Common.Utilities;
using DevExpress.Mvvm;
using FluentScheduler;
using System;
using System.Collections.ObjectModel;
using System.Data;
using System.IO;
using System.Threading.Tasks;
using InventoryPlus.Plugin;
using System.Linq;
using InventoryPlus.Library;
using System.Management;
using PluginBase = InventoryPlusPlugIn.PluginBase;
using Dapper;
using InventoryPlusPlugIn;

namespace InventoryPlus.ViewModel
{
    public partial class MainViewModel : BindableBase
    {
        /// <summary>
        /// Writes the list without entries whose FileName equals file to
        /// Settings\MostRecentCompanyFiles.json under the base directory, then swaps the bound
        /// collection. Because the save comes first, a throwing save leaves the in-memory list
        /// unchanged. Matching is exact and case-sensitive. An unknown file still rewrites the JSON
        /// and reassigns the collection. True is returned whether or not anything succeeded.
        /// </summary>
        public bool DeleteCompanyFromRecentList(string file)
        {
            try
            {
                new PersistCompanyRegistry().Save(RecentCompanniesColl.Where(s => s.FileName != file).ToList(), AppDomain.CurrentDomain.BaseDirectory + "Settings\\MostRecentCompanyFiles.json");
                RecentCompanniesColl = RecentCompanniesColl.Where(s => s.FileName != file).ToObservableCollection<RecentCompannies>();
            }
            catch (Exception ex)
            {
            }
            return true;
        }
        /// <summary>
        /// Seeds a just-created company database in order: app master row, document folder, default
        /// branch, nav station row holding the folder path, then business-type and country updates.
        /// Each query template's %placeholders% are filled by plain string Replace. Free-text
        /// values pass through EscapeSqlText first.
        /// </summary>
        public void UpdateNewCompanyDetails(string companyName, DateTime fyear, string AppVersion, int businessType, string Country)
        {
            string BranchName; string documentLocation;
            using (IDbConnection connection = InvPlusDbHelper.Instance.GetDbConnection())
            {
                connection.Open();

                // The folder path is built here, created on disk after the master row is inserted,
                // and stored as the nav station name.
                documentLocation = AppDomain.CurrentDomain.BaseDirectory + ResourceTable.GetString(170479);

                BranchName = ResourceTable.GetString(170487);
                // A fresh Guid fills %paramInvUnqName% on every call, so two companies never share
                // it. ModifiedDate goes in raw here, while the nav station insert passes it
                // through Helper.GeParseddDate.
                connection.Execute(QueryDictionary.Instance.DASHBOARD.INSERT_INTO_APPMASTER.Replace("%ParamFileName%", EscapeSqlText(companyName)).Replace("%ParamComapany%", EscapeSqlText(companyName)).Replace("%paramApplicationType%", InvPlusDbHelper.Instance.ApplicationType).Replace("%FinancialYearNaming%", General.FyTableNameComputer(fyear)).Replace("%AppVersion%", EscapeSqlText(AppVersion)).Replace("%paramInvUnqName%", Guid.NewGuid().ToString()).Replace("%paramCountry%", EscapeSqlText(Country)).Replace("%paramModifiedDate%", AppConstants.Instance.ModifiedDate));
                if (!Directory.Exists(documentLocation))
                    Directory.CreateDirectory(documentLocation);

                connection.Execute(QueryDictionary.Instance.DASHBOARD.CREATE_DEFAULT_BRANCH_ON_NEW_COMPANY_CREATION.Replace("%paramBranchName%", BranchName));

                connection.Execute(QueryDictionary.Instance.DASHBOARD.INSERT_INTO_NAV_STATION_MASTER.Replace("%paramNavStationName%", EscapeSqlText(documentLocation)).Replace("%paramModifiedDate%", Helper.GeParseddDate(AppConstants.Instance.ModifiedDate)));

                // Only AttractionsAndVenues has a case here. Every other business type skips this
                // switch.
                switch (businessType)
                {
                    case (int)Business_Type.AttractionsAndVenues:
                        connection.Execute(QueryDictionary.Instance.DASHBOARD.UPDATE_AV_CLIENT_SOURCE_TABLE_TYPE.Replace("%tableName%", "company"));
                        break;
                }

                // This runs for every business type, with the enum's numeric value substituted as
                // text.
                connection.Execute(QueryDictionary.Instance.DASHBOARD.UPDATE_BROKERAGE.Replace("%businessType%", businessType.ToString()));
                if (businessType == (int)Business_Type.AutomotiveService)
                {
                    connection.Execute(QueryDictionary.Instance.DASHBOARD.ALTER_INVALIDATED_MACHINE_INVENTORY);
                }

                if (businessType == (int)Business_Type.Cmms)
                {
                    connection.Execute(QueryDictionary.Instance.DASHBOARD.UPDATE_MEMBER_MASTER);
                }
                // The business-type checks are separate ifs, but one value can match only one of
                // them. RealEstate and WholeSaleandRetail both run the sales audit trail update
                // plus one statement of their own.
                if (businessType == (int)Business_Type.RealEstate)
                {
                    connection.Execute(QueryDictionary.Instance.DASHBOARD.UPDATE_SALES_AUDIT_TRAIL_TABLE);
                    connection.Execute(QueryDictionary.Instance.DASHBOARD.UPDATE_TRANSACTION_ASSIGN_VOUCHER_DINING_TABLE_ID_TO_DININGTABLE_ID);

                }
                if (businessType == (int)Business_Type.WholeSaleandRetail)
                {
                    connection.Execute(QueryDictionary.Instance.DASHBOARD.UPDATE_SALES_AUDIT_TRAIL_TABLE);
                    connection.Execute(QueryDictionary.Instance.DASHBOARD.UPDATE_EMPLOYEE_COMMISSION_SETTLEMENT_DETAIL_ADD_EMPLOYEE_SETTELMENT_DETAIL_ID_RECEIVABLE_DETAIL);

                }

                if (businessType == (int)Business_Type.Restaurant)
                {
                    connection.Execute(QueryDictionary.Instance.DASHBOARD.UPDATE_CUSTOMER_MEMBERSHIP_ASSIGN_MEMBERSHIP_ID_TO_MEMBERSHIP_PRODUCT_ID);
                }

                // The country test ignores case and is independent of business type, so it can run
                // alongside any branch above.
                if (StringComparer.OrdinalIgnoreCase.Equals(Country, Country_Names.Canada))
                {
                    connection.Execute(QueryDictionary.Instance.DASHBOARD.UPDATE_CANADIAN_DATABASE);
                }
                if (businessType == (int)Business_Type.GoodsTransport)
                {
                    connection.Execute(QueryDictionary.Instance.DASHBOARD.UPDATE__LC_RECEIPT_TERM_NO_SHIPMENT_NO);
                    connection.Execute(QueryDictionary.Instance.DASHBOARD.UPDATE_LOCATION_MASTER_IS_POL_POD);
                }
                if (businessType == (int)Business_Type.ACandRefrigration)
                {
                    connection.Execute(QueryDictionary.Instance.DASHBOARD.UPDATE_SEDRICE_MACHINE_CONTRACT_TABLE_NAME);
                    connection.Execute(QueryDictionary.Instance.DASHBOARD.UPDATE_SERVICE_MACHINE_SETTLEMENT);
                }
            }
        }

        /// <summary>
        /// Doubles each single quote so the text stays inside a quoted SQL literal, e.g. Joe's
        /// becomes Joe''s. Null in gives null out.
        /// </summary>
        private static string EscapeSqlText(string value)
        {
            return value?.Replace("'", "''");
        }

        /// <summary>
        /// Asks WMI for Win32_Printer objects and returns the Name of the first one marked Default.
        /// An empty string comes back when none is default or the query throws. A non-string Name
        /// yields null through the as cast.
        /// </summary>
        public static string GetDefaultPrinterName()
        {
            try
            {
                ManagementObjectSearcher searcher = new ManagementObjectSearcher("SELECT * FROM Win32_Printer");
                foreach (ManagementObject box in searcher.Get())
                {
                    // Casting to bool? makes a null Default compare false instead of failing to
                    // unbox.
                    if ((bool?)box["Default"] == true)
                        return box["Name"] as string;


                }
            }
            catch
            {
            }
            return "";
        }

        public void RefreshCompanyDetails()
        {
            Utility.Instance.Throw();

            // The caption is the company name, a resource separator, and the financial-year name
            // from the global start and end dates.
            CompanyName = Globals.CompanyDetails.CompanyName + ResourceTable.GetString(183571) + Utility.Instance.GetFYName(Globals.FYStartDate, Globals.FYEndDate);

            // The branch list is reloaded on every refresh and feeds the branch suffix below.
            BranchInfo = StoredProcedureHelperClass.get_all_Branch().ToObservableCollection<Branch_Info>();
            // The brokerage label is replaced only when the exclusive defaults carry a company
            // name. Otherwise the earlier value stays.
            if (Globals.ExclusiveDefaultDataCollection?.company_name != null)
                Brokerage_Label = Globals.ExclusiveDefaultDataCollection.BROKERAGE_LABEL;

            if (InventoryPlus.GeneralSettings.PropertySettings.Instance?.WOLabel != null)
                WorkOrder_Label = InventoryPlus.GeneralSettings.PropertySettings.Instance.WOLabel;

            if (General.SelectedBranch != null)
            {
                // Here GUID and name are compared and appended directly. When
                // no branch matches, DefaultIfEmpty leaves only a trailing "-" after the company
                // name.
                if (InventoryPlus.GeneralSettings.PropertySettings.Instance.EnableMultipleBranch)
                    CompanyName = CompanyName + "-" + BranchInfo.Where(s => s.TRANGUID == Globals.SelectedBranch).Select(s => s.NAME).DefaultIfEmpty("").FirstOrDefault();
            }
            // The other three notification names come from the resource table, so those strings
            // must match bound property names exactly for the view to update.
            OnPropertyChanged(nameof(CompanyName));
            OnPropertyChanged(ResourceTable.GetString(183664));
            OnPropertyChanged(ResourceTable.GetString(183677));
            OnPropertyChanged(ResourceTable.GetString(183629));
        }
        /// <summary>
        /// Rebuilds the year list with the current year first. The previous year is appended. The
        /// next year is appended for SQL Server but inserted at index 0 for file databases. For
        /// example, a current 2023-24 year yields 2022-23 and 2024-25 entries by shifting both
        /// global dates one year.
        /// </summary>
        public void LoadAllFyColection()
        {
            // A new instance replaces the old one, which is why the explicit FinancialYearColl
            // notification at the end is needed.
            FinancialYearColl = new ObservableCollection<FinancialYearCollection>();

            var currentFy = new FinancialYearCollection();
            currentFy.FYName = Utility.Instance.GetFYName(Globals.FYStartDate, Globals.FYEndDate);
            currentFy.FileName = InvPlusDbHelper.Instance.CompanyFilePath;
            currentFy.IsCurrent = true;
            FinancialYearColl.Add(currentFy);

            if (!string.IsNullOrEmpty(Globals.CompanyDetails.PreviousFYFile))
            {
                var previousFy = new FinancialYearCollection();
                previousFy.FYName = Utility.Instance.GetFYName(Globals.FYStartDate.AddYears(-1), Globals.FYEndDate.AddYears(-1));
                // SQL Server entries are added from the stored name with no disk check. Other
                // database types need the file beside the company file, found through the resource
                // path segment.
                if (InvPlusDbHelper.Instance.DatabaseType == DatabaseType.SqlServer)
                {
                    previousFy.FileName = Globals.CompanyDetails.PreviousFYFile;
                    FinancialYearColl.Add(previousFy);
                }
                else if (File.Exists(Path.GetDirectoryName(InvPlusDbHelper.Instance.CompanyFilePath) + ResourceTable.GetString(183645) + Globals.CompanyDetails.PreviousFYFile))
                {
                    previousFy.FileName = Globals.CompanyDetails.PreviousFYFile;
                    FinancialYearColl.Add(previousFy);
                }
            }

            if (!string.IsNullOrEmpty(Globals.CompanyDetails.NextFYFile))
            {
                var nextFy = new FinancialYearCollection();
                nextFy.FYName = Utility.Instance.GetFYName(Globals.FYStartDate.AddYears(1), Globals.FYEndDate.AddYears(1));
                if (InvPlusDbHelper.Instance.DatabaseType == DatabaseType.SqlServer)
                {
                    nextFy.FileName = Globals.CompanyDetails.NextFYFile;
                    FinancialYearColl.Add(nextFy);
                }
                else if (File.Exists(Path.GetDirectoryName(InvPlusDbHelper.Instance.CompanyFilePath) + ResourceTable.GetString(183645) + Globals.CompanyDetails.NextFYFile))
                {
                    nextFy.FileName = Globals.CompanyDetails.NextFYFile;
                    FinancialYearColl.Insert(0, nextFy);
                }
            }

            OnPropertyChanged("FinancialYearColl");
        }


        /// <summary>
        /// Work runs through General.ExecuteOnParallelThread. The report drop-down keeps plugins
        /// whose PluginTypes include Report. Every plugin gets OnPluginEvent subscribed before
        /// Initialize runs in parallel with company settings, so events raised during
        /// initialization reach the handler. Calling this twice subscribes the handler twice.
        /// </summary>
        public void ConfigurePlugin()
        {
            General.ExecuteOnParallelThread(() =>
            {
                if (App.Plugins != null)
                {
                    ReportDropDownPlugins = App.Plugins.Where(s => s.PluginTypes.Contains(PluginType.Report)).Select(x => new PluginCollection(x, InvPlusDbHelper.Instance.COMPANY_SETTINGS)).ToObservableCollection<PluginCollection>();
                    // The foreach casts each plugin to IVisualPlugin, so a plugin of any other
                    // type throws InvalidCastException here.
                    foreach (InventoryPlusPlugIn.IVisualPlugin element in App.Plugins)
                    {
                        element.PluginEvent += new System.EventHandler<InventoryPlusPlugIn.PluginEventArgs>(OnPluginEvent);
                    }
                    App.Plugins.ForEachParallel(s => s.Initialize(InvPlusDbHelper.Instance.COMPANY_SETTINGS));
                }
            });
        }


    }
}
