// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Library.Utility   sites: 
namespace InventoryPlus.Library {
partial class Utility {
    // a message (first) under its caption (second)
    public static void AlertMessage(object bRecordDeleted, object bSuccess) => System.Windows.MessageBox.Show(System.Convert.ToString(bRecordDeleted), System.Convert.ToString(bSuccess));   // frmUsers.xaml.cs:74, frmUsers.xaml.cs:122, frmUsers.xaml.cs:132
    public System.DateTime? AmIUserType() => default;   // ReportConfigViewModel.cs:230
    public string AppendString(string auditStr) => default;   // RepositoryService.CompanySettings.cs:248
    public static string ApplicationName { get; set; }   // PurchaseOrderOptions.xaml.cs:47, PurchaseOrderOptions.xaml.cs:49, PurchaseOrderOptions.xaml.cs:55
    public aradGroup arad { get; set; } = new aradGroup();   // VoucherViewModel.CompanyHeadFilter.cs:23
    public partial class aradGroup {
        public dynamic kBankHeadId { get; set; }
    }
    public long BankHeadId { get; set; }   // NotificationCustomer.xaml.cs:63, NotificationCustomer.xaml.cs:105
    public System.Collections.Generic.List<dynamic> Branches { get; set; }   // GledgerReport.xaml.cs:185
    public static string BrokerageLabel { get; set; }   // MainViewModel.Properties.cs:189
    public dynamic BUSDOMAIN { get; set; }   // EstimationTransaction.xaml.cs:63, EstimationTransaction.xaml.cs:67
    public long CashHeadId { get; set; }   // SalesSettingsProxies.cs:20, SalesSettingsProxies.cs:85, SalesSettingsProxies.cs:108
    public static void ChangeCulture(dynamic language) { }   // frmUsers.xaml.cs:152
    public System.Threading.Tasks.Task<bool> CheckForInternetConnection(int arg0) => System.Threading.Tasks.Task.FromResult<bool>(default);   // PurchaseViewModel.LineItemAndSave.cs:397
    public static bool CheckIfLastAccessedCompany(Business.Data.company company) => default;   // MainViewModel.Properties.cs:465
    // the open company (whose company row this is) is kept in a database opened with a password
    public static bool CheckIfPasswordProtected(Business.Data.company company) => company != null && !string.IsNullOrEmpty(InvPlusDbHelper.Instance.SqlitePassword);   // MainViewModel.Properties.cs:445
    public bool CheckMembership(int membership) => default;   // SalesViewModel.OnLoad.cs:61, SalesViewModel.OnLoad.cs:74
    public bool CheckPharmaFlow() => default;   // PurchaseViewModel.LineItemAndSave.cs:467
    public static void CleanupGraphicsPaintObjects(InventoryPlus.Views.Sales.BatchStock batchStock) { }   // SalesEntry.DragDropAndDispose.xaml.cs:234
    public static long CommonCast<T0>(long workOrderNo) => default;   // RepositoryService.WorkOrdersAndBrokerage.cs:40, RepositoryService.WorkOrdersAndBrokerage.cs:48, RepositoryService.WorkOrdersAndBrokerage.cs:161
    public long CompanyId { get; set; }   // PurchaseViewModel.LoadAndClear.cs:33, PurchaseViewModel.LoadAndClear.cs:38, PurchaseViewModel.LoadAndClear.cs:104
    public dynamic CompanyID { get; set; }   // MainViewModel.StartupChecks.cs:62, MainViewModel.StartupChecks.cs:66
    public dynamic CompanyInfo { get; set; }   // SalesSettingsProxies.cs:173, SalesSettingsProxies.cs:174, SalesSettingsProxies.cs:175
    public dynamic CompareTwoStrings(string inventoryCompany, string companyName) => default;   // BackupManager.cs:470
    public static string COMPID { get; set; }   // PurchaseViewModel.LineItemAndSave.cs:361, PurchaseViewModel.LineItemAndSave.cs:368
    public string ConnectionString { get; set; }   // ConfigureSQLServer.xaml.cs:51
    public void ControlCustom(DevExpress.Xpf.Editors.TextEdit txtFld1, Business.Data.Custom_field_master cfield) { }   // SearchCustomer.xaml.cs:67, SearchCustomer.xaml.cs:72, SearchCustomer.xaml.cs:77
    public long ConvertToLong(object editValue) => System.Convert.ToInt64(editValue);   // MaterialInRegister.xaml.cs:80, MaterialInRegister.xaml.cs:256
    // exists? CopyMatchingFieldValues
    public void CopyMatchingFieldValues(dynamic customfieldmstColl, System.Collections.Generic.List<Business.Data.Custom_field_master> customfieldSalesHeaderColl, dynamic workorderobj, dynamic selectedSalesHeader) { }   // SalesViewModel.FromEstimateOrWorkOrder.cs:178, SalesViewModel.FromEstimateOrWorkOrder.cs:224
    public CountryGroup Country { get; set; } = new CountryGroup();   // ItemsBulkUpdate.xaml.cs:39
    public partial class CountryGroup {
        public object Symbol { get; set; }
    }
    // the countries to pick a company's region from, by English name (CompanyCreate selects the culture's RegionInfo.EnglishName)
    public System.Collections.Generic.List<Business.Data.ChoiceList> CountryList() => System.Linq.Enumerable.ToList(System.Linq.Enumerable.Select(
        System.Linq.Enumerable.OrderBy(System.Linq.Enumerable.Distinct(System.Linq.Enumerable.Select(System.Globalization.CultureInfo.GetCultures(System.Globalization.CultureTypes.SpecificCultures), c => new System.Globalization.RegionInfo(c.Name).EnglishName)), n => n),
        n => new Business.Data.ChoiceList { Name = n, Value = n }));   // CompanyCreate.xaml.cs:51, SettingsViewModel.cs:264
    public static void CreateFolderIfNotExists(System.Type arg0) { }   // VoucherViewModel.Print.cs:153
    public static Business.Data.VRA_Print CreateVRAObject() => default;   // VoucherViewModel.Print.cs:60, VoucherViewModel.Print.cs:124
    public dynamic CreditSalesBillId { get; set; }   // SalesSettingsProxies.cs:90, ReportConfigViewModel.cs:183
    // the branch the program works in (its id is the selected branch), among the branches of the open company
    public Business.Data.Branch_Info CurrentBranch => System.Linq.Enumerable.FirstOrDefault(global::GlobalProperty.Instance.BranchInfo, b => b.BranchID == GetSelectedBranchId()) ?? new Business.Data.Branch_Info { BranchID = GetSelectedBranchId() };   // UsersViewModel.cs:473, MaterialOutRegister.xaml.cs:55, MaterialOutRegister.xaml.cs:59
    public static long CurrentBranchId { get; set; }   // MaterialOutRegister.xaml.cs:182, MaterialOutRegister.xaml.cs:219
    public dynamic CurrentBranchID { get; set; }   // UnitViewModel.cs:182, UnitViewModel.cs:230
    public dynamic CurrentFirm { get; set; }   // NotificationCustomer.xaml.cs:199, NotificationCustomer.xaml.cs:219, NotificationCustomer.xaml.cs:224
    public CurrentLocationGroup CurrentLocation() => new CurrentLocationGroup();   // MaterialMovementViewModel.cs:150
    public partial class CurrentLocationGroup {
        public long LocationId { get; set; }
    }
    public dynamic CustomerColl { get; set; }   // ViewModelLocator.cs:558
    public Business.Data.Customer_Master CustomerMaster2Object(Business.Data.Heads selectedCustomer) => default;   // WorkOrderViewModel.cs:601
    public System.Collections.Generic.List<Business.Data.ChoiceList> CustomizableReport(int arg0) => default;   // StockSummaryReport.xaml.cs:341
    public static dynamic DatabaseName { get; set; }   // WorkOrderTransaction.xaml.cs:83, WorkOrder_Options.xaml.cs:59, WorkOrder_Options.xaml.cs:64
    public static decimal? DecimalZero => decimal.Zero;   // VoucherViewModel.Print.cs:105
    public DefaultSettingsGroup DefaultSettings { get; set; } = new DefaultSettingsGroup();   // SalesSettingsProxies.cs:95, SalesSettingsProxies.cs:160, PurchaseOrder.xaml.cs:613
    public partial class DefaultSettingsGroup {
        public string AlternativeCurrency { get; set; }   // SalesSettingsProxies.cs:95, SalesSettingsProxies.cs:160
        public bool Batch_Entry { get; set; }
    }
    public void DisplayControlData(DevExpress.Xpf.Editors.TextEdit txtFld1, Business.Data.Estimation_details selectedEstimationDetails) { }   // EstimationItem.xaml.cs:111, EstimationItem.xaml.cs:112, EstimationItem.xaml.cs:113
    // the message with a caption, or with the buttons given in its place (LocationsDlg passes YesNo there)
    public System.Windows.MessageBoxResult DisplayMessageBox(object accessDeniedError, object information, System.Windows.MessageBoxImage warning = default) =>
        information is System.Windows.MessageBoxButton buttons ? System.Windows.MessageBox.Show(System.Convert.ToString(accessDeniedError), string.Empty, buttons, warning) : System.Windows.MessageBox.Show(System.Convert.ToString(accessDeniedError), System.Convert.ToString(information), System.Windows.MessageBoxButton.OK, warning);   // LocationsDlg.xaml.cs:120, LocationsDlg.xaml.cs:124, LocationsDlg.xaml.cs:129
    public static dynamic DisplayMsgOnActiveWindow(string message) => default;   // BackupManager.cs:401
    public dynamic Division_id { get; set; }   // PurchaseViewModel.LoadAndClear.cs:33, PurchaseViewModel.LoadAndClear.cs:38
    public static string EscapeQuotes(string billNo) => billNo?.Replace("'", "''");   // FinancialYearWizard.xaml.cs:845, FinancialYearWizard.xaml.cs:848, FinancialYearWizard.xaml.cs:865
    public static string EscapeString(string oldPurchaseNo) => EscapeQuotes(oldPurchaseNo);   // PurchaseViewModel.PrintAndRenumber.cs:150
    public dynamic FinancialYearEnd { get; set; }   // PurchaseOrder.xaml.cs:39
    public System.DateTime FinancialYearFromDate() => default;   // FinancialReportViewModel.cs:160, FinancialReportViewModel.cs:160, FinancialReportViewModel.cs:576
    public static System.DateTime? FinancialYearStartDate { get; set; }   // MaterialOutRegister.xaml.cs:52
    public static dynamic FormatDate(dynamic expired_date) => default;   // RenewalSubscription.xaml.cs:73
    public dynamic formatfinancialyear(dynamic financialStartOnYear, dynamic financialEndOnYear) => default;   // UCFinancialYear.xaml.cs:58, UCFinancialYear.xaml.cs:80
    // the print templates (reports) of one report type, from the loaded master data (as SettingsViewModel.GetReportsInfo reads them)
    public System.Collections.Generic.List<Business.Data.Reports_Info> Get_PrintReport_Info(int reportType) =>   // WorkOrderViewModel.cs:279
        System.Linq.Enumerable.ToList(System.Linq.Enumerable.Where(InventoryPlus.Service.ServiceFactory.MasterData.GetMasterDataSet().CReports_InfoColl, s => s.Report_Type == reportType));
    public string GetAppSetting(string arg0) => default;   // ItemsBulkUpdate.xaml.cs:45, ItemsBulkUpdate.xaml.cs:246
    public System.Collections.Generic.Dictionary<string, string> GetAppTheme() => default;   // UsersViewModel.cs:208
    public GetAttributeGroup GetAttribute(string arg0) => new GetAttributeGroup();   // SalesViewModel.OnLoad.cs:128, SalesViewModel.OnLoad.cs:129
    public partial class GetAttributeGroup {
        public int ConvertToInt() => default;
    }
    public System.Windows.Media.Brush GetBackgrndColor() => default;   // AuditingDlg.xaml.cs:22, AuditTrial.xaml.cs:27
    // the busy window (WindowBusy, bound to a DXSplashScreenViewModel) showing the given status
    public System.Windows.Window getBusyDialog(string status) => new InventoryPlus.Views.WindowBusy {   // MigrateDB.cs:63
        DataContext = new DevExpress.Mvvm.DXSplashScreenViewModel { Status = status, IsIndeterminate = true }
    };
    public string GetCaption(dynamic database, string empty, dynamic now, dynamic dateTo) => default;   // UCFinancialYear.xaml.cs:195, UCFinancialYear.xaml.cs:243, UCFinancialYear.xaml.cs:270
    public System.Collections.Generic.List<Business.Data.ChoiceList> GetChoiceListByType(int arg0) => default;   // PersonIncharge.xaml.cs:70, PersonIncharge.xaml.cs:72
    // the print layouts of a report type as a picker's choices (the layout's report id in ChoiceListId and itemId)
    public System.Collections.Generic.List<Business.Data.ChoiceList> GetChoiceValues(int reportType) =>   // WorkOrderReport.xaml.cs:104
        System.Linq.Enumerable.ToList(System.Linq.Enumerable.Select(Get_PrintReport_Info(reportType), r => new Business.Data.ChoiceList { ChoiceListId = r.ReportID, itemId = r.ReportID, itemName = r.Name ?? r.Report_Name }));
    public dynamic getCompanyHeader() => default;   // ReportBuilderDataSource.cs:39
    public static object[] GetCompanyOpenDate(Business.Data.company company) => default;   // MainViewModel.Properties.cs:471
    public string GetCreateHeadTables(Business.Data.Heads head, long groupRNo) => default;   // RepositoryService.EstimationsHeadsOrders.cs:137
    public static System.Globalization.CultureInfo GetCultureInfo2(string languageCode) => System.Globalization.CultureInfo.GetCultureInfo(languageCode);   // MainWindow.NewCompanyAndMenuClicks.xaml.cs:160
    // the symbol of a currency named by its ISO code (a region using it gives the symbol); other text is the symbol itself
    public string GetCurrencySymbol(string currency) {   // Dashboard.xaml.cs:179
        if (string.IsNullOrEmpty(currency)) return string.Empty;
        foreach (var culture in System.Globalization.CultureInfo.GetCultures(System.Globalization.CultureTypes.SpecificCultures)) {
            System.Globalization.RegionInfo region;
            try { region = new System.Globalization.RegionInfo(culture.Name); } catch (System.ArgumentException) { continue; }
            if (string.Equals(region.ISOCurrencySymbol, currency, System.StringComparison.OrdinalIgnoreCase)) return region.CurrencySymbol;
        }
        return currency;
    }
    public System.Collections.Generic.List<Business.Data.ChoiceList> GetCustomReports(int arg0) => default;   // TaxReport.xaml.cs:122
    public dynamic GetDatabaseType(string connectionString) => default;   // MainViewModel.Properties.cs:453
    public dynamic GetDefaultSettingsKey(dynamic save_Options) => default;   // ReportConfigViewModel.cs:186
    // the entry page (EntryPage.xaml) of a plug-in's assembly; none without a plug-in
    public static System.Uri GetEntryPagePlugIns(InventoryPlusPlugIn.IVisualPlugin plugin) =>   // MainWindow.NewCompanyAndMenuClicks.xaml.cs:121
        plugin == null ? null : new System.Uri("pack://application:,,,/" + plugin.GetType().Assembly.GetName().Name + ";component/EntryPage.xaml");
    // the exception in full (type, messages, stack), for the log
    public string GetExceptionDetails(System.Exception ex) => ex?.ToString();   // EstimationViewModel.cs:933, EstimationViewModel.cs:1001, EstimationViewModel.cs:1161
    public static string GetExceptionMessage(System.Exception ex) => ex?.Message;   // BackupManager.cs:124, BackupManager.cs:129, BackupManager.cs:134
    public dynamic GetFinancialYearTitle(System.DateTime dateTime, System.DateTime dateTime2) => default;   // FinancialYearWizard.xaml.cs:124, FinancialYearWizard.xaml.cs:130, FinancialYearWizard.xaml.cs:217
    // a financial year's name: the years it starts and ends in, e.g. "2024-2025"
    public string GetFYName(System.DateTime fYStartDate, System.DateTime fYEndDate) => fYStartDate.Year + "-" + fYEndDate.Year;   // MainViewModel.cs:193, MainViewModel.cs:224, MainViewModel.cs:232
    public long GetHeadBranchId(Business.Data.Heads item) => default;   // FinancialYearWizard.xaml.cs:582, FinancialYearWizard.xaml.cs:1046
    public System.Net.Http.HttpClient GetHttpClient() => new System.Net.Http.HttpClient();   // MainWindow.MenuValidation.xaml.cs:282
    public System.Collections.Generic.List<Business.Data.Reports_Info> GetInvoices(int reportType) => Get_PrintReport_Info(reportType);   // EstimationViewModel.cs:395
    // the invoice print templates (report type 1)
    public System.Collections.Generic.List<Business.Data.Reports_Info> GetInvoiceTemplates(bool forceReload) => Get_PrintReport_Info(1);   // SalesViewModel.MasterData.cs:52
    public string GetLocationBranchCodeList(long selectedLocation) => default;   // StockbookViewModel.ItemWiseStock.cs:23
    // the name of the location with this id, from the master data's locations
    public string GetLocationName(long locationId) => System.Linq.Enumerable.FirstOrDefault(InventoryPlus.Service.ServiceFactory.MasterData.GetLocations(), l => l.LocationId == locationId)?.Name;   // StockbookViewModel.StockSummary.cs:74, ExpiredItemsReport.xaml.cs:60, ExpiredItemsReport.xaml.cs:63
    public string GetLocationTitle(long id) => default;   // Utility.cs:322
    public dynamic GetMainTransModeType(dynamic sales) => default;   // RepositoryService.WorkOrdersAndBrokerage.cs:124
    public dynamic GetMainTransType(dynamic workOrder) => default;   // RepositoryService.WorkOrdersAndBrokerage.cs:122, RepositoryService.WorkOrdersAndBrokerage.cs:124
    public string GetOpeningBalanceQuery(Business.Data.Heads heads, long ledgerID) => default;   // FinancialYearWizard.xaml.cs:802, FinancialYearWizard.xaml.cs:1221
    public static dynamic GetPermissionStatus(dynamic permissionStatus) => default;   // UCFinancialYear.xaml.cs:51, UCFinancialYear.xaml.cs:75, UCFinancialYear.xaml.cs:227
    public System.Collections.Generic.List<Business.Data.ChoiceList> GetPrintChoices(int arg0) => default;   // InvoiceDetailsReport.xaml.cs:607, InvoiceDetailsReport.xaml.cs:608
    public string GetPurchaseInvoiceLayoutString() => default;   // Purchase.ItemLookup.xaml.cs:384
    public string GetPurchaseReturnLayoutString() => default;   // Purchase.ItemLookup.xaml.cs:395
    public static long GetReportID(Business.Data.ChoiceList selectedReport) => selectedReport?.ID ?? 0;   // VoucherViewModel.Print.cs:75, VoucherViewModel.Print.cs:77, VoucherViewModel.Print.cs:147
    public System.Collections.Generic.List<Business.Data.ChoiceList> GetReportNames(int reportType) => GetChoiceValues(reportType);   // ServiceReport.xaml.cs:60
    public System.Collections.Generic.List<Business.Data.Reports_Info> GetReports(int reportType) => Get_PrintReport_Info(reportType);   // PurchaseViewModel.cs:461
    public System.Collections.Generic.List<dynamic> GetReportsList(int arg0) => default;   // ItemsCategories.xaml.cs:50, ItemsCategories.xaml.cs:51
    public System.Collections.Generic.List<Business.Data.ChoiceList> GetReportTemplates(int arg0) => default;   // GledgerReport.xaml.cs:131, GledgerReport.xaml.cs:133, GledgerReport.xaml.cs:135
    public string GetResource(string arg0) => default;   // SendEmailDlg.xaml.cs:84
    public string GetSelectedItemId(long selectedLocation) => default;   // WorkOrderManagement.xaml.cs:208, WorkOrderManagement.xaml.cs:371
    public string GetSelectedLocationId(long selectedLocation) => default;   // Purchase.ItemLookup.xaml.cs:340
    public dynamic GetServerDate() => default;   // StockSummaryReport.xaml.cs:43, StockSummaryReport.xaml.cs:44
    public dynamic GetSqlDate(System.DateTime? estimation_date) => default;   // EstimationViewModel.cs:468, EstimationViewModel.cs:486, EstimationViewModel.cs:508
    public dynamic GetStockbookReportDynamicColumns(int arg0) => default;   // StockbookReport.xaml.cs:176
    // a value as text ("" for none), and a stored layout (UTF-8 bytes) as its text
    public static string GetString(string value) => value ?? string.Empty;   // RepositoryService.WorkOrdersAndBrokerage.cs:75
    public static string ToString(object value) => System.Convert.ToString(value);   // NotificationCustomer.xaml.cs:184, 209, 248, 261
    public string GetString(byte[] content) => content == null ? string.Empty : System.Text.Encoding.UTF8.GetString(content);   // SalesEntry.LayoutAndRoles.xaml.cs:273, SalesEntry.LayoutAndRoles.xaml.cs:311
    public static dynamic GetStringForPrinting(string remarks) => default;   // VoucherViewModel.Print.cs:48, VoucherViewModel.Print.cs:97, VoucherViewModel.Print.cs:98
    public string GetStringLocation(long selectedLocation) => default;   // StockbookViewModel.cs:262
    public long GetTaxIdByTaxAmt(decimal? tAX_AMT) => default;   // PurchaseViewModel.LoadAndClear.cs:46
    public System.Collections.Generic.Dictionary<string, string> GetThemes() => default;   // MainViewModel.Properties.cs:394
    public string GetTitleBarText(dynamic qCLocation) => default;   // GSTExtract.xaml.cs:55
    // an id no other call of this run gives: the clock's ticks, moved on past the last id given
    private static long lastUniqueIntegerId;
    public long GetUniqueIntegerId() {
        long last, next;
        do {
            last = System.Threading.Interlocked.Read(ref lastUniqueIntegerId);
            next = System.Math.Max(last + 1, System.DateTime.UtcNow.Ticks);
        } while (System.Threading.Interlocked.CompareExchange(ref lastUniqueIntegerId, next, last) != last);
        return next;
    }   // DBSyncObject.Upload.cs:555
    public static string GetUserNameOrCodeById(string createdby) => default;   // MaterialMovementViewModel.cs:404, MaterialMovementViewModel.cs:444, MaterialMovementViewModel.cs:613
    public static GetUserSettingsGroup GetUserSettings() => new GetUserSettingsGroup();   // MainWindow.NewCompanyAndMenuClicks.xaml.cs:216, MainWindow.NewCompanyAndMenuClicks.xaml.cs:219
    public partial class GetUserSettingsGroup {
        public string ThemeName { get; set; }
    }
    public static string GetWindowTitle(string name) => default;   // VoucherTransaction.xaml.cs:36
    // the signed-in user holds the right (AccessControlService)
    public bool GrantAccess(Business.Data.Constants.AccessRights uPDATE_SYSTEM_INFORMATION) => AccessControlService.Instance.IsGranted(uPDATE_SYSTEM_INFORMATION);   // SyncDataDlg.xaml.cs:36
    public static GridHelperGroup GridHelper { get; set; } = new GridHelperGroup();   // PersonIncharge.xaml.cs:141, PersonIncharge.xaml.cs:147, PersonIncharge.xaml.cs:253
    public partial class GridHelperGroup {
        public void SetColumns(DevExpress.Xpf.Grid.GridControl p0, dynamic p1, bool p2) { }
    }
    public dynamic GroupsColl { get; set; }   // ViewModelLocator.cs:555
    public dynamic HeadsColl { get; set; }   // ViewModelLocator.cs:556
    public void InitializeSettings() { }   // MainWindow.LoginAndYearSwitch.xaml.cs:179
    public NLog.Logger InventoryPlusLoggerService() => NLog.LogManager.GetLogger("InventoryPlus");   // MaterialMovementViewModel.cs:37
    public static InventoryPlusUtilityInstanceGroup InventoryPlusUtilityInstance { get; set; } = new InventoryPlusUtilityInstanceGroup();   // UCFinancialYear.xaml.cs:265, UCFinancialYear.xaml.cs:266
    public partial class InventoryPlusUtilityInstanceGroup {
        public void SaveLoginDate(string p0) { }
        public void UpdateLoginDate(System.DateTime p0) { }
    }
    public static bool IsBrandMode() => default;   // UCItemDetailsStockOB.xaml.cs:36
    public bool IsCompanyTransPresent(Business.Data.company company) => default;   // UCFinancialYear.xaml.cs:112
    public bool IsDiagnosticsEnabled { get; set; }   // MainWindow.StartupAndLogin.cs:239
    public bool IsEmptyString(object content) => string.IsNullOrEmpty(System.Convert.ToString(content));   // GSTExtract.xaml.cs:77
    public bool IsLocked(Business.Data.Stock_Register_Ledger arg0) => default;   // MaterialInRegister.xaml.cs:419
    public static bool IsPartyMode() => default;   // UCItemDetailsStockOB.xaml.cs:34
    public static bool IsShowPaymentMode() => default;   // UCItemDetailsStockOB.xaml.cs:32
    public bool IsUomBlank(Business.Data.Item_uom uom) => default;   // Utility.cs:161
    public bool IsUomEmpty(Business.Data.Item_uom uom) => default;   // Utility.cs:138
    public System.Collections.Generic.List<dynamic> ItemsColl { get; set; }   // ReportBuilderDataSource.cs:89, ViewModelLocator.cs:554
    public string LoadConditionValue(long selectedLocation) => default;   // StockbookViewModel.MonthlyStockAndInvoices.cs:27
    public System.Collections.Generic.List<Business.Data.ChoiceList> LoadReportLayouts(int arg0) => default;   // Voucher.cs:84, Voucher.cs:86
    public void LoadThemeforDesignView() { }   // MainViewModel.Properties.cs:395
    public static string LocalSettingsPath { get; set; }   // MainViewModel.Properties.cs:507
    public static long Location { get; set; }   // SalesViewModel.OnLoad.cs:48
    public void LogAccess(NLog.Logger logger, System.Exception ex, string message) => logger.Error(ex, message);   // EstimationViewModel.cs:933, EstimationViewModel.cs:1001, EstimationViewModel.cs:1161
    public string LoggedInUser { get; set; }   // BrokerageViewModel.cs:181, BrokerageViewModel.cs:213, BrokerageViewModel.cs:227
    public long LoginCompany { get; set; }   // GledgerReport.xaml.cs:181, GledgerReport.xaml.cs:189, GledgerReport.xaml.cs:195
    public static dynamic LogMessage(System.Exception ex, string arg1) => default;   // PurchaseViewModel.LineItemAndSave.cs:524
    public dynamic MachineName { get; set; }   // RepositoryService.CompanySettings.cs:271, RepositoryService.CompanySettings.cs:272
    public static System.Windows.MessageBoxResult MessageBoxShowWithYesNo(string message) => System.Windows.MessageBox.Show(message, string.Empty, System.Windows.MessageBoxButton.YesNo, System.Windows.MessageBoxImage.Question);   // UCItemDetailsStockOB.xaml.cs:113
    public static string MESSAGETITLE { get; set; }   // TradersDlg.xaml.cs:78, TradersDlg.xaml.cs:257, TradersDlg.xaml.cs:298
    public string ModifiedUser { get; set; }   // RepositoryService.TaxEmailSmsPayment.cs:46, RepositoryService.TaxEmailSmsPayment.cs:246, RepositoryService.TaxEmailSmsPayment.cs:340
    public static bool MultipleLocations { get; set; }   // StockMonthlyReport.xaml.cs:57
    // opens the page in the default browser (as Home opens its other links)
    public void NavigateToUrl(string fAQ_URL) => System.Diagnostics.Process.Start(new System.Diagnostics.ProcessStartInfo(fAQ_URL));
    // the home page's update check: the main assembly against the app cast
    internal System.Threading.Tasks.Task<bool> CheckApplicationUpdateAsync() => CheckForUpdates(typeof(InventoryPlus.App).Assembly);   // Home.xaml.cs:103, Home.xaml.cs:106
    public static dynamic NEW_MESSAGE { get; set; }   // RenewalSubscription.xaml.cs:76
    public string ObjectToJson(Business.Data.Brokerage selectedItem) => default;   // BrokerageViewModel.cs:221, BrokerageViewModel.cs:263
    public void OnPrintDataSource(System.Collections.Generic.List<Business.Data.Discount_Coupon> discountCouponColl) { }   // CouponMasterDlg.xaml.cs:482
    public System.Collections.Generic.List<Business.Data.ChoiceList> PageSizes(int arg0) => default;   // BarcodeLabelPrintingReport.xaml.cs:45
    public string ParseToLong(long selectedLocation) => default;   // PhysicalStock.xaml.cs:127, PhysicalStock.xaml.cs:146
    public long PeriodID { get; set; }   // NotificationCustomer.xaml.cs:99, NotificationCustomer.xaml.cs:108
    public string PriceCategoryName(long selectedLocation) => default;   // StockbookViewModel.ExpiredStockAndEstimates.cs:112
    public long? PurchaseHeadId { get; set; }   // GledgerReport.xaml.cs:334
    public void RefreshRegistration() { }   // RegisterSupport.xaml.cs:235, RegisterSupport.xaml.cs:365, RegisterSupport.xaml.cs:401
    public static void RegeneratePageNumbers(dynamic rptVoucher) { }   // VoucherViewModel.Print.cs:165, VoucherViewModel.Print.cs:172
    public RegisterSupportGroup RegisterSupport { get; set; } = new RegisterSupportGroup();   // Telemetry.cs:30, Telemetry.cs:32
    public partial class RegisterSupportGroup {
        public string RegistrationId { get; set; }
    }
    public void ReloadItemRate() { }   // Utility.cs:78
    public string RowId(long selectedLocation) => default;   // StockJournal.xaml.cs:199, StockJournal.xaml.cs:276
    public static dynamic Scrub(dynamic emailMailServer) => default;   // SettingsEmail.xaml.cs:63, SettingsEmail.xaml.cs:64, SettingsEmail.xaml.cs:65
    public static Business.Data.ChoiceList SelectedReportLayout { get; set; }   // Voucher.cs:562
    public dynamic SerialNumber() => default;   // MainWindow.MenuValidation.xaml.cs:274
    public void ShowMessageBox(string message, System.Windows.MessageBoxButton oK, System.Windows.MessageBoxImage information) => System.Windows.MessageBox.Show(message, string.Empty, oK, information);   // EstimationTransaction.xaml.cs:137
    public static System.Windows.MessageBoxResult ShowMessageBoxConfirmation(object strSaveRecord, object appName, System.Windows.MessageBoxButton yesNo, System.Windows.MessageBoxImage warning) => System.Windows.MessageBox.Show(System.Convert.ToString(strSaveRecord), System.Convert.ToString(appName), yesNo, warning);   // CouponMasterDlg.xaml.cs:81, CouponMasterDlg.xaml.cs:222, CouponMasterDlg.xaml.cs:240
    public static void ShowMessageBoxError(object msgSecurityRestricted) => System.Windows.MessageBox.Show(System.Convert.ToString(msgSecurityRestricted), string.Empty, System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Error);   // CouponMasterDlg.xaml.cs:105, CouponMasterDlg.xaml.cs:124, CouponMasterDlg.xaml.cs:131
    public static void ShowMessageBoxSuccess(object strRecordDeleted) => System.Windows.MessageBox.Show(System.Convert.ToString(strRecordDeleted), string.Empty, System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Information);   // CouponMasterDlg.xaml.cs:116, CouponMasterDlg.xaml.cs:227, CouponMasterDlg.xaml.cs:245
    public static System.Windows.MessageBoxResult ShowMessageBoxYesNo(object message) => System.Windows.MessageBox.Show(System.Convert.ToString(message), string.Empty, System.Windows.MessageBoxButton.YesNo, System.Windows.MessageBoxImage.Question);   // CouponMasterDlg.xaml.cs:109
    public void Throw() { }   // MainViewModel.cs:191
    public int ToInt(string text) => int.TryParse(text, out int value) ? value : 0;   // PropertySettings.cs:132, PropertySettings.cs:926, PropertySettings.cs:1134
    public static object ToSqlLiteral(System.DateTime dateTime) => default;   // SalesbyCashier.xaml.cs:104, SalesbyCashier.xaml.cs:104
    public string ToTitleCase(string name) => name == null ? null : System.Globalization.CultureInfo.CurrentCulture.TextInfo.ToTitleCase(name);   // TradersViewModel.cs:280
    public dynamic TranderColl { get; set; }   // ViewModelLocator.cs:557
    public dynamic UnitsColl { get; set; }   // ViewModelLocator.cs:559
    public System.Collections.Generic.List<Business.Data.Unit_type> UnitTypes { get; set; }   // UnitViewModel.cs:113, UnitViewModel.cs:114
    public static System.Threading.Tasks.Task upd_af_PurchaseNo(long head_Id, string oldPurchaseNo, string newPurchaseNo, string type) => System.Threading.Tasks.Task.CompletedTask;   // PurchaseViewModel.Calculations.cs:139
    public void UpdateConnectionString(string connectionString) { }   // FinancialYearWizard.xaml.cs:536
    public dynamic UserId { get; set; }   // RepositoryService.CompanySettings.cs:295
    public dynamic UserUUID { get; set; }   // PurchaseViewModel.PrintAndRenumber.cs:150
    public static dynamic UTCDateTime { get; set; }   // SMSUtility.cs:71, SMSUtility.cs:72
    public bool ValidateCloudUser(dynamic inventoryPlusID) => default;   // MaterialInRegister.xaml.cs:38, MaterialInRegister.xaml.cs:221
    public void WindowBusy() { }   // Utility.TrialAndSettings.cs:255, Utility.TrialAndSettings.cs:267
    public static string WorkOrderLabel { get; set; }   // MainViewModel.Properties.cs:206
    public string yjb(Business.Data.Heads itmImport, dynamic currentIdentity) => default;   // TradersViewModel.cs:467
    public dynamic yjc(Business.Data.Heads selectedItem) => default;   // TradersViewModel.cs:97, TradersViewModel.cs:283, TradersViewModel.cs:334
    public static dynamic YPrecision { get; set; }   // PurchaseViewModel.LineItemAndSave.cs:343, PurchaseViewModel.LineItemAndSave.cs:345
}
}
