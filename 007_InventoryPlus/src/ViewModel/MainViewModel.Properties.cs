/*
 * Holds the bindable state of the main window's view model: company name, busy flag and message,
 * menu and report dictionaries, plugin lists, branch and financial-year lists, and the
 * recent-companies list. Most setters store the value and raise a change notification so bound
 * views refresh. The constructor runs LoadContent to fill themes and language attributes, and
 * LoadDropDownMenu builds the screen and report menus from registration, membership type, an
 * estimation check and the loaded plugins. Menu clicks go through MenuItemClick to
 * OnMenuItemClicked, which sets CurrentSelectedPage from the clicked item's tag. AddCompany points
 * the database helper at a company file, reads its company row and passes it to
 * AddtoRecentCompanniesColl, which rebuilds, reorders and saves the recent list as XML.
 */
using Business.Data;
using static Business.Data.Constants;
using Common.Utilities;
using DevExpress.Mvvm;
using DevExpress.Xpf.Printing;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.IO;
using System.Linq;
using System.Runtime.CompilerServices;
using System.ServiceModel;
using System.Windows;
using System.Windows.Input;
using System.Xml.Linq;
using InventoryPlus.Models;
using InventoryPlusPlugIn;

namespace InventoryPlus.ViewModel
{
    public partial class MainViewModel : BindableBase
    {
        private string companyName;
        private bool isBusy;
        private bool clientServiceEnabled;
        private ObservableCollection<RecentCompannies> recentCompanyList;
        private BackupStatusInfo backupStatus;
        /// <summary>
        /// Starts on the start-page key, so the view shows the start page before any menu item is
        /// clicked.
        /// </summary>
        private string selectedPage = MenuKeyToken.StartPage;
        /// <summary>
        /// The CurrentSelectedPage setter raises its change notification with this name, which
        /// matches the property's own name.
        /// </summary>
        public const string CurrentSelectedPagePropertyName = "CurrentSelectedPage";
        DelegateCommand<object> menuItemClickCommand;
        private Dictionary<string, string> langMap;
        private Dictionary<string, string> screenMap;
        private Dictionary<string, string> reportsMap;
        private bool sendEmailEnabled;
        private string brokerageLabel;
        private string workOrderLabel;
        private ObservableCollection<PluginCollection> reportDropDownPlugins;
        private bool showReportDropDownPlugin;
        private bool showHelpMenu;
        private ObservableCollection<Branch_Info> branchInfoList;
        private string busyMessage;
        private ObservableCollection<FinancialYearCollection> financialYearList;
        private DateTime lastChecked = DateTime.MinValue;
        private Dictionary<string, string> themeMap;

        public MainViewModel()
        {
            LoadContent();
        }

        #region Properties

        public string CompanyName
        {
            get
            {
                return companyName;
            }
            set
            {
                companyName = value;
                RaisePropertyChanged("CompanyName");
            }
        }

        public bool IsBusy
        {
            get
            {
                return isBusy;
            }
            set
            {
                isBusy = value;

                // The field is already updated at this point, so an exception from a change
                // handler is swallowed and the flag still holds the new value.
                try
                {
                    RaisePropertyChanged("IsBusy");
                }
                catch
                {
                }
            }
        }

        public bool ClientServiceEnabled
        {
            // The getter ignores the backing field and always reports the router's remote
            // availability. The setter only stores the value and notifies, which makes bound views
            // re-read the router state.
            get { return RepositoryServiceRouter.Instance.IsRemoteServiceAvailable; }
            set
            {
                clientServiceEnabled = value;
                RaisePropertyChanged("ClientServiceEnabled");
            }
        }

        public ObservableCollection<RecentCompannies> RecentCompanniesColl
        {
            get
            {
                return recentCompanyList;
            }
            set
            {
                recentCompanyList = value;
                RaisePropertyChanged("RecentCompanniesColl");
            }
        }


        public BackupStatusInfo BackupStatus
        {
            get
            {
                return backupStatus;
            }
            set
            {
                backupStatus = value;
                RaisePropertyChanged("BackupStatus");
            }
        }

        public string CurrentSelectedPage
        {
            get
            {
                return selectedPage;
            }
            set
            {
                // A null key leaves the page unchanged and does not touch IsBusy.
                if (value == null) return;
                // Sets the busy flag before the page switch is announced; this setter never sets
                // it back to false.
                IsBusy = true;
                // Removes every occurrence of the two backup tokens, so a tag that combines a
                // token with a page key selects only the remaining text. A tag equal to a token
                // alone becomes an empty string, and that string is still stored and announced.
                value = value.Replace(ScreenKeyToken.Backup_Startup, "");
                value = value.Replace(MenuKeyToken.BackupMenu, "");
                selectedPage = value;

                RaisePropertyChanged(CurrentSelectedPagePropertyName);

            }
        }

        public ICommand MenuItemClick
        {
            get
            {
                // Creates the command on first read and returns the same instance afterwards.
                return menuItemClickCommand ?? (menuItemClickCommand = new DelegateCommand<object>(e => OnMenuItemClicked(e)));
            }
        }

        public Dictionary<string, string> LangColl
        {
            get
            { return langMap; }
            set { langMap = value; RaisePropertyChanged("LangColl"); }
        }

        public Dictionary<string, string> ScreenColl
        {
            get { return screenMap; }
            set { screenMap = value; RaisePropertyChanged("ScreenColl"); }
        }

        public Dictionary<string, string> ReportsColl
        {
            get { return reportsMap; }
            set { reportsMap = value; RaisePropertyChanged("ReportsColl"); }
        }

        public bool SendEmailEnabled
        {
            get { return sendEmailEnabled; }
            set
            { sendEmailEnabled = value; RaisePropertyChanged("SendEmailEnabled"); }
        }


        public string Brokerage_Label
        {
            get
            {
                // Fills the label lazily when it is empty or whitespace, so setting a blank value
                // makes the next read fall back to the utility label again.
                if (string.IsNullOrWhiteSpace(this.brokerageLabel))
                    this.brokerageLabel = InventoryPlus.Library.Utility.BrokerageLabel;
                return brokerageLabel;
            }
            set
            {
                this.brokerageLabel = value;
                RaisePropertyChanged("Brokerage_Label");
            }
        }

        public string WorkOrder_Label
        {
            get
            {
                // Recomputes on every read from the work-order setting, falling back to the
                // utility label when that setting is blank. A value passed to the setter is
                // therefore replaced on the next read; the setter mainly serves to raise the
                // notification.
                if (string.IsNullOrWhiteSpace(GeneralSettings.PropertySettings.Instance.WOLabel))
                    workOrderLabel = InventoryPlus.Library.Utility.WorkOrderLabel;
                else
                    workOrderLabel = GeneralSettings.PropertySettings.Instance.WOLabel;
                return workOrderLabel;
            }
            set
            {
                this.workOrderLabel = value;
                RaisePropertyChanged("WorkOrder_Label");
            }
        }

        public ObservableCollection<PluginCollection> ReportDropDownPlugins
        {
            get
            {
                return reportDropDownPlugins;
            }
            set
            {
                // Reference comparison, so assigning the same collection instance again raises
                // nothing.
                if (reportDropDownPlugins == value)
                    return;
                reportDropDownPlugins = value;

                RaisePropertyChanged("LoadReportDropDownPlugins");
                // A non-empty list turns the plugin drop-down on. An empty list leaves
                // ShowReportDropDownPlugin as it was, so a flag already set stays true.
                if (ReportDropDownPlugins.Count > 0)
                {
                    ShowReportDropDownPlugin = true;
                    RaisePropertyChanged("EnablePluginOption");
                }
            }
        }

        public bool ShowReportDropDownPlugin
        {
            get
            {
                return showReportDropDownPlugin;
            }
            set
            {
                showReportDropDownPlugin = value;
                RaisePropertyChanged("ShowReportDropDownPlugin");
            }
        }

        public bool ShowHelpMenu
        {
            get
            {
                return showHelpMenu;
            }
            set
            {
                showHelpMenu = value;
                RaisePropertyChanged("ShowHelpMenu");
            }
        }

        /// <summary>
        /// Read-only and derived from registration; nothing in this class raises a change
        /// notification for it.
        /// </summary>
        public bool IsExportEnabled
        {
            get
            {
                return Library.Utility.Instance.IsRegistered;
            }
        }

        public ObservableCollection<Branch_Info> BranchInfo
        {
            get
            {
                return branchInfoList;
            }
            set
            {
                branchInfoList = value;
                RaisePropertyChanged("BranchInfo");
            }
        }

        public string BusyMessage
        {
            get
            {
                return busyMessage;
            }
            set
            {
                busyMessage = value;
                RaisePropertyChanged("BusyMessage");
            }
        }

        public ObservableCollection<Business.Data.FinancialYearCollection> FinancialYearColl
        {
            get
            {
                return financialYearList;
            }
            set
            {
                financialYearList = value;
                RaisePropertyChanged("FinancialYearColl");
            }
        }
        #endregion

        #region Methods
        private void OnMenuItemClicked(object e)
        {
            // Closes the loading window before the page changes. The argument is cast to the
            // DevExpress item-click arguments, and the clicked item's Tag text becomes the page
            // key.
            Views.LoadingWindow.CloseForm();
            this.CurrentSelectedPage = ((DevExpress.Xpf.Bars.ItemClickEventArgs)e).Item.Tag.ToString();
        }

        #region Themes
        public Dictionary<string, string> ThemeColl
        {
            get
            {
                return themeMap;
            }
            // Stores the value without raising a change notification, so bindings see only what is
            // present when they read the property.
            set
            {
                themeMap = value;
            }
        }
        #endregion

        public void LoadDropDownMenu()
        {
            MembershipType? membershipType = null;
            // Reports start with company info and sales invoices; sales invoices may be removed
            // below.
            Dictionary<string, string> reportsColl = new Dictionary<string, string>();
            reportsColl.Add(ScreenKeyToken.CompanyInfoScreen, LocalResources.ResourceManager.GetString(ScreenKeyToken.CompanyInfoScreen));
            reportsColl.Add(ScreenKeyToken.SalesInvoices, LocalResources.ResourceManager.GetString(ScreenKeyToken.SalesInvoices));
            ReportsColl = reportsColl;

            // Sales invoices stay only when estimation is enabled and the membership is not
            // Standard. For example, estimation enabled with Pro keeps both entries, while
            // estimation disabled removes sales invoices without querying the license.
            bool estimationEnabled = EstimationFeatureCheck.IsEnabled(SessionState.Current.Company);
            if (estimationEnabled)
                membershipType = LicenseManager.GetMembershipType();
            if (!estimationEnabled || membershipType.GetValueOrDefault() == MembershipType.Standard)
                ReportsColl.Remove(ScreenKeyToken.SalesInvoices);

            Dictionary<string, string> iemColl = new Dictionary<string, string>();
            iemColl.Add(MenuKeyToken.StartPage, LocalResources.ResourceManager.GetString(MenuKeyToken.StartPage));
            ScreenColl = iemColl;

            // Unregistered installs show every screen; registered ones do only with a Pro
            // membership. For example, a registered Standard membership leaves the sales report,
            // purchase detail and sales invoices screens out.
            bool showAllScreens = !Library.Utility.Instance.IsRegistered;
            if (!showAllScreens)
            {
                membershipType = LicenseManager.GetMembershipType();
                showAllScreens = membershipType.GetValueOrDefault() == MembershipType.Pro;
            }
            if (showAllScreens)
            {
                ScreenColl.Add(ScreenKeyToken.SalesReport, LocalResources.ResourceManager.GetString(ScreenKeyToken.SalesReport));
                ScreenColl.Add(ScreenKeyToken.PurchaseDetail, LocalResources.ResourceManager.GetString(ScreenKeyToken.PurchaseDetail));
                ScreenColl.Add(ScreenKeyToken.SalesInvoices, LocalResources.ResourceManager.GetString(ScreenKeyToken.SalesInvoices));
            }

            // The backup panel appears for unregistered installs or any membership other than
            // Standard. The license is queried only when the install is registered.
            if (!Library.Utility.Instance.IsRegistered || LicenseManager.GetMembershipType().GetValueOrDefault() != MembershipType.Standard)
                ScreenColl.Add(ScreenKeyToken.BackupPanelAvailable, LocalResources.ResourceManager.GetString(ScreenKeyToken.BackupPanelAvailable));

            // The plugin menu entry is added when any loaded plugin declares the list-plugin type.
            if (App.Plugins.Any(s => s.PluginTypes.Contains(PluginType.ListPlugin)))
                ScreenColl.Add(ObjectPlugins.PluginMenuName, LocalResources.ResourceManager.GetString(ObjectPlugins.PluginMenuName));

            // Entries were added to the dictionaries after they were assigned, and a plain
            // Dictionary raises no change events, so both properties are announced again for
            // bindings to rebuild their menus.
            RaisePropertyChanged("ReportsColl");
            RaisePropertyChanged("ScreenColl");
        }

        public void LoadContent()
        {
            // Clears the company name so no company appears selected until one is opened.
            CompanyName = "";

            ThemeColl = Library.Utility.Instance.GetThemes();
            Library.Utility.Instance.LoadThemeforDesignView();
            LangColl = Library.Utility.Instance.Attributes;
            RaisePropertyChanged("LangColl");
        }
        #endregion

        public bool AddCompany(string file)
        {
            bool rtn = false;
            // The connection string must be set first, because the Getcompany call below reads the
            // company row from this file.
            InvPlusDbHelper.Instance.ConnectionString = file;

            Business.Data.company comp = null;
            try
            {
                // Any existing entry for the same file is removed first, using a case-insensitive
                // path match, so the file is not listed twice.
                if (this.RecentCompanniesColl.Where(s => s.File.ToLower().Equals(file.ToLower())).Count() > 0)
                {
                    DeleteCompanyFromRecentList(file);
                }
                // Clears the default flag on every entry, so only the newly added company can end
                // up as the default.
                RecentCompanniesColl.ForEach(s => s.IsDefault = false);
                comp = RepositoryServiceRouter.Instance.Getcompany("cmp_Tbl").FirstOrDefault();
                rtn = AddtoRecentCompanniesColl(file, comp);
            }
            catch (Exception e)
            {
                // Exceptions are logged and the method returns false, the same result as a failed
                // add.
                logger.Error(e, "Unable to add the company to the recent list.");
            }
            return rtn;
        }

        public bool AddtoRecentCompanniesColl(string file, Business.Data.company Company)
        {
            try
            {
                // Password-protected companies are never added; the method returns false and
                // leaves the list and the XML file unchanged.
                if (InventoryPlus.Library.Utility.CheckIfPasswordProtected(Company) == true)
                {
                    return false;
                }

                // Picks the path that is stored: the helper's company file for the DevExpress
                // database type, otherwise the given path with its extension forced to ".db". For
                // example, "shop.dat" becomes "shop.db", and "shop" becomes "shop.db".
                if (Library.Utility.Instance.GetDatabaseType(InvPlusDbHelper.Instance.ConnectionString) == Definitions.CommonToken.DataBaseType_DevExpress)
                {
                    file = InvPlusDbHelper.Instance.CompanyFile;
                }
                else if (Path.GetExtension(file) != ".db")
                {
                    file = Path.ChangeExtension(file, ".db");
                }

                RecentCompannies recentcompany_default = new RecentCompannies();
                recentcompany_default.Company = Company.coname;
                recentcompany_default.File = file;
                // The entry is the default only when the utility reports this company as the last
                // one accessed.
                recentcompany_default.IsDefault = InventoryPlus.Library.Utility.CheckIfLastAccessedCompany(Company) == true;
                DateTime? company_lastupdatedtime = Company.LastUpdatedDate;
                if (company_lastupdatedtime.HasValue)
                {
                    recentcompany_default.LastUpdatedDate = company_lastupdatedtime.Value;
                }
                recentcompany_default.OpenTime = InventoryPlus.Library.Utility.GetCompanyOpenDate(Company);
                // This match uses the connection string, not the adjusted path, so an earlier
                // entry stored under the pre-change name is the one replaced. The new entry then
                // goes to the top of the list.
                var recentCompanyDefault = RecentCompanniesColl.Where(s => s.File.ToLower().Equals(InvPlusDbHelper.Instance.ConnectionString.ToLower())).FirstOrDefault();
                if (recentCompanyDefault != null)
                {
                    RecentCompanniesColl.Remove(recentCompanyDefault);
                }
                RecentCompanniesColl.Insert(0, recentcompany_default);

                //loads the latest company first.
                RecentCompanniesColl = new ObservableCollection<RecentCompannies>(RecentCompanniesColl.OrderByDescending(s => s.DefaultByTime).ToList());

                // Rewrites the whole file on each add. The root element is named by the
                // recent-companies token, and each entry becomes an element named after its
                // runtime type, with eight child values.
                var xdoc = new XDocument(new XElement(TableKeyToken.RecentCompannies));
                foreach (var item in RecentCompanniesColl)
                {
                    xdoc.Element(TableKeyToken.RecentCompannies).Add(new XElement(item.GetType().Name,
                        new XElement("File", item.File),
                        new XElement("Company", item.Company),
                        new XElement("CoAddress", item.CoAddress),
                        new XElement("IsPasswordProtect", item.IsPasswordProtect),
                        new XElement("OpenTime", item.OpenTime),
                        new XElement("DefaultCompany", item.IsDefault),
                        new XElement("Type", item.Type),
                        new XElement("LastUpdatedDate", item.LastUpdatedDate)));
                }
                xdoc.Save(Path.Combine(InventoryPlus.Library.Utility.LocalSettingsPath, TableKeyToken.XmlFileRecentComapnies));
                // Any failure while building or saving returns false, but the in-memory list may
                // already hold the new entry and its new order.
                return true;
            }
            catch
            {
            }
            return false;
        }

        public bool SetDefaultCompany(string file)
        {
            // All flags are cleared even when no entry matches, so an unknown file leaves no
            // default at all.
            RecentCompanniesColl.ForEach(s => s.IsDefault = false);
            var rc = RecentCompanniesColl.Where(s => s.File.ToLower().Equals(file.ToLower())).FirstOrDefault();
            // The method returns true whether or not a match is found, and whether or not
            // persisting the change succeeds.
            if (rc == null) return true;
            try
            {
                rc.IsDefault = true;
                // Exceptions from persisting the new default are swallowed, so the in-memory flag
                // can differ from what is stored.
                UpdateDefaultLinetoXml();
            }
            catch (Exception)
            {
            }
            return true;
        }
    }
}
