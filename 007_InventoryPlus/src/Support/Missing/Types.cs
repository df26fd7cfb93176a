// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// AccessControlSP   sites: Utility.Refresh.cs:95
public static partial class AccessControlSP {
    public static dynamic AccessControl_GetUserTotalSales(int arg0) => default;   // Utility.Refresh.cs:95
}
// AccessDataClass   sites: BusinessDataService.cs:210, BusinessDataService.cs:260, BusinessDataService.cs:300
// the business master lists of the open company database
public static partial class AccessDataClass {
    public static System.Collections.Generic.List<Business.Data.Brokerage> LoadBrokerage() => Load<Business.Data.Brokerage>("select * from Brokerage");   // BusinessDataService.cs:210
    public static System.Collections.Generic.List<Business.Data.Customer_Master> LoadCustomerMaster() => Load<Business.Data.Customer_Master>("select * from Customer_Master");   // BusinessDataService.cs:300
    public static System.Collections.Generic.List<Business.Data.Discount_Coupon> LoadDiscountCoupon() => Load<Business.Data.Discount_Coupon>("select * from Discount_Coupon");   // BusinessDataService.cs:260
    private static System.Collections.Generic.List<T> Load<T>(string sql) {
        using (var connection = InvPlusDbHelper.Instance.CreateDbConnection())
            return System.Linq.Enumerable.ToList(Dapper.SqlMapper.Query<T>(connection, sql));
    }
}
// AccessPolicy   sites: StockJournal.xaml.cs:580, StockJournal.xaml.cs:581, StockJournal.xaml.cs:599
public static partial class AccessPolicy {
    public static string MESSAGE_ACCESS_DENIED { get; set; }   // StockJournal.xaml.cs:580, StockJournal.xaml.cs:599, StockJournal.xaml.cs:627
    public static string TITLE_ACCESS_DENIED { get; set; }   // StockJournal.xaml.cs:581, StockJournal.xaml.cs:600, StockJournal.xaml.cs:628
}
// AccessRightsFormatter   sites: MainWindow.InitialLoading.cs:81, frmUsers.xaml.cs:34, ItemsUnits.xaml.cs:44
public static partial class AccessRightsFormatter {
    public static object Format(dynamic arg0) => default;   // MainWindow.InitialLoading.cs:81, frmUsers.xaml.cs:34, ItemsUnits.xaml.cs:44
}
// AccessRightsMapper   sites: MainWindow.InitialLoading.cs:81, frmUsers.xaml.cs:34, ItemsUnits.xaml.cs:44
public static partial class AccessRightsMapper {
    public static dynamic Map(dynamic arg0) => default;   // MainWindow.InitialLoading.cs:81, frmUsers.xaml.cs:34, ItemsUnits.xaml.cs:44
}
// AccessRightsSource   sites: MainWindow.InitialLoading.cs:81, frmUsers.xaml.cs:34, ItemsUnits.xaml.cs:44
public static partial class AccessRightsSource {
    public static dynamic Get() => default;   // MainWindow.InitialLoading.cs:81, frmUsers.xaml.cs:34, ItemsUnits.xaml.cs:44
}
// Accounting_Master   sites: MaterialMovementViewModel.cs:162
public static partial class Accounting_Master {
    public static dynamic LdAcCode { get; set; }   // MaterialMovementViewModel.cs:162
}
// AccountingGroups   sites: AccountInfoViewModel.cs:96, AccountInfoViewModel.cs:128, AccountInfoViewModel.cs:128
public static partial class AccountingGroups {
    public static dynamic BankAccounts { get; set; }   // AccountInfoViewModel.cs:128, AccountInfoViewModel.cs:194, AccountInfoViewModel.cs:225
    public static dynamic Cash { get; set; }   // AccountInfoViewModel.cs:128, AccountInfoViewModel.cs:194, AccountInfoViewModel.cs:225
    public static dynamic CreditCard { get; set; }   // AccountInfoViewModel.cs:96, AccountInfoViewModel.cs:194, AccountInfoViewModel.cs:207
}
// ActionEvent   sites: MaterialInRegister.xaml.cs:355, MaterialInRegister.xaml.cs:378, MaterialInRegister.xaml.cs:408
public enum ActionEvent { Save = 1, Update = 2, Delete = 3 }
// Actions   sites: LocationsDlg.xaml.cs:127, LocationsDlg.xaml.cs:151, LocationsDlg.xaml.cs:169
public enum Actions { Insert = 1, Save = 2, Delete = 3 }
// ActivateInformation   sites: SendEmailDlg.Body.xaml.cs:44
public static partial class ActivateInformation {
    public static dynamic GetActivateFileName(Business.Data.RegisterationInfo registration) => default;   // SendEmailDlg.Body.xaml.cs:44
}
// Activation   sites: AccountInfoViewModel.cs:70, AccountInfoViewModel.cs:125, AccountInfoViewModel.cs:157
public static partial class Activation {
    public static ICompanyGroup ICompany { get; set; } = new ICompanyGroup();   // AccountInfoViewModel.cs:70, AccountInfoViewModel.cs:125, AccountInfoViewModel.cs:157
    // the open company (its id is read when its master data loads) and the signed-in user
    public partial class ICompanyGroup {
        public long CompanyId => Business.Data.Common.GlobalProperty.CompanyId;
        public long CompanyUserId => (System.Threading.Thread.CurrentPrincipal as CustomPrincipal)?.UserId ?? 0;
    }
}
// AddEditFlags   sites: FileTemplateDlg.xaml.cs:50, FileTemplateDlg.xaml.cs:110, FileTemplateDlg.xaml.cs:114
public enum AddEditFlags { Add = 1, Edit = 2, Delete = 3 }
// AddressText   sites: WhatsAppUtility.cs:243, WhatsAppUtility.cs:244, WhatsAppUtility.cs:337
public static partial class AddressText {
    public static string GetText(dynamic query) => ResourceText.Format("AddressText.GetText", query);   // MainViewModel.DashboardData.cs:94, MainViewModel.DashboardData.cs:238, MainViewModel.DashboardData.cs:239
    public static string zcw(dynamic builder) => ResourceText.Format("AddressText.zcw", builder);   // WhatsAppUtility.cs:243, WhatsAppUtility.cs:244, WhatsAppUtility.cs:337
}
// AppConstants   sites: MainViewModel.cs:61, MainViewModel.cs:69
public partial class AppConstants {
    public static AppConstants Instance { get; set; } = new AppConstants();
    // the time of the change, as the company database keeps times
    public string ModifiedDate => System.DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture);   // MainViewModel.cs:61, MainViewModel.cs:69
}
// AppConfigHelper   sites: Utility.Refresh.cs:73
// the item OnAllItemsChangedTrigger reports after the whole list was reloaded: none in particular
public static partial class AppConfigHelper {
    public static Business.Data.Items Instance => null;   // Utility.Refresh.cs:73
}
// AppDB   sites: PurchaseViewModel.PrintAndRenumber.cs:150
public static partial class AppDB {
    public static System.Data.IDbConnection objDBConnection { get; set; }   // PurchaseViewModel.PrintAndRenumber.cs:150
}
// AppDirectoryProvider   sites: LabelWizards.xaml.cs:51
public static partial class AppDirectoryProvider {
    public static dynamic zkg() => default;   // LabelWizards.xaml.cs:51
}
// ApplicationAccess   sites: RepositoryService.BranchesAndReports.cs:205
public static partial class ApplicationAccess {
    public static dynamic Saas { get; set; }   // RepositoryService.BranchesAndReports.cs:205
}
// ApplicationExtensions   sites: LabelInfoDlg.xaml.cs:62
public static partial class ApplicationExtensions {
    public static void Clone(Business.Data.Label_Info copyInfo, dynamic arg1, string arg2) { }   // LabelInfoDlg.xaml.cs:62
}
// ApplicationHelper   sites: InventoryService.cs:101
public static partial class ApplicationHelper {
    public static ProgressBar GetProgressBar() => new ProgressBar();   // InventoryService.cs:101
    // the busy window (Utility.ShowBusySplash) showing the text from Show until Dispose, put up and closed on the WPF
    // application's dispatcher from whichever thread the load runs on; with no application (or no WPF: Mono) none
    public sealed class ProgressBar : System.IDisposable {
        private System.Action close;
        public void Show(string text, string caption) {
            try { close = ShowOnDispatcher(text); } catch (System.IO.FileNotFoundException) { }
        }
        public void Dispose() => close?.Invoke();
        private static System.Action ShowOnDispatcher(string text) {
            var dispatcher = System.Windows.Application.Current?.Dispatcher;
            if (dispatcher == null) return null;
            var splash = dispatcher.Invoke(() => InventoryPlus.Library.Utility.Instance.ShowBusySplash(text));
            return () => dispatcher.BeginInvoke(new System.Action(splash.Close));
        }
    }
}
// ApplicationMessage   sites: 
public partial class ApplicationMessage {
    public InstanceGroup Instance { get; set; } = new InstanceGroup();   // ItemsDetail.xaml.cs:79, ItemsDetail.xaml.cs:113, ItemsDetail.xaml.cs:113
    public partial class InstanceGroup {
        public string AccessDeniedMessage { get; set; }
        public dynamic AccessDeniedTitle { get; set; }
        public dynamic ApplicationTitle { get; set; }
        public object BarcodeAlreadyExist { get; set; }
        public dynamic ConfirmationCaption { get; set; }
        public object DeleteItemConfirmaton { get; set; }
        public string EntityDataSavedMsg { get; set; }
        public string EntityDeleteCompleted { get; set; }
        public string EntitySaveCompleted { get; set; }
        public string EntityUpdateCompleted { get; set; }
        public dynamic ErrorCaption { get; set; }
        public object FilteredRecords { get; set; }
        public dynamic InformationCaption { get; set; }
        public string ItemAleradyExist { get; set; }
        public object ItemCodeAlreadyExist { get; set; }
        public string ItemExistInvoice { get; set; }
        public string OpenAmountExist { get; set; }
        public string OpenQuantityExist { get; set; }
        public string PartNumberAlreadyExist { get; set; }
        public object SaveConfirmation { get; set; }
        public string SelectItemGroup { get; set; }
        public object UpdateConfirmation { get; set; }
        public dynamic WarningCaption { get; set; }
    }
}
// ApplicationNameProvider   sites: Estimation.xaml.cs:969
public static partial class ApplicationNameProvider {
    public static string acug() => default;   // Estimation.xaml.cs:969
}
// ApplicationSettings   sites: ProcessReportDelivery.cs:122, ProcessReportDelivery.cs:143, MaterialMovementViewModel.cs:77
public partial class ApplicationSettings {
    public decimal? CompanyIndex { get; set; }   // AnalysisViewModel.cs:131
    public decimal? FinancialYearFrom { get; set; }   // AnalysisViewModel.cs:132
    public static SessionGroup Session { get; set; } = new SessionGroup();   // MaterialMovementViewModel.cs:77, MaterialMovementViewModel.cs:224, MaterialMovementViewModel.cs:232
    public partial class SessionGroup {
        public System.Collections.Generic.List<dynamic> Branches { get; set; }
        public SessionLocationGroup SessionLocation { get; set; } = new SessionLocationGroup();
        public partial class SessionLocationGroup {
            public dynamic LocationId { get; set; }
        }
        public System.Collections.Generic.List<Business.Data.Unit_type> UnitTypes { get; set; }
    }
    public static long Terminal_CompanySelect { get; set; } = Business.Data.Constants.DefaultCompanyId();   // WorkOrderViewModel.cs:303, WorkOrderViewModel.cs:325, WorkOrderViewModel.cs:364
    public static long Terminal_LocationId { get; set; }   // WorkOrderViewModel.cs:305
    public static dynamic UserName { get; set; }   // ProcessReportDelivery.cs:122, ProcessReportDelivery.cs:143
}
// ApplicationState   sites: 
public partial class ApplicationState {
    public Business.Data.company CompanySelected { get; set; }   // RestoreBackup.xaml.cs:34
}
// AppMessage   sites: UCCustomFields.xaml.cs:74, UCCustomFields.xaml.cs:77
public static partial class AppMessage {
    public static System.Windows.MessageBoxResult ShowMessageBox(object customFields, object confirmSave, System.Windows.MessageBoxButton yesNo, System.Windows.MessageBoxImage question) => System.Windows.MessageBox.Show(System.Convert.ToString(customFields), System.Convert.ToString(confirmSave), yesNo, question);   // UCCustomFields.xaml.cs:74, UCCustomFields.xaml.cs:77
}
// AppMessages   sites: PurchaseOrder.xaml.cs:44, PurchaseOrder.xaml.cs:157, PurchaseOrder.xaml.cs:157
public static partial class AppMessages {
    public static string ConfirmMessage => ResourceText.Get("AppMessages.ConfirmMessage");   // PurchaseOrder.xaml.cs:850, PurchaseOrder.xaml.cs:857
    public static string InformationTitle => ResourceText.Get("AppMessages.InformationTitle");   // PurchaseOrder.xaml.cs:157, PurchaseOrder.xaml.cs:219, PurchaseOrder.xaml.cs:250
    public static string NoAccessRight => ResourceText.Get("AppMessages.NoAccessRight");   // PurchaseOrder.xaml.cs:266, PurchaseOrder.xaml.cs:272, PurchaseOrder.xaml.cs:706
    public static string NoAccessRightTitle => ResourceText.Get("AppMessages.NoAccessRightTitle");   // PurchaseOrder.xaml.cs:266, PurchaseOrder.xaml.cs:272, PurchaseOrder.xaml.cs:706
    public static string PurDetailReqErr => ResourceText.Get("AppMessages.PurDetailReqErr");   // PurchaseOrder.xaml.cs:250
    public static string PurProductCount => ResourceText.Get("AppMessages.PurProductCount");   // PurchaseOrder.xaml.cs:44
    public static string PurQtyReq => ResourceText.Get("AppMessages.PurQtyReq");   // PurchaseOrder.xaml.cs:254
    public static string PurrateReqErr => ResourceText.Get("AppMessages.PurrateReqErr");   // PurchaseOrder.xaml.cs:252
    public static string RefreshMessage => ResourceText.Get("AppMessages.RefreshMessage");   // PurchaseOrder.xaml.cs:290
    public static string SaveLayoutMessage => ResourceText.Get("AppMessages.SaveLayoutMessage");   // PurchaseOrder.xaml.cs:157
    public static string SaveMessage => ResourceText.Get("AppMessages.SaveMessage");   // PurchaseOrder.xaml.cs:275
}
// AppSettingsViewModel   sites: GeneralLedgerViewModel.BrokerLedgerRows.cs:30, GeneralLedgerViewModel.BrokerLedgerRows.cs:50, GeneralLedgerViewModel.BrokerLedgerRows.cs:57
public partial class AppSettingsViewModel {
    public static AppSettingsViewModel Instance { get; set; } = new AppSettingsViewModel();
    public string BackDate { get; set; }   // GeneralLedgerViewModel.BrokerLedgerRows.cs:87, GeneralLedgerViewModel.BrokerLedgerRows.cs:114
    public string CashBook { get; set; }   // GeneralLedgerViewModel.BrokerLedgerRows.cs:50
    public string CompanyId { get; set; }   // GeneralLedgerViewModel.BrokerLedgerRows.cs:30, GeneralLedgerViewModel.BrokerLedgerRows.cs:62
    public string Decimals { get; set; }   // GeneralLedgerViewModel.BrokerLedgerRows.cs:57, GeneralLedgerViewModel.BrokerLedgerRows.cs:60, GeneralLedgerViewModel.BrokerLedgerRows.cs:93
    public string Ex { get; set; }   // GeneralLedgerViewModel.BrokerLedgerRows.cs:138
    public string FromDate { get; set; }   // GeneralLedgerViewModel.BrokerLedgerRows.cs:104, GeneralLedgerViewModel.BrokerLedgerRows.cs:124
    public string In { get; set; }   // GeneralLedgerViewModel.BrokerLedgerRows.cs:135
    public string Today { get; set; }   // GeneralLedgerViewModel.BrokerLedgerRows.cs:95, GeneralLedgerViewModel.BrokerLedgerRows.cs:119
}
// AppState   sites: 
public partial class AppState {
    public static object Current { get; set; }   // ViewModelLocator.cs:547
}
// AppTitleProvider   sites: MainWindow.cs:109, MainWindow.cs:123, MainWindow.cs:139
public static partial class AppTitleProvider {
    public static string GetTitle() => ResourceText.Format("AppTitleProvider.GetTitle");   // MainWindow.cs:109, MainWindow.cs:123, MainWindow.cs:139
    public static string ztw() => ResourceText.Format("AppTitleProvider.ztw");   // Estimation.xaml.cs:238, Estimation.xaml.cs:313, Estimation.xaml.cs:354
}
// AppUtility   sites: UCDefaultsSettings.xaml.cs:37
public partial class AppUtility {
    public static AppUtility Instance { get; set; } = new AppUtility();
    public System.Collections.IEnumerable BankTypeColl(Business.Data.defaults defaults) => default;   // UCDefaultsSettings.xaml.cs:37
}
// AppVariables   sites: CompanyCreate.xaml.cs:162, CompanyCreate.xaml.cs:169, CompanyCreate.xaml.cs:175
public static partial class AppVariables {
    public static string toStr { get; set; }   // CompanyCreate.xaml.cs:162, CompanyCreate.xaml.cs:169, CompanyCreate.xaml.cs:175
}
// AuditLogService   sites: ItemsGroupsViewModel.cs:238, ItemsGroupsViewModel.cs:239, ItemsGroupsViewModel.cs:288
public static partial class AuditLogService {
    public static string GetCurrentUser() => default;   // ItemsGroupsViewModel.cs:238, ItemsGroupsViewModel.cs:288
    public static string GetGroupDetails(Business.Data.Item_groups _selectedGroupItem) => default;   // ItemsGroupsViewModel.cs:239, ItemsGroupsViewModel.cs:289
}
// AuditModules   sites: VoucherViewModel.Save.cs:321, VoucherViewModel.Save.cs:324, VoucherViewModel.Save.cs:460
public static partial class AuditModules {
    public static string Adjustment { get; set; }   // VoucherViewModel.Save.cs:460
    public static string Contra { get; set; }   // VoucherViewModel.Save.cs:321
    public static string VoucherEntry { get; set; }   // VoucherViewModel.Save.cs:324
}
// AuditOperation   sites: UsersViewModel.cs:363, UsersViewModel.cs:383, UsersViewModel.cs:410
public enum AuditOperation { Modified = 2, Deleted = 3 }
// AuditTrailPrefixProvider   sites: GeneralLedgerViewModel.TaxAndBrokerageReports.cs:55, ReportsViewModel.cs:141, ReportsViewModel.cs:170
public static partial class AuditTrailPrefixProvider {
    public static string Get() => default;   // ReportsViewModel.cs:141, ReportsViewModel.cs:170, ReportsViewModel.cs:171
    public static decimal? GetHead() => default;   // StockbookViewModel.InvoiceSummary.cs:110
    public static string GetValue() => default;   // GeneralLedgerViewModel.TaxAndBrokerageReports.cs:55
}
// AuditTrailSuffixProvider   sites: GeneralLedgerViewModel.TaxAndBrokerageReports.cs:60, ReportsViewModel.cs:144, ReportsViewModel.cs:175
public partial class AuditTrailSuffixProvider {
    public static string Get() => default;   // ReportsViewModel.cs:144, ReportsViewModel.cs:175, ReportsViewModel.cs:178
    public static decimal? GetHead() => default;   // StockbookViewModel.InvoiceSummary.cs:118
    public static string GetSuffix() => default;   // GeneralLedgerViewModel.PaymentDelegates.cs:27
    public static string GetValue() => default;   // GeneralLedgerViewModel.TaxAndBrokerageReports.cs:60
}
// AuthenticationMessages   sites: ItemsBOM.xaml.cs:78, ItemsBOM.xaml.cs:78, ItemsBOM.xaml.cs:101
public static partial class AuthenticationMessages {
    public static string Error => ResourceText.Get("AuthenticationMessages.Error");   // ItemsBOM.xaml.cs:78, ItemsBOM.xaml.cs:101
    public static string UserMustBeAdmin => ResourceText.Get("AuthenticationMessages.UserMustBeAdmin");   // ItemsBOM.xaml.cs:78, ItemsBOM.xaml.cs:101
}
// AuthenticatorBase   sites: UserAuthenticator.cs:9, frmUsers.xaml.cs:52, LoginWindow.xaml.cs:24
// the log-in check the login window holds (UserAuthenticator overrides the user/password check)
internal partial class AuthenticatorBase {
    public virtual UserSession Authenticate(string username, string clearTextPassword) => default;   // LoginWindow.xaml.cs:209
    // the parameterless check the users form runs on reset (cast to the base there); its logic is not visible from the caller
    public void Authenticate() { }   // frmUsers.xaml.cs:52
}
// AuthorisationPoint   sites: Utility.Refresh.cs:93
public static partial class AuthorisationPoint {
    public static dynamic RetailBillViewTotalSales { get; set; }   // Utility.Refresh.cs:93
}
// BackgroundRunner   sites: MainViewModel.DashboardSummaries.cs:155
public static partial class BackgroundRunner {
    public static void Run(System.Action arg0) { }   // MainViewModel.DashboardSummaries.cs:155
}
// BackupRefreshContext   sites: MainViewModel.DashboardSummaries.cs:25, MainViewModel.DashboardSummaries.cs:25
public partial class BackupRefreshContext {
    public System.Threading.CancellationToken cancellationToken { get; set; }   // MainViewModel.DashboardSummaries.cs:26
    public dynamic data { get; set; }   // MainViewModel.DashboardSummaries.cs:29, MainViewModel.DashboardSummaries.cs:30, MainViewModel.DashboardSummaries.cs:31
    public bool onlineReport { get; set; }   // MainViewModel.DashboardSummaries.cs:28
    public InventoryPlus.ViewModel.MainViewModel viewModel { get; set; }   // MainViewModel.DashboardSummaries.cs:27
    public void RunBackupRefresh() { }   // MainViewModel.DashboardSummaries.cs:155
}
// BarCodeBillingScreen   sites: SalesEntry.Toolbar.xaml.cs:182
public static partial class BarCodeBillingScreen {
    public static LibraryGroup Library { get; set; } = new LibraryGroup();   // SalesEntry.Toolbar.xaml.cs:182
    public partial class LibraryGroup {
        public Windows32ApiUtilityGroup Windows32ApiUtility { get; set; } = new Windows32ApiUtilityGroup();
        public partial class Windows32ApiUtilityGroup {
            public void SendKeys(string p0) { }
        }
    }
}
// BaseLibrary   sites: Home.xaml.cs:102, Home.xaml.cs:103, Home.xaml.cs:104
public static partial class BaseLibrary {
    public static string FAQ_URL { get; set; }   // Home.xaml.cs:102, Home.xaml.cs:103
    public static string FREE_DOWNLOAD_URL { get; set; }   // Home.xaml.cs:104, Home.xaml.cs:106
    public static myProfileGroup myProfile { get; set; } = new myProfileGroup();   // Home.xaml.cs:212, Home.xaml.cs:216
    public partial class myProfileGroup {
        public ReadLinkGroup ReadLink() => new ReadLinkGroup();
        public partial class ReadLinkGroup {
            public dynamic IsLocalDB() => default;
        }
    }
}
// BaseViewModel   sites: 
public partial class BaseViewModel {
    public string AppTitle { get; set; }   // SalesImport.xaml.cs:335
}
// Bill   sites: StockbookViewModel.ExpiredStockAndEstimates.cs:133, StockbookViewModel.ExpiredStockAndEstimates.cs:142, StockbookViewModel.ExpiredStockAndEstimates.cs:152
public partial class Bill {
    public static Bill Instance { get; set; } = new Bill();
    public string CheckForStringPattern(string cusaddress) => default;   // StockbookViewModel.ExpiredStockAndEstimates.cs:152
    // the report's condition joined to its "where 1 = 1" (nothing when there is none)
    public static string CheckInclusionZero(string condition) => string.IsNullOrWhiteSpace(condition) ? "" : " and " + condition;   // StockbookViewModel.ExpiredStockAndEstimates.cs:133, StockbookViewModel.ExpiredStockAndEstimates.cs:142
}
// BillAmountDetail   sites: WhatsAppUtility.cs:92, WhatsAppUtility.cs:331
public static partial class BillAmountDetail {
    public static decimal? amgi(Business.Data.PrintSales_Bill billdetail) => default;   // WhatsAppUtility.cs:92, WhatsAppUtility.cs:331
}
// BillDateReader   sites: WhatsAppUtility.cs:87, WhatsAppUtility.cs:337
public static partial class BillDateReader {
    public static string ajlc(Business.Data.PrintSales_Bill billdetail) => default;   // WhatsAppUtility.cs:87, WhatsAppUtility.cs:337
}
// BillingController   sites: SalesTransaction.xaml.cs:265
public partial class BillingController {
    public System.Threading.Tasks.Task CustomerBillPrinting(dynamic iSalesId) => System.Threading.Tasks.Task.CompletedTask;   // SalesTransaction.xaml.cs:265
}
// BillTicksProvider   sites: WhatsAppUtility.cs:84, WhatsAppUtility.cs:329
public static partial class BillTicksProvider {
    public static long amge(Business.Data.PrintSales_Bill billdetail) => default;   // WhatsAppUtility.cs:84, WhatsAppUtility.cs:329
}
// BillTotalProvider   sites: WhatsAppUtility.cs:328
public static partial class BillTotalProvider {
    public static System.DateTime? amgk(Business.Data.PrintSales_Bill billdetail) => default;   // WhatsAppUtility.cs:328
}
// Bini   sites: SalesViewModel.PaymentButtonsAndEstimate.cs:94, SalesViewModel.PaymentButtonsAndEstimate.cs:190
public static partial class Bini {
    public static dynamic SelectItems(dynamic uploadEsthist) => default;   // SalesViewModel.PaymentButtonsAndEstimate.cs:94, SalesViewModel.PaymentButtonsAndEstimate.cs:190
}
// BizLogicUtils   sites: SalesEntry.SearchKeys.xaml.cs:200, SalesEntry.SearchKeys.xaml.cs:202
public static partial class BizLogicUtils {
    public static decimal IntValue(dynamic itemId) => default;   // SalesEntry.SearchKeys.xaml.cs:200, SalesEntry.SearchKeys.xaml.cs:202
}
// BOMType   sites: StockJournal.xaml.cs:458, StockJournal.xaml.cs:470
public enum BOMType { Produced, Required }
// Branch   sites: Utility.CustomFields.cs:299, Utility.CustomFields.cs:335
public static partial class Branch {
    public static long ReadFromFile() => default;   // Utility.CustomFields.cs:299, Utility.CustomFields.cs:335
}
// BranchNormalizer   sites: WhatsAppUtility.cs:117, WhatsAppUtility.cs:122, WhatsAppUtility.cs:127
public static partial class BranchNormalizer {
    public static string aakw(string format) => default;   // WhatsAppUtility.cs:117, WhatsAppUtility.cs:122, WhatsAppUtility.cs:127
}
// BranchSqlHelper   sites: InventoryService.Reload.cs:63, InventoryService.Reload.cs:63, RepositoryService.ItemsAndPurchases.cs:163
// the provider's SQL helper (008 SQLHelperInvPlus) for one branch; Instance is the one of the selected branch, made again
// after it is cleared (FinancialYearWizard, SettingsViewModel, ViewModelFactory set it to null when the branch or file changes;
// branch 0 is the provider's current branch)
public partial class BranchSqlHelper : InvPlusDBProvider.SQLHelperInvPlus {
    public BranchSqlHelper(long branchId) : base(InventoryPlus.DBHelper.Instance, branchId) { }
    private static BranchSqlHelper instance;
    public static BranchSqlHelper Instance {
        get => instance ?? (instance = new BranchSqlHelper(0));
        set => instance = value;
    }
    public string BranchFilter { get; set; }   // SalesViewModel.DiscountsAndLookups.cs:198
    // the helper works on the provider's shared connection: nothing of its own to close
    public void CloseDb(int arg0) { }   // RepositoryService.cs:263, RepositoryService.cs:276, RepositoryService.cs:289
    public void CloseSqlConnection() { }   // GeneralLedgerViewModel.cs:345
    // the helper keeps no per-company cache of its own: nothing to clear
    public void ClearCache(long companyId) { }   // MainViewModel.BranchAndRecentCompany.cs:37
    public void Dispose() { }   // RepositoryService.ItemsAndPurchases.cs:166, RepositoryService.ItemsAndPurchases.cs:181
    public System.Collections.Generic.List<Business.Data.Items_StockReports> GetBasicStockInfo(Business.Data.Items itm, System.DateTime currDt, System.DateTime currDt2, string includeStockForLocations) => getStockValueByItem(itm, currDt, currDt2, includeStockForLocations);   // StockbookViewModel.ItemWiseStock.cs:35, StockbookViewModel.ItemWiseStock.cs:74
    public Business.Data.Items GetFirstLevelItem(long id) => getItem(id);   // StockbookViewModel.MonthlyStockAndInvoices.cs:22, StockbookViewModel.MonthlyStockAndInvoices.cs:67
    public Business.Data.General_Ledger GetHeadBalance(Business.Data.Heads head) => getLedgerBalance(head);   // RepositoryService.ItemsAndPurchases.cs:164, RepositoryService.ItemsAndPurchases.cs:178
    public System.Collections.Generic.List<Business.Data.Sales_Ledger> GetInvoiceLedger_Size(Business.Data.Items itm, object arg1, string arg2, string arg3, string arg4, string includeStockForLocations) => new System.Collections.Generic.List<Business.Data.Sales_Ledger>();   // StockbookViewModel.ItemWiseStock.cs:44
    public Business.Data.Items GetItem(long item_Id) => getItem(item_Id);   // StockbookViewModel.DelegatesAndUomMatchers.cs:427, StockSummaryReport.xaml.cs:305
    public Business.Data.Items GetItemById(long id) => getItem(id);   // ItemDetailsViewModel.cs:187, ItemDetailsViewModel.cs:930, PurchaseOrderAutoGenerate.xaml.cs:672
    // the period ends on the first date and begins on the second
    public System.Collections.Generic.List<Business.Data.Items_StockReports> GetListofStocksByDate(Business.Data.Items itm, System.DateTime dtCurrentDate, System.DateTime fromDate, string fil) => getStockValueByItem(itm, fromDate, dtCurrentDate, fil);   // StockbookViewModel.MonthlyStockAndInvoices.cs:41
    public System.Collections.Generic.List<dynamic> GetMonthlySale(Business.Data.Items itm, object arg1, object arg2, string arg3, string arg4, string arg5) => new System.Collections.Generic.List<dynamic>();   // StockbookViewModel.MonthlyStockAndInvoices.cs:72, StockbookViewModel.MonthlyStockAndInvoices.cs:74
    public System.Collections.Generic.List<Business.Data.Invoice_BillWise_payment> GetPurchaseBillPayments(Business.Data.Heads head, string type, string filter) => getVendorTranBalance(head, type, filter);   // FinancialYearWizard.xaml.cs:685, FinancialYearWizard.xaml.cs:1141
    public System.Collections.Generic.List<Business.Data.Invoice_BillWise_payment> GetPurchaseDueBills(Business.Data.Heads selectedCustomer, string type, string filter) => getVendorTranBalance(selectedCustomer, type, filter);   // Voucher.cs:710
    public System.DateTime? GetRate(Business.Data.Items item, string rate) => default;   // StockbookViewModel.ExpiredStockAndEstimates.cs:118
    public System.Collections.Generic.List<Business.Data.Invoice_BillWise_payment> GetSalesBillPayments(Business.Data.Heads head, string type, string filter) => getCustomerTranBalance(head, type, filter);   // FinancialYearWizard.xaml.cs:678, FinancialYearWizard.xaml.cs:1134
    public System.Collections.Generic.List<Business.Data.Invoice_BillWise_payment> GetSalesDueBills(Business.Data.Heads selectedCustomer, string type, string filter) => getCustomerTranBalance(selectedCustomer, type, filter);   // Voucher.cs:704
    public System.Collections.Generic.List<Business.Data.Items_StockReports> GetStockReports(Business.Data.Items item, System.DateTime fromDate, System.DateTime toDate, string locationSelected) => getStockValueByItem(item, fromDate, toDate, locationSelected);   // StockbookViewModel.DelegatesAndUomMatchers.cs:438
    public System.Collections.Generic.List<Business.Data.clsTaxReport> GetTaxReports(System.DateTime fromDate, System.DateTime toDate, bool groupByHSNCode) => getTaxReports(fromDate, toDate, groupByHSNCode);   // GeneralLedgerViewModel.TaxAndBrokerageReports.cs:23
    public bool IsValidCompanyFile(string fileName, bool moveToNextFy, string connectionString) => CheckValidFinancialYearFileSelected(fileName, moveToNextFy, connectionString);   // FinancialYearWizard.xaml.cs:236, FinancialYearWizard.xaml.cs:263, FinancialYearWizard.xaml.cs:291
    // the purchase lines of item {0} with the unique batch {1} in invoices other than the one condition {2} names
    // (a line stands under its header's h_id in PurchaseInvoiceID)
    public string ItemTransactionsQuery => "select Purchase_invoice.* from Purchase_invoice inner join Purchase_header on h_id = PurchaseInvoiceID"
        + " where ItemID = {0} and Unique_BatchNo = '{1}' and not ({2})";   // ItemDetailsViewModel.cs:878
    public string MemTenant { get; set; }   // InventoryService.Reload.cs:63, InventoryService.Reload.cs:63
    // switches the helper to another branch
    public void Reset(int branchId) => SetBranchId(branchId);   // FinancialYearWizard.xaml.cs:564, FinancialYearWizard.xaml.cs:594, FinancialYearWizard.xaml.cs:627
}
// BuildConfiguration   sites: BackupManager.cs:40, BackupManager.cs:42
public static partial class BuildConfiguration {
    public static string TrayIconPath { get; set; }   // BackupManager.cs:40
    public static string TrayIconText { get; set; }   // BackupManager.cs:42
}
// BundleAction   sites: ItemBundleDlg.xaml.cs:92, ItemBundleDlg.xaml.cs:115, ItemBundleDlg.xaml.cs:139
public enum BundleAction { SAVE = 1, UPDATE = 2, DELETE = 3 }
// Business_Type   sites: MainViewModel.cs:73, MainViewModel.cs:80, MainViewModel.cs:85
public enum Business_Type { ACandRefrigration, AttractionsAndVenues, AutomotiveService, Cmms, GoodsTransport, RealEstate, Restaurant, WholeSaleandRetail }
// Business.ApplicationState   sites: RestoreBackup.xaml.cs:34
namespace Business {
public static partial class ApplicationState {
    public static Business.Data.company CompanySelected { get; set; }   // RestoreBackup.xaml.cs:34
}
}
// Business.Controller   sites: RepositoryService.WorkOrdersAndBrokerage.cs:23, RepositoryService.WorkOrdersAndBrokerage.cs:26, RepositoryService.WorkOrdersAndBrokerage.cs:146
namespace Business {
public static partial class Controller {
    // a new connection to the company database (the callers open it), and a transaction on an open one
    public static System.Data.IDbConnection GetConnection(object mainDatabase) => InvPlusDbHelper.Instance.GetNewConnection();   // RepositoryService.WorkOrdersAndBrokerage.cs:23, RepositoryService.WorkOrdersAndBrokerage.cs:146, RepositoryService.WorkOrdersAndBrokerage.cs:223
    public static System.Data.IDbTransaction GetTransaction(System.Data.IDbConnection con, bool arg1) => con.BeginTransaction();   // RepositoryService.WorkOrdersAndBrokerage.cs:26, RepositoryService.WorkOrdersAndBrokerage.cs:149, RepositoryService.WorkOrdersAndBrokerage.cs:236
}
}
// Business.Data.Extentions   sites: TradersDlg.xaml.cs:239
namespace Business.Data {
public static partial class Extentions {
    public static dynamic GetTradersTypeName(Business.Data.Heads selectedItem) => default;   // TradersDlg.xaml.cs:239
}
}
// Business.Data.Helper   sites: RepositoryService.CompanySettings.cs:262, RepositoryService.CompanySettings.cs:267, RepositoryService.CompanySettings.cs:269
namespace Business.Data {
public static partial class Helper {
    public static string EscapeSqlString(string compName) => compName?.Replace("'", "''");   // RepositoryService.CompanySettings.cs:262, RepositoryService.CompanySettings.cs:267, RepositoryService.CompanySettings.cs:271
    // the saved price category's key, the id its sync entry carries
    public static GetSurrogatePriceInformationGroup GetSurrogatePriceInformation(Business.Data.Price_Informations selectedPriceInformations) => new GetSurrogatePriceInformationGroup { surrogate_key = selectedPriceInformations.Id };   // RepositoryService.CompanySettings.cs:322, RepositoryService.CompanySettings.cs:327, RepositoryService.CompanySettings.cs:332
    public partial class GetSurrogatePriceInformationGroup {
        public long surrogate_key { get; set; }
    }
    // the price category as the audit trail names it
    public static string PrintPriceInformation(Business.Data.Price_Informations selectedPriceInformations) => selectedPriceInformations.Id + " " + selectedPriceInformations.Name;   // RepositoryService.CompanySettings.cs:323, RepositoryService.CompanySettings.cs:328, RepositoryService.CompanySettings.cs:333
    public static dynamic SqlDateTime(System.DateTime now) => default;   // RepositoryService.CompanySettings.cs:269, RepositoryService.CompanySettings.cs:270
}
}
// Business.Data.PaymentMethod   sites: SalesViewModel.PaymentButtonsAndEstimate.cs:199
namespace Business.Data {
public static partial class PaymentMethod {
    public static dynamic Cash { get; set; }   // SalesViewModel.PaymentButtonsAndEstimate.cs:199
}
}
// Business.Data.Product   sites: ItemsDetail.xaml.cs:458, ItemsDetail.xaml.cs:493
namespace Business.Data {
public static partial class Product {
    public static string Packing { get; set; }   // ItemsDetail.xaml.cs:458, ItemsDetail.xaml.cs:493
}
}
// Business.Data.Report   sites: ServiceReport.xaml.cs:60, ServiceReport.xaml.cs:298
namespace Business.Data {
public static partial class Report {
    // the report types of print layouts: work orders are type 10 (the work-order report's default layout)
    public enum Report_Type { WorkOrders = 10 }   // ServiceReport.xaml.cs:60, ServiceReport.xaml.cs:298
}
}
// Business.Data.Resources   sites: ReportSchedulingOptionDlg.xaml.cs:67, ReportSchedulingOptionDlg.xaml.cs:80
namespace Business.Data {
public static partial class Resources {
    public static DialogGroup Dialog { get; set; } = new DialogGroup();   // ReportSchedulingOptionDlg.xaml.cs:67, ReportSchedulingOptionDlg.xaml.cs:80
    public partial class DialogGroup {
        public string CONFIRM_CHANGE_SYSTEM_SETTINGS => ResourceText.Get("DialogGroup.CONFIRM_CHANGE_SYSTEM_SETTINGS");
        public string CONFIRM_NEXT_RUN_DATE => ResourceText.Get("DialogGroup.CONFIRM_NEXT_RUN_DATE");
    }
}
}
// Business.Helper   sites: ProcessReportDelivery.cs:88, ProcessReportDelivery.cs:89, ProcessReportDelivery.cs:103
namespace Business {
public static partial class Helper {
    public static ApplicationSettingsGroup ApplicationSettings { get; set; } = new ApplicationSettingsGroup();   // ProcessReportDelivery.cs:88, ProcessReportDelivery.cs:89, ProcessReportDelivery.cs:103
    public partial class ApplicationSettingsGroup {
        public Business.Data.company_Info CompanyInfo { get; set; }
        public string ModulesPath { get; set; }
        public string ReportsSchedulerLastError { get; set; }
    }
    public static dynamic GetParticularScreenLastOrderNo(dynamic iD, dynamic mainDatabase) => default;   // RepositoryService.WorkOrdersAndBrokerage.cs:37, RepositoryService.WorkOrdersAndBrokerage.cs:162, RepositoryService.WorkOrdersAndBrokerage.cs:167
}
}
// Business.Main   sites: NetworkShare.cs:180
namespace Business {
public static partial class Main {
    public static GeneralOperationsGroup GeneralOperations { get; set; } = new GeneralOperationsGroup();   // NetworkShare.cs:180
    public partial class GeneralOperationsGroup {
        public string parseUNC(string p0) => default;
    }
}
}
// BusinessDateTime   sites: VoucherViewModel.Save.cs:95, VoucherViewModel.Save.cs:116, VoucherViewModel.Save.cs:174
public static partial class BusinessDateTime {
    public static System.DateTime Now => System.DateTime.Now;   // the business clock is this machine's; VoucherViewModel.Save.cs:95, VoucherViewModel.Save.cs:116, VoucherViewModel.Save.cs:174
}
// BusinessDomain   sites: EstimationTransaction.xaml.cs:63, EstimationTransaction.xaml.cs:67
public static partial class BusinessDomain {
    public static dynamic gartavik { get; set; }   // EstimationTransaction.xaml.cs:67
    public static dynamic SelviMex { get; set; }   // EstimationTransaction.xaml.cs:63
}
// BusinessFactory   sites: AppStartup.ProgressTipsAndPreload.cs:131
public partial class BusinessFactory {
    public static BusinessFactory Instance { get; set; } = new BusinessFactory();
    public Business.Data.Constants.DataBaseType GetDatabaseType(dynamic companyName) => default;   // AppStartup.ProgressTipsAndPreload.cs:131
}
// BusinessLogics   sites: 
public partial class BusinessLogics {
    public ItemsGroup Items { get; set; } = new ItemsGroup();   // EstimationViewModel.cs:105
    public partial class ItemsGroup {
        public GetInstanceGroup GetInstance() => new GetInstanceGroup();
        public partial class GetInstanceGroup {
            public System.Collections.ObjectModel.ObservableCollection<Business.Data.Item_groups> GetActiveItemsGrp(dynamic p0) => default;
        }
    }
}
// BusinessVariables   sites: GeneralLedgerViewModel.cs:435
public static partial class BusinessVariables {
    // the branch of this session (the audit trail lists its rows)
    public static string currentBranchId => UserSession.Current.BranchId.ToString();   // GeneralLedgerViewModel.cs:435
}
// Bussinesstype   sites: SalesDetails.xaml.cs:114, SalesDetails.xaml.cs:120, SalesDetails.xaml.cs:128
public static partial class Bussinesstype {
    public static int Corporate { get; set; }   // SalesDetails.xaml.cs:138, SalesDetails.xaml.cs:298
    public static int Driving { get; set; }   // SalesDetails.xaml.cs:134, SalesDetails.xaml.cs:297
    public static int Jewellery { get; set; }   // SalesDetails.xaml.cs:114
    public static int Restraunt { get; set; }   // SalesDetails.xaml.cs:120
    public static int Tailoring { get; set; }   // SalesDetails.xaml.cs:128
}
// CancelButtonProvider   sites: MainWindow.cs:109, MainWindow.cs:123, MainWindow.cs:139
public static partial class CancelButtonProvider {
    public static string GetMessage() => default;   // MainWindow.cs:109, MainWindow.cs:123, MainWindow.cs:139
    public static string zvq() => default;   // Estimation.xaml.cs:1114, Estimation.xaml.cs:1150
}
// CancelCallbackState   sites: Home.Dashboard.xaml.cs:127
public partial class CancelCallbackState {
    public dynamic cancellationToken { get; set; }   // Home.Dashboard.xaml.cs:130, Home.Dashboard.xaml.cs:140, Home.Dashboard.xaml.cs:142
    public System.Action ExecuteIfActive { get; set; }   // Home.Dashboard.xaml.cs:140
    public InventoryPlus.Views.Home owner { get; set; }   // Home.Dashboard.xaml.cs:129
}
// Category   sites: VoucherViewModel.cs:294, VoucherViewModel.cs:356, VoucherViewModel.cs:357
public static partial class Category {
    public static string Bank { get; set; }   // VoucherViewModel.cs:294, VoucherViewModel.cs:357
    public static string Cash { get; set; }   // VoucherViewModel.cs:356
}
// CategoryCodeOne   sites: StockbookViewModel.DelegatesAndUomMatchers.cs:22
public static partial class CategoryCodeOne {
    internal static long GetCode(SessionState arg0) => default;   // StockbookViewModel.DelegatesAndUomMatchers.cs:22
}
// CategoryCodeTwo   sites: StockbookViewModel.DelegatesAndUomMatchers.cs:24
public static partial class CategoryCodeTwo {
    internal static long GetCode(SessionState arg0) => default;   // StockbookViewModel.DelegatesAndUomMatchers.cs:24
}
// CentralTraderResolver   sites: StockbookViewModel.DelegatesAndUomMatchers.cs:25
public static partial class CentralTraderResolver {
    internal static long GetCode(SessionState arg0) => default;   // StockbookViewModel.DelegatesAndUomMatchers.cs:25
}
// CentsConverter   sites: NumberToWordsConverter.cs:25
public static partial class CentsConverter {
    public static long agoe(decimal fraction) => default;   // NumberToWordsConverter.cs:25
}
// CheckStateSetter   sites: MainWindow.cs:30
public static partial class CheckStateSetter {
    // the sales dialog holds the sales entry page (as GledgerReport and InvoiceDetailsReport set SalesDlg.Content)
    public static void Apply(InventoryPlus.Views.Sales.SalesDlg salesDialog, InventoryPlus.Views.SalesEntry salesEntry) => salesDialog.Content = salesEntry;   // MainWindow.cs:30
}
// ClassUtils   sites: UserAuthenticator.cs:33
public static partial class ClassUtils {
    // the password as stored: the users screens store it as typed (frmUsers, UsersViewModel.UpdatePassword)
    public static string FilterString(string clearTextPassword) => clearTextPassword;   // UserAuthenticator.cs:33
}
// ClientHelper   sites: SalesEntry.GridCells.xaml.cs:175, SalesEntry.GridCells.xaml.cs:175, SalesEntry.GridCells.xaml.cs:178
// arithmetic on the nullable amounts of a sales line (a missing amount counts as 0), rounded to the company's decimals
public static partial class ClientHelper {
    public static decimal? DivideOperator(decimal? value, int divisor) => (value ?? 0) / divisor;   // SalesEntry.GridCells.xaml.cs:175
    public static decimal? MultiplyOperator(decimal? gross, decimal? rate) => (gross ?? 0) * (rate ?? 0);   // SalesEntry.GridCells.xaml.cs:175
    public static decimal? RoundValue(decimal? value) => System.Math.Round(value ?? 0, SessionState.Current.Company.Decimal_Places, System.MidpointRounding.AwayFromZero);   // SalesEntry.GridCells.xaml.cs:180
    public static decimal? SubtractOperator(decimal? gross, decimal? discount) => (gross ?? 0) - (discount ?? 0);   // SalesEntry.GridCells.xaml.cs:178
}
// ClientMessageResource   sites: TradersDlg.xaml.cs:78, TradersDlg.xaml.cs:212, TradersDlg.xaml.cs:212
public static partial class ClientMessageResource {
    public static string DeleteConfirmation => ResourceText.Get("ClientMessageResource.DeleteConfirmation");   // TradersDlg.xaml.cs:239
    public static string DeleteMessage => ResourceText.Get("ClientMessageResource.DeleteMessage");   // TradersDlg.xaml.cs:246
    public static string DuplicateCustomerID => ResourceText.Get("ClientMessageResource.DuplicateCustomerID");   // TradersDlg.xaml.cs:294, TradersDlg.xaml.cs:314
    public static string NoAffectingRowsSave => ResourceText.Get("ClientMessageResource.NoAffectingRowsSave");   // TradersDlg.xaml.cs:212, TradersDlg.xaml.cs:271, TradersDlg.xaml.cs:281
    public static string ReloadAccountsConfirmation => ResourceText.Get("ClientMessageResource.ReloadAccountsConfirmation");   // TradersDlg.xaml.cs:78
    public static string SaveConfirmation => ResourceText.Get("ClientMessageResource.SaveConfirmation");   // TradersDlg.xaml.cs:298
    public static string SaveMessage => ResourceText.Get("ClientMessageResource.SaveMessage");   // TradersDlg.xaml.cs:303
    public static string Title_Trader => ResourceText.Get("ClientMessageResource.Title_Trader");   // TradersDlg.xaml.cs:212, TradersDlg.xaml.cs:224, TradersDlg.xaml.cs:229
    public static string TraderIsFoundInAccounts => ResourceText.Get("ClientMessageResource.TraderIsFoundInAccounts");   // TradersDlg.xaml.cs:224
    public static string TraderIsFoundInInvoice => ResourceText.Get("ClientMessageResource.TraderIsFoundInInvoice");   // TradersDlg.xaml.cs:229
    public static string TraderIsFoundInPayroll => ResourceText.Get("ClientMessageResource.TraderIsFoundInPayroll");   // TradersDlg.xaml.cs:234
    public static string TraderNamerequired => ResourceText.Get("ClientMessageResource.TraderNamerequired");   // TradersDlg.xaml.cs:257
    public static string UpdateConfirmation => ResourceText.Get("ClientMessageResource.UpdateConfirmation");   // TradersDlg.xaml.cs:317
    public static string UpdateMessage => ResourceText.Get("ClientMessageResource.UpdateMessage");   // TradersDlg.xaml.cs:322
}
// ClockNow   sites: MainViewModel.DashboardData.cs:266, MainViewModel.DashboardData.cs:280
public static partial class ClockNow {
    public static System.DateTime GetNow() => default;   // MainViewModel.DashboardData.cs:266, MainViewModel.DashboardData.cs:280
}
// ColumnCaptionProvider   sites: InvoiceDetailsReport.xaml.cs:145
public static partial class ColumnCaptionProvider {
    public static object GetCaption() => default;   // InvoiceDetailsReport.xaml.cs:145
}
// CommanData   sites: VoucherViewModel.Load.cs:39
public static partial class CommanData {
    public static string statusInActive { get; set; }   // VoucherViewModel.Load.cs:39
}
// CommandBuilder   sites: LabelWizards.xaml.cs:52, LabelWizards.xaml.cs:53, LabelWizards.xaml.cs:54
public static partial class CommandBuilder {
    public static string znw(string moreinfo, string arg1, string arg2) => default;   // LabelWizards.xaml.cs:52, LabelWizards.xaml.cs:53, LabelWizards.xaml.cs:54
}
// Common.ApplicationMessage   sites: ItemsDetail.xaml.cs:79, ItemsDetail.xaml.cs:113, ItemsDetail.xaml.cs:113
namespace Common {
public static partial class ApplicationMessage {
    public static InstanceGroup Instance { get; set; } = new InstanceGroup();   // ItemsDetail.xaml.cs:79, ItemsDetail.xaml.cs:113, ItemsDetail.xaml.cs:113
    public partial class InstanceGroup {
        public string AccessDeniedMessage => ResourceText.Get("InstanceGroup.AccessDeniedMessage");
        public string AccessDeniedTitle => ResourceText.Get("InstanceGroup.AccessDeniedTitle");
        public string ApplicationTitle => ResourceText.Get("InstanceGroup.ApplicationTitle");
        public string BarcodeAlreadyExist => ResourceText.Get("InstanceGroup.BarcodeAlreadyExist");
        public string ConfirmationCaption => ResourceText.Get("InstanceGroup.ConfirmationCaption");
        public string DeleteItemConfirmaton => ResourceText.Get("InstanceGroup.DeleteItemConfirmaton");
        public string EntityDataSavedMsg => ResourceText.Get("InstanceGroup.EntityDataSavedMsg");
        public string EntityDeleteCompleted => ResourceText.Get("InstanceGroup.EntityDeleteCompleted");
        public string EntitySaveCompleted => ResourceText.Get("InstanceGroup.EntitySaveCompleted");
        public string EntityUpdateCompleted => ResourceText.Get("InstanceGroup.EntityUpdateCompleted");
        public string ErrorCaption => ResourceText.Get("InstanceGroup.ErrorCaption");
        public string FilteredRecords => ResourceText.Get("InstanceGroup.FilteredRecords");
        public string InformationCaption => ResourceText.Get("InstanceGroup.InformationCaption");
        public string ItemAleradyExist => ResourceText.Get("InstanceGroup.ItemAleradyExist");
        public string ItemCodeAlreadyExist => ResourceText.Get("InstanceGroup.ItemCodeAlreadyExist");
        public string ItemExistInvoice => ResourceText.Get("InstanceGroup.ItemExistInvoice");
        public string OpenAmountExist => ResourceText.Get("InstanceGroup.OpenAmountExist");
        public string OpenQuantityExist => ResourceText.Get("InstanceGroup.OpenQuantityExist");
        public string PartNumberAlreadyExist => ResourceText.Get("InstanceGroup.PartNumberAlreadyExist");
        public string SaveConfirmation => ResourceText.Get("InstanceGroup.SaveConfirmation");
        public string SelectItemGroup => ResourceText.Get("InstanceGroup.SelectItemGroup");
        public string UpdateConfirmation => ResourceText.Get("InstanceGroup.UpdateConfirmation");
        public string WarningCaption => ResourceText.Get("InstanceGroup.WarningCaption");
    }
}
}
// Common.Common   sites: EstimationViewModel.cs:369
namespace Common {
public static partial class Common {
    public static string GetDefaultBrokerageLabel() => default;   // EstimationViewModel.cs:369
}
}
// Common.CommonHelper   sites: StockbookViewModel.InvoiceSummary.cs:96, StockbookViewModel.InvoiceSummary.cs:133
namespace Common {
public static partial class CommonHelper {
    public static decimal? GetBillTotalHead() => default;   // StockbookViewModel.InvoiceSummary.cs:96
    public static void InvoiceSummaryHeadWise(Business.Data.InvoiceSummaryReport currentItem, Business.Data.Heads head) { }   // StockbookViewModel.InvoiceSummary.cs:133
}
}
// Common.DatabaseInfo   sites: MainViewModel.RegistrationAndBackup.cs:203, MainViewModel.RegistrationAndBackup.cs:239
namespace Common {
public static partial class DatabaseInfo {
    public static DefaultGroup Default { get; set; } = new DefaultGroup();   // MainViewModel.RegistrationAndBackup.cs:203, MainViewModel.RegistrationAndBackup.cs:239
    public partial class DefaultGroup {
        public string EncyptedSerialNumber { get; set; }
    }
}
}
// Common.GlobalVariable   sites: StockJournalViewModel.cs:219, StockJournalViewModel.cs:239, StockJournalViewModel.cs:248
namespace Common {
public static partial class GlobalVariable {
    public static SaveTypeGroup SaveType { get; set; } = new SaveTypeGroup();   // StockJournalViewModel.cs:219, StockJournalViewModel.cs:239, StockJournalViewModel.cs:248
    public partial class SaveTypeGroup {
        public dynamic SAVE_NEW_JOURNAL { get; set; }
    }
}
}
// Common.Logging   sites: SalesEntry.xaml.cs:134
namespace Common {
public static partial class Logging {
    public static void LogException(System.Exception ex) { }   // SalesEntry.xaml.cs:134
}
}
// Common.StaticMethods   sites: ServiceCalendar.xaml.cs:75, ServiceCalendar.xaml.cs:77, ServiceCalendar.xaml.cs:98
namespace Common {
public static partial class StaticMethods {
    public static string GetInnerException(System.Exception ex) => default;   // ServiceCalendar.xaml.cs:75, ServiceCalendar.xaml.cs:77, ServiceCalendar.xaml.cs:98
}
}
// Common.Utilities.Global   sites: SettingsViewModel.cs:277, SettingsViewModel.cs:289, SettingsViewModel.cs:291
namespace Common.Utilities {
public static partial class Global {
    public static long BankAccountGroupId { get; set; }   // SettingsViewModel.cs:289
    public static long CashAccountGroupId { get; set; }   // SettingsViewModel.cs:295
    public static string CurrentCompanyId => GlobalProperty.CompanyId.ToString();   // SettingsViewModel.cs:490, SettingsViewModel.cs:506
    public static long ExpenseGroupId { get; set; }   // SettingsViewModel.cs:291
    public static long IncomeGroupId { get; set; }   // SettingsViewModel.cs:293
    public static long PurchaseGroupId { get; set; }   // SettingsViewModel.cs:296
    public static long SalesGroupId { get; set; }   // SettingsViewModel.cs:297
    public static long VatLedgerGroupId { get; set; }   // SettingsViewModel.cs:277
}
}
// Common.Utilities.Reports   sites: SettingsViewModel.cs:462, SettingsViewModel.cs:465
namespace Common.Utilities {
public static partial class Reports {
    public static System.Reflection.Assembly GetReportAssemblyInfo() => default;   // SettingsViewModel.cs:462
    public static string GetReportDocument(System.Reflection.Assembly reportAssemmbly, string arg1) => default;   // SettingsViewModel.cs:465
}
}
// Common.Utilities.XRTool   sites: MaterialMovementViewModel.cs:191, MaterialMovementViewModel.cs:212
namespace Common.Utilities {
public static partial class XRTool {
    public static void LoadLayoutFromXmlStream(DevExpress.XtraReports.UI.XtraReport _materialOutNote, System.IO.Stream layout) { }   // MaterialMovementViewModel.cs:191, MaterialMovementViewModel.cs:212
}
}
// Common.WPF   sites: ServiceCalendar.xaml.cs:76, ServiceCalendar.xaml.cs:100, ServiceCalendar.xaml.cs:244
namespace Common {
public static partial class WPF {
    public static dynamic MessageBoxWindow { get; set; }   // ServiceCalendar.xaml.cs:76, ServiceCalendar.xaml.cs:100, ServiceCalendar.xaml.cs:244
}
}
// CommonCache   sites: RepositoryService.BranchesAndReports.cs:47, RepositoryService.BranchesAndReports.cs:55
// the cached company record and default settings of the open company
public partial class CommonCache {
    public static CommonCache Instance { get; set; } = new CommonCache();
    public Business.Data.company Company_Info() => InventoryPlus.Service.ServiceFactory.MasterData.GetCompanySettings();   // RepositoryService.BranchesAndReports.cs:47
    public Business.Data.defaults Default_Configuration() => InventoryPlus.Service.ServiceFactory.MasterData.GetDefaultSettings();   // RepositoryService.BranchesAndReports.cs:55
}
// CommonClass   sites: SalesTransaction.xaml.cs:165, SalesTransaction.xaml.cs:173, SalesTransaction.xaml.cs:221
public static partial class CommonClass {
    public static SettingsGroup Settings { get; set; } = new SettingsGroup();   // SalesTransaction.xaml.cs:165, SalesTransaction.xaml.cs:173, SalesTransaction.xaml.cs:221
    public partial class SettingsGroup {
        public string AppTitle { get; set; }
        public dynamic TotalTransToLoad { get; set; }
    }
}
// CommonData   sites: ItemDetailsViewModel.cs:919, ItemDetailsViewModel.cs:923, ItemDetailsViewModel.cs:923
public partial class CommonData {
    public static ItemTypeGroup ItemType { get; set; } = new ItemTypeGroup();   // ItemsSearch.xaml.cs:243, ItemsSearch.xaml.cs:244
    public partial class ItemTypeGroup {
        public dynamic Bundle { get; set; }
        public dynamic Service { get; set; }
    }
    public static object LogInUserId { get; set; }   // VoucherViewModel.cs:302, VoucherViewModel.cs:371, VoucherViewModel.cs:375
    public ProfitInstanceGroup ProfitInstance { get; set; } = new ProfitInstanceGroup();   // VoucherViewModel.cs:371, VoucherViewModel.cs:375, VoucherViewModel.cs:380
    public partial class ProfitInstanceGroup {
        public dynamic PK { get; set; }
    }
    public static string Replace(dynamic name) => default;   // ItemDetailsViewModel.cs:926
}
// CommonFun   sites: ExpiredItemsReport.xaml.cs:282
public static partial class CommonFun {
    public static void setFormView(dynamic arg0, InventoryPlus.Views.Purchase purchase) { }   // ExpiredItemsReport.xaml.cs:282
}
// CommonHelper   sites: UCGeneralLedgerParameters.xaml.cs:35, UCGeneralLedgerParameters.xaml.cs:36, UCGeneralLedgerParameters.xaml.cs:37
public partial class CommonHelper {
    public static CheckBoxHelperGroup CheckBoxHelper { get; set; } = new CheckBoxHelperGroup();   // UCGeneralLedgerParameters.xaml.cs:35, UCGeneralLedgerParameters.xaml.cs:36, UCGeneralLedgerParameters.xaml.cs:37
    public partial class CheckBoxHelperGroup {
        public string GetValueN(System.Windows.Controls.CheckBox p0) => default;
        public string GetValueYN(System.Windows.Controls.CheckBox p0) => default;
    }
    public decimal? GetBillTotalHead() => default;   // StockbookViewModel.InvoiceSummary.cs:96
    public void InvoiceSummaryHeadWise(Business.Data.InvoiceSummaryReport currentItem, byte arg1) { }   // StockbookViewModel.InvoiceSummary.cs:133
}
// CommonMessages   sites: ItemsBOM.xaml.cs:83, ItemsBOM.xaml.cs:127, ItemsBOM.xaml.cs:137
public static partial class CommonMessages {
    public static string Warning => ResourceText.Get("CommonMessages.Warning");   // ItemsBOM.xaml.cs:83, ItemsBOM.xaml.cs:127, ItemsBOM.xaml.cs:137
}
// CommonMethod   sites: Purchase.xaml.cs:222
public static partial class CommonMethod {
    public static byte[] StreamToString(System.IO.Stream st) => default;   // Purchase.xaml.cs:222
}
// CommonMethodService   sites: PurchaseViewModel.CsvImportAndBillRows.cs:119, PurchaseViewModel.CsvImportAndBillRows.cs:161, PurchaseViewModel.CsvImportAndBillRows.cs:170
public static partial class CommonMethodService {
    public static string GetItemIdByItemCode(long item_code) => default;   // PurchaseViewModel.CsvImportAndBillRows.cs:119
    public static string GetItemRacks(long itemId) => default;   // PurchaseViewModel.CsvImportAndBillRows.cs:170
    public static System.DateTime? GetTime() => default;   // PurchaseViewModel.CsvImportAndBillRows.cs:161
}
// CommonPhrases   sites: ItemsGroups.xaml.cs:123, ItemsGroups.xaml.cs:123, ItemsGroups.xaml.cs:130
public static partial class CommonPhrases {
    public static string sAccessDenied => ResourceText.Get("CommonPhrases.sAccessDenied");   // ItemsGroups.xaml.cs:123, ItemsGroups.xaml.cs:163
    public static string sAddSuccessful => ResourceText.Get("CommonPhrases.sAddSuccessful");   // ItemsGroups.xaml.cs:221
    public static string sDelete => ResourceText.Get("CommonPhrases.sDelete");   // ItemsGroups.xaml.cs:135
    public static string sDeleteSuccessful => ResourceText.Get("CommonPhrases.sDeleteSuccessful");   // ItemsGroups.xaml.cs:141
    public static string sInformation => ResourceText.Get("CommonPhrases.sInformation");   // ItemsGroups.xaml.cs:130, ItemsGroups.xaml.cs:170, ItemsGroups.xaml.cs:177
    public static string sItemExist => ResourceText.Get("CommonPhrases.sItemExist");   // ItemsGroups.xaml.cs:130
    public static string sItemGroupNameExists => ResourceText.Get("CommonPhrases.sItemGroupNameExists");   // ItemsGroups.xaml.cs:191
    public static string sItemGroupNameRequired => ResourceText.Get("CommonPhrases.sItemGroupNameRequired");   // ItemsGroups.xaml.cs:170
    public static string sNotPermitted => ResourceText.Get("CommonPhrases.sNotPermitted");   // ItemsGroups.xaml.cs:123, ItemsGroups.xaml.cs:163
    public static string sPrefix => ResourceText.Get("CommonPhrases.sPrefix");   // ItemsGroups.xaml.cs:382
    public static string sSaveSuccessful => ResourceText.Get("CommonPhrases.sSaveSuccessful");   // ItemsGroups.xaml.cs:209
    public static string sStockTypeRequired => ResourceText.Get("CommonPhrases.sStockTypeRequired");   // ItemsGroups.xaml.cs:177
    public static string sSuccess => ResourceText.Get("CommonPhrases.sSuccess");   // ItemsGroups.xaml.cs:141, ItemsGroups.xaml.cs:209, ItemsGroups.xaml.cs:221
    public static string sWarningBackOrder => ResourceText.Get("CommonPhrases.sWarningBackOrder");   // ItemsGroups.xaml.cs:203
    public static string sWarningDeleteOnlyGroup => ResourceText.Get("CommonPhrases.sWarningDeleteOnlyGroup");   // ItemsGroups.xaml.cs:135
    public static string sWarningNewGroup => ResourceText.Get("CommonPhrases.sWarningNewGroup");   // ItemsGroups.xaml.cs:214
}
// Commons   sites: PurchaseImport.xaml.cs:40, PurchaseImport.xaml.cs:41, PurchaseImport.xaml.cs:137
// the import grid's columns and rows, the program's message caption, a file opened by its program
public static partial class Commons {
    public static void Allocate(DevExpress.Xpf.Grid.GridControl grdPurchaseImport, System.Collections.Generic.List<Business.Data.Purchase_invoice> objPurcahse) {   // PurchaseImport.xaml.cs:41
        grdPurchaseImport.AutoGenerateColumns = DevExpress.Xpf.Grid.AutoGenerateColumnsMode.AddNew;
        grdPurchaseImport.ItemsSource = objPurcahse;
    }
    public static void ClearGridColumns(DevExpress.Xpf.Grid.GridControl grdPurchaseImport) => grdPurchaseImport.Columns.Clear();   // PurchaseImport.xaml.cs:40
    public static string GetMessageBoxCaption() => "InventoryPlus";   // PurchaseImport.xaml.cs:137, PurchaseImport.xaml.cs:170
    public static void OpenFile(string fileName) => System.Diagnostics.Process.Start(new System.Diagnostics.ProcessStartInfo(fileName) { UseShellExecute = true });   // PurchaseImport.xaml.cs:241
}
// CommonSetings   sites: RepositoryService.EstimationsHeadsOrders.cs:356, RepositoryService.EstimationsHeadsOrders.cs:372
public partial class CommonSetings {
    public static CommonSetings Instance { get; set; } = new CommonSetings();
    public long branchid => InventoryPlus.Library.Utility.Instance.GetSelectedBranchId();   // the selected branch; RepositoryService.EstimationsHeadsOrders.cs:356, RepositoryService.EstimationsHeadsOrders.cs:372
}
// CommonSort   sites: VoucherViewModel.cs:371, VoucherViewModel.cs:375, VoucherViewModel.cs:380
public static partial class CommonSort {
    public static string GetSortExpression(System.Collections.Generic.KeyValuePair<string, string> arg0, System.Collections.Generic.KeyValuePair<string, string> arg1, System.Collections.Generic.KeyValuePair<string, string> arg2, System.Collections.Generic.KeyValuePair<string, string> arg3, System.Collections.Generic.KeyValuePair<string, string> arg4, System.Collections.Generic.KeyValuePair<string, string> arg5 = default, System.Collections.Generic.KeyValuePair<string, string> arg6 = default) => default;   // VoucherViewModel.cs:371, VoucherViewModel.cs:375, VoucherViewModel.cs:380
}
// Company   sites: 
public partial class Company {
    public Business.Data.company_Info ToSafeCompany() => default;   // SalesViewModel.OnLoad.cs:94
}
// CompanyDetails   sites: Home.Dashboard.xaml.cs:93
public static partial class CompanyDetails {
    public static dynamic UserBusiness { get; set; }   // Home.Dashboard.xaml.cs:93
}
// CompanyInfoDateSetter   sites: ReportDataBinder.cs:47, StockJournalReport.xaml.cs:96, TrialBalance.xaml.cs:66
public static partial class CompanyInfoDateSetter {
    public static void agus(dynamic arg0, System.DateTime arg1) { }   // ReportDataBinder.cs:47
    public static void Set(Business.Data.company_Info arg0, System.DateTime dateTime) { }   // StockJournalReport.xaml.cs:96
    public static void SetDate(Business.Data.company_Info arg0, System.DateTime dateTime) { }   // TrialBalance.xaml.cs:66
}
// CompanyInfoReader   sites: PurchaseViewModel.cs:476
public static partial class CompanyInfoReader {
    internal static Business.Data.company_Info Read(SessionState arg0) => default;   // PurchaseViewModel.cs:476
}
// CompanyInfoSetter   sites: ReportDataBinder.cs:46
public static partial class CompanyInfoSetter {
    public static void aguq(dynamic compSource, Business.Data.company_Info arg1) { }   // ReportDataBinder.cs:46
}
// CompanyInfoToDateSetter   sites: ReportDataBinder.cs:48, StockJournalReport.xaml.cs:97
public static partial class CompanyInfoToDateSetter {
    public static void aguu(dynamic arg0, System.DateTime arg1) { }   // ReportDataBinder.cs:48
    public static void Set(Business.Data.company_Info arg0, System.DateTime dateTime) { }   // StockJournalReport.xaml.cs:97
}
// CompanyManager   sites: SendEmailDlg.xaml.cs:115
public static partial class CompanyManager {
    // the company row of that id
    public static Business.Data.company GetCompanyItem(long companyId) => System.Linq.Enumerable.FirstOrDefault(Dapper.SqlMapper.Query<Business.Data.company>(InvPlusDbHelper.Instance.Connection, "SELECT * FROM company WHERE company_id = @id", new { id = companyId }));   // SendEmailDlg.xaml.cs:115
}
// CompanyServices   sites: StockbookViewModel.MonthlyStockAndInvoices.cs:119, StockbookViewModel.MonthlyStockAndInvoices.cs:153, StockbookViewModel.MonthlyStockAndInvoices.cs:193
public static partial class CompanyServices {
    public static CompanyGroups Company() => new CompanyGroups();   // StockbookViewModel.MonthlyStockAndInvoices.cs:119, StockbookViewModel.MonthlyStockAndInvoices.cs:153
    public partial class CompanyGroups {
        public NameGroup Name { get; set; } = new NameGroup();
        public partial class NameGroup {
            public string QualifiedName() => default;
        }
    }
    public static GetByCompany_IdGroup GetByCompany_Id(long arg0) => new GetByCompany_IdGroup();   // StockbookViewModel.MonthlyStockAndInvoices.cs:193, StockbookViewModel.MonthlyStockAndInvoices.cs:196
    public partial class GetByCompany_IdGroup {
        public CMP_GSTNGroup CMP_GSTN() => new CMP_GSTNGroup();
        public partial class CMP_GSTNGroup {
            public string TextUpper() => default;
        }
        public long Unit_ID() => default;
    }
}
// ComparisionOperator   sites: EstimationTransaction.xaml.cs:104, EstimationTransaction.xaml.cs:105, EstimationTransaction.xaml.cs:117
public static partial class ComparisionOperator {
    public static dynamic Equal { get; set; }   // EstimationTransaction.xaml.cs:117, EstimationTransaction.xaml.cs:123
    public static dynamic LessEqual { get; set; }   // EstimationTransaction.xaml.cs:105
    public static dynamic MoreEqual { get; set; }   // EstimationTransaction.xaml.cs:104
}
// Config   sites: SalesEntry.SearchKeys.xaml.cs:198, SalesEntry.SearchKeys.xaml.cs:211
public partial class Config {
    public string AppName { get; set; }   // LabelInfoDlg.xaml.cs:41, LabelInfoDlg.xaml.cs:45
    public static dynamic DsnItemId { get; set; }   // SalesEntry.SearchKeys.xaml.cs:198
    public static dynamic DsnItemSearch { get; set; }   // SalesEntry.SearchKeys.xaml.cs:211
}
// ConfigMaster   sites: SettingsEmail.xaml.cs:69
public static partial class ConfigMaster {
    public static dynamic Encrypt(string password) => default;   // SettingsEmail.xaml.cs:69
}
// ConfigurationSetting   sites: RepositoryService.LabelsAndFinancialYear.cs:100, RepositoryService.LabelsAndFinancialYear.cs:100
public static partial class ConfigurationSetting {
    public static GlobalPropertyGroup GlobalProperty { get; set; } = new GlobalPropertyGroup();   // RepositoryService.LabelsAndFinancialYear.cs:100, RepositoryService.LabelsAndFinancialYear.cs:100
    public partial class GlobalPropertyGroup {
        public dynamic company_id { get; set; }
    }
}
// ConfigurationVM   sites: Utility.ItemCodesAndServerTime.cs:367, Utility.ItemCodesAndServerTime.cs:367
public partial class ConfigurationVM {
    public partial class Config_Js {
        public void UpdateTimeZone() { }   // Utility.ItemCodesAndServerTime.cs:368
    }
}
// ConfirmationResources   sites: PhysicalStock.xaml.cs:246, PhysicalStock.xaml.cs:277, PhysicalStock.xaml.cs:280
public static partial class ConfirmationResources {
    public static string Cap_Delete_Entry => ResourceText.Get("ConfirmationResources.Cap_Delete_Entry");   // PhysicalStock.xaml.cs:306
    public static string Delete_Confirmation => ResourceText.Get("ConfirmationResources.Delete_Confirmation");   // PhysicalStock.xaml.cs:306
    public static string Delete_Success => ResourceText.Get("ConfirmationResources.Delete_Success");   // PhysicalStock.xaml.cs:311
    public static string Save_Confirmation => ResourceText.Get("ConfirmationResources.Save_Confirmation");   // PhysicalStock.xaml.cs:293
    public static string Save_Entry_Confirmation => ResourceText.Get("ConfirmationResources.Save_Entry_Confirmation");   // PhysicalStock.xaml.cs:290
    public static string StockVerification_Saving_Not_Complete => ResourceText.Get("ConfirmationResources.StockVerification_Saving_Not_Complete");   // PhysicalStock.xaml.cs:246
    public static string Update_Entry_Confirmation => ResourceText.Get("ConfirmationResources.Update_Entry_Confirmation");   // PhysicalStock.xaml.cs:277
    public static string Update_Success => ResourceText.Get("ConfirmationResources.Update_Success");   // PhysicalStock.xaml.cs:280
}
// ConfirmCaption   sites: Estimation.xaml.cs:1116, Estimation.xaml.cs:1152
public static partial class ConfirmCaption {
    public static string zfy() => ResourceText.Format("ConfirmCaption.zfy");   // Estimation.xaml.cs:1116, Estimation.xaml.cs:1152
}
// ConnectionFactory   sites: RepositoryService.Stock.cs:21, RepositoryService.Stock.cs:65, RepositoryService.Stock.cs:76
public static partial class ConnectionFactory {
    // an open connection to the company database (the setting names no other database; the callers begin a transaction on it)
    public static System.Data.IDbConnection GetInstance(dynamic dBConnectionString) => InvPlusDbHelper.Instance.CreateDbConnection();   // RepositoryService.Stock.cs:21, RepositoryService.Stock.cs:65, RepositoryService.Stock.cs:76
}
// Connstr   sites: Home.xaml.cs:222
public static partial class Connstr {
    public static string GetPathfromConnectionString(dynamic arg0, string arg1, string arg2) => default;   // Home.xaml.cs:222
}
// Constant   sites: Home.xaml.cs:166
public static partial class Constant {
    public static int LICENCE_NOTIFICATION_DAY_COUNT { get; set; }   // Home.xaml.cs:166
}
// ConstantService   sites: StockbookViewModel.MonthlyStockAndInvoices.cs:122, StockbookViewModel.MonthlyStockAndInvoices.cs:123, StockbookViewModel.MonthlyStockAndInvoices.cs:124
public static partial class ConstantService {
    public static dynamic Custom_field_details { get; set; }   // StockbookViewModel.MonthlyStockAndInvoices.cs:124, StockbookViewModel.MonthlyStockAndInvoices.cs:158
    public static dynamic Items { get; set; }   // StockbookViewModel.MonthlyStockAndInvoices.cs:123, StockbookViewModel.MonthlyStockAndInvoices.cs:157
    public static dynamic SalesLedgerComputed { get; set; }   // StockbookViewModel.MonthlyStockAndInvoices.cs:122, StockbookViewModel.MonthlyStockAndInvoices.cs:156
}
// ControlExtension   sites: MaterialMovementViewModel.cs:193, MaterialMovementViewModel.cs:214, MaterialMovementViewModel.cs:730
public static partial class ControlExtension {
    public static void Print(DevExpress.XtraReports.UI.XtraReport _materialInNote) { }   // MaterialMovementViewModel.cs:730, MaterialMovementViewModel.cs:738, MaterialMovementViewModel.cs:776
    public static void SetPrintDefaultPrinterName(DevExpress.XtraReports.UI.XtraReport _materialOutNote, dynamic defaultPrinterNameForAll) { }   // MaterialMovementViewModel.cs:193, MaterialMovementViewModel.cs:214, MaterialMovementViewModel.cs:739
}
// ControlFinder   sites: AppStartup.Launch.cs:117
public static partial class ControlFinder {
    internal static string Find(SessionState arg0) => default;   // AppStartup.Launch.cs:117
}
// Controller   sites: 
public partial class Controller {
    public System.Data.IDbConnection GetConnection(dynamic mainDatabase) => default;   // RepositoryService.WorkOrdersAndBrokerage.cs:23, RepositoryService.WorkOrdersAndBrokerage.cs:146, RepositoryService.WorkOrdersAndBrokerage.cs:223
    public System.Data.IDbTransaction GetTransaction(System.Data.IDbConnection con, bool arg1) => default;   // RepositoryService.WorkOrdersAndBrokerage.cs:26, RepositoryService.WorkOrdersAndBrokerage.cs:149, RepositoryService.WorkOrdersAndBrokerage.cs:236
}
// ControlReader   sites: GSTExtract.HsnB2cSection.cs:50, GSTExtract.HsnB2cSection.cs:50, GSTExtract.CdnrSection.xaml.cs:26
public static partial class ControlReader {
    public static System.DateTime GetValue(DevExpress.Xpf.Editors.DateEdit txtFromDate) => default;   // GSTExtract.HsnB2cSection.cs:50, GSTExtract.HsnB2cSection.cs:50, GSTExtract.CdnrSection.xaml.cs:26
}
// Controls   sites: DiscountViewModel.cs:338
public static partial class Controls {
    public static dynamic DiscountCoupon { get; set; }   // DiscountViewModel.cs:338
}
// Core   sites: InventoryPlusReportStorage.cs:241
public static partial class Core {
    public static ConfigGroup Config { get; set; } = new ConfigGroup();   // InventoryPlusReportStorage.cs:241
    public partial class ConfigGroup {
        public string AppFolder { get; set; }
    }
}
// CoreDBContext   sites: AnalysisViewModel.cs:106, AnalysisViewModel.cs:112, AnalysisViewModel.cs:125
public static partial class CoreDBContext {
    // the company database the analysis reports read
    public static System.Data.IDbConnection DBConnection => InvPlusDbHelper.Instance.DBConnection;   // AnalysisViewModel.cs:125, AnalysisViewModel.cs:130, AnalysisViewModel.cs:137
    // a new choice list, which the analysis view model fills with its report types
    public static System.Collections.Generic.List<Business.Data.ChoiceList> ToChoiceList() => new System.Collections.Generic.List<Business.Data.ChoiceList>();   // AnalysisViewModel.cs:106, AnalysisViewModel.cs:112
}
// cos   sites: 
public static partial class cos {
    public static string acoc() => default;   // Estimation.xaml.cs:354
}
// cou   sites: 
public static partial class cou {
    public static string acog() => default;   // Estimation.xaml.cs:369
}
// Country_Names   sites: MainViewModel.cs:108
public static partial class Country_Names {
    public static object Canada { get; set; }   // MainViewModel.cs:108
}
// CryptographyService   sites: AboutUSDlg.xaml.cs:335
public partial class CryptographyService {
    public static CryptographyService Instance { get; set; } = new CryptographyService();
    public dynamic Encrypt(string arg0, string stringEncode) => default;   // AboutUSDlg.xaml.cs:335
}
// CSQL   sites: AccountInfoViewModel.cs:70, AccountInfoViewModel.cs:125, AccountInfoViewModel.cs:266
public static partial class CSQL {
    public static string Eq(string arg0, long id, string arg2 = default, dynamic companyId = default) => default;   // AccountInfoViewModel.cs:70, AccountInfoViewModel.cs:266, AccountInfoViewModel.cs:313
    public static string Eq3(object[] namesAndValues, bool arg1) => default;   // AccountInfoViewModel.cs:125
}
// CurrentInstance   sites: VoucherViewModel.DeleteAndLayout.cs:47, VoucherViewModel.DeleteAndLayout.cs:69, VoucherViewModel.DeleteAndLayout.cs:75
public static partial class CurrentInstance {
    public static object Millis { get; set; }   // VoucherViewModel.DeleteAndLayout.cs:47, VoucherViewModel.DeleteAndLayout.cs:69, VoucherViewModel.DeleteAndLayout.cs:75
}
// CurrentUserProvider   sites: ItemsGroups.xaml.cs:91, ItemsGroups.xaml.cs:182
public static partial class CurrentUserProvider {
    public static string GetValue() => default;   // ItemsGroups.xaml.cs:91, ItemsGroups.xaml.cs:182
}
// Custom_Field_Page   sites: VoucherViewModel.cs:287
public static partial class Custom_Field_Page {
    public static object Voucher { get; set; }   // VoucherViewModel.cs:287
}
// CustomerID   sites: SalesEntry.Save.xaml.cs:47, SalesEntry.Save.xaml.cs:56
public enum CustomerID { Cash }
// CustomersImport   sites: TradersDlg.xaml.cs:398
public partial class CustomersImport {
    public void ShowDialog() { }   // TradersDlg.xaml.cs:398
}
// CustomFieldType   sites: UCCustomFields.xaml.cs:164
public static partial class CustomFieldType {
    public static dynamic TextBox { get; set; }   // UCCustomFields.xaml.cs:164
}
// CustomIdentity   sites: Utility.cs:210, Utility.cs:216, SalesSettingsProxies.cs:25
// the signed-in user (CustomPrincipal.Login fills it; not signed in: IsAuthenticated false)
public partial class CustomIdentity : System.Security.Principal.IIdentity {
    public string AuthenticationType => "InventoryPlus";
    public long BranchId { get; set; }   // ItemsCategoryViewModel.cs:125, ItemsCategoryViewModel.cs:143, ItemsCategoryViewModel.cs:170
    public long EmployeeId { get; set; }   // PriceInformationDlg.xaml.cs:66, PriceInformationDlg.xaml.cs:107
    public long Id { get; set; }   // StockVerificationViewModel.cs:190, StockVerificationViewModel.cs:192, StockVerificationViewModel.cs:250
    public object ID { get; set; }   // VoucherViewModel.DeleteAndLayout.cs:38
    public bool IsAuthenticated { get; set; }   // SyncService.cs:88
    public long LoginUserId { get; set; }   // DiscountViewModel.cs:233, DiscountViewModel.cs:237, DiscountViewModel.cs:298
    public long MachineId { get; set; }   // RepositoryService.ReportsAndLayouts.cs:49
    public string MainLoc_FK { get; set; }   // BOMItemsViewModel.cs:149
    public string Name { get; set; }   // PropertySettings.cs:116, PurchaseViewModel.TaxSummary.cs:21, SalesViewModel.PrintMaster.cs:26
    public long UserId { get; set; }   // MainWindow.NewCompanyAndMenuClicks.xaml.cs:199, MainWindow.NewCompanyAndMenuClicks.xaml.cs:220, EstimationViewModel.cs:417
    public long UserID { get; set; }   // MainViewModel.StartupChecks.cs:68, SchedulingViewModel.cs:440, FinancialYearWizard.xaml.cs:851
    public string UserInfoKey { get; set; }   // LocationsViewModel.cs:210, LocationsViewModel.cs:233, LocationsViewModel.cs:264
}
// Convert.ToInt64(identity) is the signed-in user's id (PurchaseViewModel.LoadAndClear.cs:100, TradersViewModel.cs:293); no other conversion
public partial class CustomIdentity : System.IConvertible {
    long System.IConvertible.ToInt64(System.IFormatProvider p) => Id;
    System.TypeCode System.IConvertible.GetTypeCode() => System.TypeCode.Object;
    private static T NoConversion<T>() => throw new System.InvalidCastException();
    bool System.IConvertible.ToBoolean(System.IFormatProvider p) => NoConversion<bool>();
    byte System.IConvertible.ToByte(System.IFormatProvider p) => NoConversion<byte>();
    char System.IConvertible.ToChar(System.IFormatProvider p) => NoConversion<char>();
    System.DateTime System.IConvertible.ToDateTime(System.IFormatProvider p) => NoConversion<System.DateTime>();
    decimal System.IConvertible.ToDecimal(System.IFormatProvider p) => NoConversion<decimal>();
    double System.IConvertible.ToDouble(System.IFormatProvider p) => NoConversion<double>();
    short System.IConvertible.ToInt16(System.IFormatProvider p) => NoConversion<short>();
    int System.IConvertible.ToInt32(System.IFormatProvider p) => NoConversion<int>();
    sbyte System.IConvertible.ToSByte(System.IFormatProvider p) => NoConversion<sbyte>();
    float System.IConvertible.ToSingle(System.IFormatProvider p) => NoConversion<float>();
    string System.IConvertible.ToString(System.IFormatProvider p) => NoConversion<string>();
    object System.IConvertible.ToType(System.Type t, System.IFormatProvider p) => NoConversion<object>();
    ushort System.IConvertible.ToUInt16(System.IFormatProvider p) => NoConversion<ushort>();
    uint System.IConvertible.ToUInt32(System.IFormatProvider p) => NoConversion<uint>();
    ulong System.IConvertible.ToUInt64(System.IFormatProvider p) => NoConversion<ulong>();
}
// CustomizedFieldsGlobalStatic   sites: AttributeEngineService.cs:110, AttributeEngineService.cs:347
public static partial class CustomizedFieldsGlobalStatic {
    // the mark between the options of a multi-value attribute ("opt1∂opt2", AttributeEngineService.cs:103)
    public static char CustomizedFieldsD { get; set; } = '∂';   // AttributeEngineService.cs:110
    public static object PlaceholderTag { get; set; }   // AttributeEngineService.cs:347
}
// CustomizeLabelPage   sites: ReportMoreDlg.xaml.cs:187, ReportMoreDlg.xaml.cs:187, ReportMoreDlg.xaml.cs:191
public partial class CustomizeLabelPage {
    public int BottomMargin { get; set; }   // ReportMoreDlg.xaml.cs:214, ReportMoreDlg.xaml.cs:301
    public DevExpress.Drawing.DXGraphicsUnit GraphicsUnit { get; set; }   // ReportMoreDlg.xaml.cs:203, ReportMoreDlg.xaml.cs:207, ReportMoreDlg.xaml.cs:217
    public float HorizontalPitch { get; set; }   // ReportMoreDlg.xaml.cs:220, ReportMoreDlg.xaml.cs:296
    public float LabelHeight { get; set; }   // ReportMoreDlg.xaml.cs:222, ReportMoreDlg.xaml.cs:295
    public float LabelWidth { get; set; }   // ReportMoreDlg.xaml.cs:218, ReportMoreDlg.xaml.cs:220, ReportMoreDlg.xaml.cs:222
    public int LeftMargin { get; set; }   // ReportMoreDlg.xaml.cs:214, ReportMoreDlg.xaml.cs:299
    public System.Collections.Generic.List<Business.Data.PaperKindViewInfo> PaperKinds { get; set; }   // ReportMoreDlg.xaml.cs:286
    public int RightMargin { get; set; }   // ReportMoreDlg.xaml.cs:214, ReportMoreDlg.xaml.cs:300
    public Business.Data.PaperKindViewInfo SelectedPaperKind { get; set; }   // ReportMoreDlg.xaml.cs:288
    public int TopMargin { get; set; }   // ReportMoreDlg.xaml.cs:214, ReportMoreDlg.xaml.cs:298
    public float VerticalPitch { get; set; }   // ReportMoreDlg.xaml.cs:217, ReportMoreDlg.xaml.cs:297
}
// CustomMessageBox   sites: Purchase.NewAndDelete.xaml.cs:66, Purchase.NewAndDelete.xaml.cs:199, Purchase.NewAndDelete.xaml.cs:229
public static partial class CustomMessageBox {
    public static System.Windows.MessageBoxResult Show(object _errMsgSaveLayoutChanges, object _infoQuestionTitle, System.Windows.MessageBoxButton yesNo, System.Windows.MessageBoxImage question, System.Windows.MessageBoxResult no = default) => System.Windows.MessageBox.Show(System.Convert.ToString(_errMsgSaveLayoutChanges), System.Convert.ToString(_infoQuestionTitle), yesNo, question, no);   // Purchase.NewAndDelete.xaml.cs:66, Purchase.NewAndDelete.xaml.cs:199, Purchase.NewAndDelete.xaml.cs:229
}
// CustomPrincipal   sites: AccessControlService.cs:80, Utility.Refresh.cs:92, Utility.Refresh.cs:92
// the principal of this run (the app domain's thread principal, set at start in Program.Main): LoginWindow.Login signs the
// user in with the fields "id; branch; location; user name; email; culture; login time; roles" (roles comma-separated);
// no role refuses the login (UnauthorizedAccessException, which the login window reports); Logout signs the user out.
public partial class CustomPrincipal : System.Security.Principal.IPrincipal {
    private string[] _roles = new string[0];
    public CurrentUserGroup CurrentUser { get; set; } = new CurrentUserGroup();   // MainWindow.LoginAndYearSwitch.xaml.cs:79
    public partial class CurrentUserGroup {
        internal long Id;
        public long ToLogin() => Id;
    }
    public CustomIdentity Identity { get; private set; } = new CustomIdentity();   // Utility.cs:216, LoginWindow.xaml.cs:176
    System.Security.Principal.IIdentity System.Security.Principal.IPrincipal.Identity => Identity;
    public bool IsAdmin => IsInRole(nameof(Business.Data.Constants.AccessRights.Administrator));   // MainWindow.MenuValidation.xaml.cs:81, MainWindow.MenuValidation.xaml.cs:189
    // roles are the AccessRights names the user holds, matched exactly; nobody signed in holds none
    public bool IsInRole(string role) => Identity.IsAuthenticated && System.Array.IndexOf(_roles, role) >= 0;   // AccessControlService.cs:86, AccessControlService.cs:92, AccessControlService.cs:96
    public bool IsRolePermitted(string role) => IsInRole(role);   // SalesEntry.xaml.cs:147
    public string Language { get; set; }   // MainWindow.MenuValidation.xaml.cs:102, MainWindow.MenuValidation.xaml.cs:104, MainWindow.MenuValidation.xaml.cs:108
    public void Login(string userData) {   // LoginWindow.xaml.cs:221
        var fields = userData.Split(new[] { "; " }, System.StringSplitOptions.None);
        var roles = System.Linq.Enumerable.ToArray(System.Linq.Enumerable.Where(
            System.Linq.Enumerable.Select(fields[7].Split(','), r => r.Trim()), r => r.Length > 0));
        if (roles.Length == 0) throw new System.UnauthorizedAccessException();
        long id = long.Parse(fields[0]);
        _roles = roles;
        Identity = new CustomIdentity { Id = id, ID = id, UserId = id, UserID = id, LoginUserId = id, BranchId = long.Parse(fields[1]),
            EmployeeId = id, MainLoc_FK = fields[2], Name = fields[3], IsAuthenticated = true };
        User = new UserGroup { Id = id, Name = fields[3] };
        Username = new UsernameGroup { Name = fields[3] };
        CurrentUser = new CurrentUserGroup { Id = id };
        UserId = id;
        Language = fields[5];
    }
    public void Logout() {   // LoginWindow.xaml.cs:154
        _roles = new string[0];
        Identity = new CustomIdentity();
        User = new UserGroup();
        Username = new UsernameGroup();
        CurrentUser = new CurrentUserGroup();
        UserDetails = new UserDetailsGroup();
        UserId = 0;
    }
    public UserGroup User { get; set; } = new UserGroup();   // UsersPassword_Change.xaml.cs:21, UsersPassword_Change.xaml.cs:22
    public partial class UserGroup {
        public long Id { get; set; }
        public string Name { get; set; }
    }
    public UserDetailsGroup UserDetails { get; set; } = new UserDetailsGroup();   // Utility.Refresh.cs:95
    public partial class UserDetailsGroup {
        public dynamic TotalSales { get; set; }
    }
    public long UserId { get; set; }   // MainWindow.MenuValidation.xaml.cs:207, MainWindow.MenuValidation.xaml.cs:211
    public UsernameGroup Username { get; set; } = new UsernameGroup();   // UsersForgetPassword.xaml.cs:36
    public partial class UsernameGroup {
        internal string Name;
        public string ToUid() => Name;
    }
}
// CustomQuery   sites: InventoryService.Reload.cs:63
public static partial class CustomQuery {
    public static dynamic QueryEnd { get; set; }   // InventoryService.Reload.cs:63
}
// CustomToastViewModel   sites: Utility.UpdateCheck.cs:108
public partial class CustomToastViewModel {
    public System.Windows.Media.SolidColorBrush Background { get; set; }   // Utility.UpdateCheck.cs:114
    public string Content { get; set; }   // Utility.UpdateCheck.cs:112
    public dynamic Header { get; set; }   // Utility.UpdateCheck.cs:111
    public int Height { get; set; }   // Utility.UpdateCheck.cs:110
    public System.Windows.Media.ImageSource ImageSource { get; set; }   // Utility.UpdateCheck.cs:113
    public int Width { get; set; }   // Utility.UpdateCheck.cs:109
}
// CustomTooltip   sites: Home.ConnectAndBackupStatus.xaml.cs:347, Home.ConnectAndBackupStatus.xaml.cs:359, Home.ConnectAndBackupStatus.xaml.cs:394
public static partial class CustomTooltip {
    public static void SetTooltipText(System.Windows.Controls.TextBlock txtAutoBackupStatus, string backupLocation) { }   // Home.ConnectAndBackupStatus.xaml.cs:347, Home.ConnectAndBackupStatus.xaml.cs:359, Home.ConnectAndBackupStatus.xaml.cs:394
}
// CWMessageBox   sites: SalesViewModel.FromEstimateOrWorkOrder.cs:144
public partial class CWMessageBox {
    public static CWMessageBox Instance { get; set; } = new CWMessageBox();
    public void Show(object message, string title, System.Windows.MessageBoxButton oK, System.Windows.MessageBoxImage information) => System.Windows.MessageBox.Show(System.Convert.ToString(message), title, oK, information);   // SalesViewModel.FromEstimateOrWorkOrder.cs:144
}
// cyf   sites: 
public partial class cyf {
    internal static string adha(SessionState arg0) => default;   // WhatsAppUtility.cs:330
}
// DAL   sites: 
public partial class DAL {
    public ProprtyProviderGroup ProprtyProvider { get; set; } = new ProprtyProviderGroup();   // PurchaseViewModel.LineItemAndSave.cs:422, PurchaseViewModel.LineItemAndSave.cs:434
    public partial class ProprtyProviderGroup {
        public InstanceGroup Instance { get; set; } = new InstanceGroup();
        public partial class InstanceGroup {
            public void ItemProcRequirement(Business.Data.Purchase_header p0, string p1) { }
            public void ProcRequirement(dynamic p0, string p1, string p2) { }
        }
    }
}
// DalForFileLib   sites: GeneralLedgerViewModel.cs:344
public static partial class DalForFileLib {
    // the head's ledger rows between the dates, read through the branch's provider
    public static System.Collections.Generic.List<Business.Data.General_Ledger> FindHeads(BranchSqlHelper locaLDataEngine, Business.Data.Heads headItm, System.DateTime fromDate, System.DateTime toDate) => locaLDataEngine.getLedgerTransactions(headItm, fromDate, toDate);   // GeneralLedgerViewModel.cs:344
}
// DapperORM   sites: GeneralLedgerViewModel.GstExtract.cs:59, GeneralLedgerViewModel.GstExtract.cs:64, GeneralLedgerViewModel.GstExtract.cs:69
public static partial class DapperORM {
    public static System.Collections.Generic.List<dynamic> DynamicQuery(string sql, string fromDate, string toDate, object arg3) => new System.Collections.Generic.List<dynamic>();   // GeneralLedgerViewModel.GstExtract.cs:76, GeneralLedgerViewModel.GstExtract.cs:146
    public static object DynamicQuerySingle(string sql, string fromDate, string toDate, string arg3 = default) => default;   // GeneralLedgerViewModel.GstExtract.cs:59, GeneralLedgerViewModel.GstExtract.cs:64, GeneralLedgerViewModel.GstExtract.cs:69
}
// Data   sites: AccountInfoViewModel.cs:266, AccountInfoViewModel.cs:313
public static partial class Data {
    public static ModelsGroup Models { get; set; } = new ModelsGroup();   // AccountInfoViewModel.cs:266, AccountInfoViewModel.cs:313
    public partial class ModelsGroup {
        public headsGroup heads { get; set; } = new headsGroup();
        public partial class headsGroup {
            public dynamic Id { get; set; }
        }
    }
}
// DataAccess   sites: ProcessReportDelivery.cs:104, ProcessReportDelivery.cs:154, RepositoryService.CompanySettings.cs:17
public static partial class DataAccess {
    public static INVENTORYPLUS_DBDataAccessGroup INVENTORYPLUS_DBDataAccess { get; set; } = new INVENTORYPLUS_DBDataAccessGroup();   // RepositoryService.CompanySettings.cs:17, RepositoryService.CompanySettings.cs:28, RepositoryService.CompanySettings.cs:57
    public partial class INVENTORYPLUS_DBDataAccessGroup {
        // an open connection to the company database, for the caller to dispose
        public System.Data.Common.DbConnection GetOpenConnection() => InvPlusDbHelper.Instance.CreateDbConnection();
    }
    public static IOGroup IO { get; set; } = new IOGroup();   // ProcessReportDelivery.cs:104
    public partial class IOGroup {
        public SerializeAndDeserializerGroup SerializeAndDeserializer { get; set; } = new SerializeAndDeserializerGroup();
        public partial class SerializeAndDeserializerGroup {
            public DevExpress.XtraReports.UI.XtraReport GetDeserializeObject(string p0) => default;
        }
    }
    public static NotificationProviderGroup NotificationProvider { get; set; } = new NotificationProviderGroup();   // ProcessReportDelivery.cs:154
    public partial class NotificationProviderGroup {
        public NotificationDefaultTypeGroup NotificationDefaultType { get; set; } = new NotificationDefaultTypeGroup();
        public partial class NotificationDefaultTypeGroup {
            public dynamic DEFAULT { get; set; }
        }
    }
}
// DataBase   sites: VoucherViewModel.Save.cs:82, VoucherViewModel.Save.cs:82, VoucherViewModel.Save.cs:86
public static partial class DataBase {
    public static long CompID { get; set; }   // VoucherViewModel.Save.cs:86, VoucherViewModel.Save.cs:107, VoucherViewModel.Save.cs:165
    public static long GetBranchLedgerHead() => default;   // VoucherViewModel.Save.cs:82, VoucherViewModel.Save.cs:82, VoucherViewModel.Save.cs:159
}
// DataBaseHelper   sites: SalesViewModel.PaymentButtonsAndEstimate.cs:159, SalesViewModel.PaymentButtonsAndEstimate.cs:178, SalesViewModel.PaymentButtonsAndEstimate.cs:185
public static partial class DataBaseHelper {
    public static System.Threading.Tasks.Task GetMultipleMRPAndMaximumDiscount(System.Collections.ObjectModel.ObservableCollection<Business.Data.Sales_Ledger> salesInvoice) => System.Threading.Tasks.Task.CompletedTask;   // SalesViewModel.PaymentButtonsAndEstimate.cs:185
    public static void GetTempRackStockForEstimation(long id, System.Collections.ObjectModel.ObservableCollection<Business.Data.Sales_Ledger> salesInvoice) { }   // SalesViewModel.PaymentButtonsAndEstimate.cs:159, SalesViewModel.PaymentButtonsAndEstimate.cs:178
}
// DatabaseInfo   sites: 
public partial class DatabaseInfo {
    public DefaultGroup Default { get; set; } = new DefaultGroup();   // MainViewModel.RegistrationAndBackup.cs:203, MainViewModel.RegistrationAndBackup.cs:239
    public partial class DefaultGroup {
        public string EncyptedSerialNumber { get; set; }
    }
}
// DatabaseProvider   sites: PurchaseViewModel.LoadAndClear.cs:128
public static partial class DatabaseProvider {
    public static void ClearDatabaseCache() { }   // PurchaseViewModel.LoadAndClear.cs:128
}
// DatabaseService   sites: RepositoryService.cs:230, RepositoryService.cs:234, RepositoryService.cs:238
public static partial class DatabaseService {
    // the items and a rate as the company's provider (the branch's ISqlHelper) reads them
    public static Business.Data.Items ReadItems(IDBProvider.ISqlHelper instance, long id) => instance.getItem(id);   // RepositoryService.cs:230
    public static System.Collections.Generic.IEnumerable<Business.Data.Items> ReadItems(IDBProvider.ISqlHelper instance, System.Collections.Generic.IEnumerable<long> id) => instance.GetItemByIds(id);   // RepositoryService.cs:234
    public static Business.Data.Item_rates ReadItems(IDBProvider.ISqlHelper instance, Business.Data.Items itm, long priceId) => instance.getItemRate(itm, priceId);   // RepositoryService.cs:238
}
// DatabaseTypeResolver   sites: MainWindow.cs:223, MainWindow.cs:228
public static partial class DatabaseTypeResolver {
    internal static Business.Data.Constants.DataBaseType Resolve(InvPlusDbHelper instance) => instance.DatabaseType;   // MainWindow.cs:223, MainWindow.cs:228
}
// DataConverter   sites: NotificationManager.cs:50
public static partial class DataConverter {
    public static string Ascii85Decode(string caption) => default;   // NotificationManager.cs:50
}
// DataEntryUtils   sites: SalesEntry.AddItems.xaml.cs:67, SalesEntry.AddItems.xaml.cs:139, SalesEntry.AddItems.xaml.cs:139
public static partial class DataEntryUtils {
    public static ItemTypeGroup ItemType { get; set; } = new ItemTypeGroup();   // SalesEntry.AddItems.xaml.cs:67, SalesEntry.AddItems.xaml.cs:139, SalesEntry.AddItems.xaml.cs:139
    public partial class ItemTypeGroup {
        public dynamic NON_STOCK { get; set; }
        // a group's item type, as Item_Type numbers it
        public int PRODUCT => Item_Type.Product;
        public int SERVICES => Item_Type.Service;
    }
}
// DataGenerator   sites: PurchaseViewModel.LineItemAndSave.cs:328, PurchaseViewModel.LineItemAndSave.cs:451
public static partial class DataGenerator {
    public static Business.Data.Item_group_properties ReferInvoiceAttributes(dynamic arg0) => default;   // PurchaseViewModel.LineItemAndSave.cs:328, PurchaseViewModel.LineItemAndSave.cs:451
}
// DataLoadResults   sites: BusinessDataService.Loading.cs:54
public partial class DataLoadResults {
    public dynamic brokers { get; set; }   // BusinessDataService.Loading.cs:59, BusinessDataService.Loading.cs:105, BusinessDataService.Loading.cs:107
    public System.Exception brokersException { get; set; }   // BusinessDataService.Loading.cs:56, BusinessDataService.Loading.cs:74, BusinessDataService.Loading.cs:76
    public dynamic customerMasters { get; set; }   // BusinessDataService.Loading.cs:61, BusinessDataService.Loading.cs:115, BusinessDataService.Loading.cs:117
    public System.Exception customerMastersException { get; set; }   // BusinessDataService.Loading.cs:58, BusinessDataService.Loading.cs:82, BusinessDataService.Loading.cs:84
    public dynamic discountCoupons { get; set; }   // BusinessDataService.Loading.cs:60, BusinessDataService.Loading.cs:110, BusinessDataService.Loading.cs:112
    public System.Exception discountCouponsException { get; set; }   // BusinessDataService.Loading.cs:57, BusinessDataService.Loading.cs:78, BusinessDataService.Loading.cs:80
    public dynamic LoadBrokersAsync2 { get; set; }   // BusinessDataService.Loading.cs:68
    public dynamic LoadCustomerMastersAsync2 { get; set; }   // BusinessDataService.Loading.cs:70
    public dynamic LoadDiscountCouponsAsync2 { get; set; }   // BusinessDataService.Loading.cs:69
    public InventoryPlus.Service.BusinessDataService Service { get; set; }   // BusinessDataService.Loading.cs:55
}
// DataManager   sites: EstimationViewModel.cs:74, EstimationViewModel.cs:366
public partial class DataManager {
    public static DataManager Instance { get; set; } = new DataManager();
    public dynamic GetDefaultSettings() => default;   // EstimationViewModel.cs:74, EstimationViewModel.cs:366
}
// DataProvider   sites: ReportsViewModel.cs:68, ReportsViewModel.cs:81, ReportsViewModel.cs:164
public static partial class DataProvider {
    public static DapperGroup Dapper { get; set; } = new DapperGroup();   // ReportsViewModel.cs:68, ReportsViewModel.cs:81, ReportsViewModel.cs:164
    public partial class DapperGroup {
        // the open company database
        public System.Data.IDbConnection Connection() => InvPlusDbHelper.Instance.connection;
    }
    public static dynamic MemoryStream() => default;   // Home.BackgroundImage.xaml.cs:210
    public static SessionGroup Session { get; set; } = new SessionGroup();   // Home.BackgroundImage.xaml.cs:169
    public partial class SessionGroup {
        public dynamic Company { get; set; }
    }
}
// DataState   sites: ItemsGroups.xaml.cs:139, ItemsGroups.xaml.cs:208, ItemsGroups.xaml.cs:218
public enum DataState { Add = 1, Edit = 2, Delete = 3 }
// DataUtility   sites: UCDefaultsSettings.xaml.cs:87, UCDefaultsSettings.xaml.cs:87, UCDefaultsSettings.xaml.cs:121
public static partial class DataUtility {
    public static string DocumentStoragePath { get; set; }   // UCDefaultsSettings.xaml.cs:121
    public static string LoginToSaveChangesPromt { get; set; }   // UCDefaultsSettings.xaml.cs:87
    public static string MessageHeading { get; set; }   // UCDefaultsSettings.xaml.cs:87, UCDefaultsSettings.xaml.cs:136
}
// DateAdjuster   sites: MainViewModel.DashboardData.cs:34
public static partial class DateAdjuster {
    public static System.DateTime Adjust(ref System.DateTime today, double arg1) => default;   // MainViewModel.DashboardData.cs:34
}
// DateAdjuster2   sites: MainViewModel.DashboardData.cs:30, MainViewModel.DashboardData.cs:32, MainViewModel.DashboardData.cs:142
public static partial class DateAdjuster2 {
    public static System.DateTime Adjust(ref System.DateTime monthStart, int arg1) => default;   // MainViewModel.DashboardData.cs:30, MainViewModel.DashboardData.cs:32, MainViewModel.DashboardData.cs:142
}
// DateConverter   sites: Estimation.xaml.cs:58
public static partial class DateConverter {
    internal static System.DateTime aacm(SessionState arg0) => default;   // Estimation.xaml.cs:58
}
// DateExtension   sites: GeneralLedgerViewModel.GstExtract.cs:59, GeneralLedgerViewModel.GstExtract.cs:59, GeneralLedgerViewModel.GstExtract.cs:64
public static partial class DateExtension {
    // the date as the UK writes it (day/month/year)
    public static string GetUKDateTime(System.DateTime date) => date.ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture);   // GeneralLedgerViewModel.GstExtract.cs:59, GeneralLedgerViewModel.GstExtract.cs:59, GeneralLedgerViewModel.GstExtract.cs:64
}
// DateHelper   sites: RegisterSupport.xaml.cs:201, RegisterSupport.xaml.cs:209, RegisterSupport.xaml.cs:218
public static partial class DateHelper {
    public static System.DateTime? toSamada(System.DateTime now) => default;   // RegisterSupport.xaml.cs:201, RegisterSupport.xaml.cs:209, RegisterSupport.xaml.cs:218
}
// DateNumberCalculator   sites: MainViewModel.DashboardData.cs:23, MainViewModel.DashboardSummaries.cs:58, StockbookViewModel.InvoiceSummary.cs:19
public static partial class DateNumberCalculator {
    public static int Calculate(System.DateTime arg0) => default;   // MainViewModel.DashboardData.cs:23, MainViewModel.DashboardSummaries.cs:58
    public static int GetNumber(System.DateTime arg0) => default;   // StockbookViewModel.InvoiceSummary.cs:19
}
// DateReferenceFormatter   sites: WhatsAppUtility.cs:241
public static partial class DateReferenceFormatter {
    public static string agvy(ref System.DateTime orderDate) => default;   // WhatsAppUtility.cs:241
}
// DateStringFormatter   sites: GSTExtract.ExportRow.cs:60, GSTExtract.B2clSection.xaml.cs:69, GSTExtract.CdnrSection.xaml.cs:104
public static partial class DateStringFormatter {
    internal static dynamic Format(CompanySettings arg0) => default;   // GSTExtract.ExportRow.cs:60, GSTExtract.B2clSection.xaml.cs:69, GSTExtract.CdnrSection.xaml.cs:104
}
// DateTimeHelper   sites: AttributeEngineService.cs:123
public static partial class DateTimeHelper {
    public static dynamic ThaiCulture { get; set; }   // AttributeEngineService.cs:123
}
// DateTimeManager   sites: SendEmailDlg.xaml.cs:62
public static partial class DateTimeManager {
    public static System.DateTime GetCurrentDate() => default;   // SendEmailDlg.xaml.cs:62
}
// DateTimeUtil   sites: RepositoryService.TaxEmailSmsPayment.cs:53, RepositoryService.TaxEmailSmsPayment.cs:339, RepositoryService.TaxEmailSmsPayment.cs:399
public static partial class DateTimeUtil {
    public static dynamic GetSystemDate() => default;   // RepositoryService.TaxEmailSmsPayment.cs:53, RepositoryService.TaxEmailSmsPayment.cs:339, RepositoryService.TaxEmailSmsPayment.cs:399
}
// DateUtils   sites: ReportScheduler.cs:111, ReportScheduler.cs:136
public static partial class DateUtils {
    public static System.DateTime GetFirstDayOfWeek(System.DateTime today) => default;   // ReportScheduler.cs:111, ReportScheduler.cs:136
}
// DateWiseQuery   sites: StockRegisterTransaction.xaml.cs:76
public static partial class DateWiseQuery {
    public static DateWiseRegisterGroup DateWiseRegister { get; set; } = new DateWiseRegisterGroup();   // StockRegisterTransaction.xaml.cs:76
    public partial class DateWiseRegisterGroup {
        public string FormatWith(System.DateTime p0, System.DateTime p1, int p2) => default;
    }
}
// DBAction   sites: SalesQuickLink.xaml.cs:88, SalesQuickLink.xaml.cs:118
// the save types SaveSalesQuicklink acts on: 1 writes the link anew, 2 deletes it
public static partial class DBAction {
    public const int Del = 2;   // SalesQuickLink.xaml.cs:88
    public const int Upd = 1;   // SalesQuickLink.xaml.cs:118
}
// DBFieldName   sites: AccountInfoViewModel.cs:157, AccountInfoViewModel.cs:173, AccountInfoViewModel.cs:267
public static partial class DBFieldName {
    public static string CompanyId { get; set; }   // AccountInfoViewModel.cs:157, AccountInfoViewModel.cs:173
    public static string IPAddress { get; set; }   // AccountInfoViewModel.cs:267, AccountInfoViewModel.cs:314
    public static string Updatedby { get; set; }   // AccountInfoViewModel.cs:270, AccountInfoViewModel.cs:317
    public static string UpdatedTimestamp { get; set; }   // AccountInfoViewModel.cs:268, AccountInfoViewModel.cs:269, AccountInfoViewModel.cs:315
}
// DbLoader   sites: MainWindow.MenuValidation.xaml.cs:202
public static partial class DbLoader {
    // the branch the program works in, among the branches of the open company (none when it is not among them)
    public static object GetActiveBranch() => System.Linq.Enumerable.FirstOrDefault(global::GlobalProperty.Instance.BranchInfo, b => b.BranchID == InventoryPlus.Library.Utility.Instance.GetSelectedBranchId());   // MainWindow.MenuValidation.xaml.cs:202
}
// DBMatConnection   sites: AccountInfoViewModel.cs:266, AccountInfoViewModel.cs:313, SalesItem.xaml.cs:195
public partial class DBMatConnection {
    public static dynamic DefaultRoundingPoint { get; set; }   // SalesItem.xaml.cs:195, SalesItem.xaml.cs:210, SalesItem.xaml.cs:246
    public char GetAuditRecord(dynamic heads, dynamic arg1, dynamic arg2, dynamic arg3, dynamic arg4, dynamic arg5) => default;   // AccountInfoViewModel.cs:266, AccountInfoViewModel.cs:313
}
// DbQueryExpression   sites: SalesViewModel.FindSale.cs:35, SalesViewModel.FindSale.cs:54, SalesViewModel.FindSale.cs:73
public static partial class DbQueryExpression {
    public static WhereGroup Where(string arg0, string equal, long billNo) => new WhereGroup();   // SalesViewModel.FindSale.cs:35, SalesViewModel.FindSale.cs:54, SalesViewModel.FindSale.cs:73
    public partial class WhereGroup {
        public AndGroup And(string p0, string p1, System.DateTime p2) => new AndGroup();
        public partial class AndGroup {
            public AndGroup And(string p0, string p1, dynamic p2) => new AndGroup();
        }
    }
}
// DBSqlConnectionFactory   sites: RepositoryService.LabelsAndFinancialYear.cs:36, RepositoryService.LabelsAndFinancialYear.cs:87
public static partial class DBSqlConnectionFactory {
    // a new connection to the company database (the sales tables are in it), for the caller to dispose
    public static System.Data.IDbConnection GetSalesConnection() => InvPlusDbHelper.Instance.CreateDbConnection();   // RepositoryService.LabelsAndFinancialYear.cs:36, RepositoryService.LabelsAndFinancialYear.cs:87
}
// DBTableName   sites: AccountInfoViewModel.cs:157, AccountInfoViewModel.cs:164, AccountInfoViewModel.cs:173
public static partial class DBTableName {
    public static dynamic Heads { get; set; }   // AccountInfoViewModel.cs:266, AccountInfoViewModel.cs:313
    public static dynamic LedgerPostings { get; set; }   // AccountInfoViewModel.cs:164
    public static dynamic ProductMaster { get; set; }   // AccountInfoViewModel.cs:157, AccountInfoViewModel.cs:173
    public static dynamic SalesMaster { get; set; }   // AccountInfoViewModel.cs:173
}
// DebuggerHidden   sites: SalesViewModel.ReportLoadAndClosures.cs:85
public partial class DebuggerHidden : System.Attribute {
}
// DecimalConverter2   sites: NumberToWordsConverter.cs:11
public static partial class DecimalConverter2 {
    public static long aham(dynamic arg0) => default;   // NumberToWordsConverter.cs:11
}
// DefaultCustomer   sites: CustomerMasterViewModel.cs:302
public static partial class DefaultCustomer {
    public static void SetDefault_Value(Business.Data.Heads selectedCustomer) { }   // CustomerMasterViewModel.cs:302
}
// DefaultMessageModel   sites: SendEmailDlg.xaml.cs:129
public static partial class DefaultMessageModel {
    public static object BuildRegistrationData(Business.Data.RegisterationInfo registration) => default;   // SendEmailDlg.xaml.cs:129
}
// Defaults   sites: SchedulingViewModel.cs:146, SchedulingViewModel.cs:147, SchedulingViewModel.cs:148
// a schedule's intervals and output formats (ProcessReportDelivery.GetMemoryStream exports PDF, XLSX, CSV and DOCX; on screen is shown, not exported)
public static partial class Defaults {
    public const string CSV = "CSV";   // SchedulingViewModel.cs:169, SchedulingViewModel.cs:169
    public const string EveryThreeWeeks = "Every three weeks";   // SchedulingViewModel.cs:148
    public const string EveryTwoWeeks = "Every two weeks";   // SchedulingViewModel.cs:147
    public const string EveryWeek = "Every week";   // SchedulingViewModel.cs:146
    public const string Excel = "XLSX";   // SchedulingViewModel.cs:166, SchedulingViewModel.cs:166
    public const string OnScreen = "On screen";   // SchedulingViewModel.cs:165, SchedulingViewModel.cs:165, SchedulingViewModel.cs:185
    public const string PDF = "PDF";   // SchedulingViewModel.cs:167, SchedulingViewModel.cs:167, SchedulingViewModel.cs:188
    public const string Word = "DOCX";   // SchedulingViewModel.cs:168, SchedulingViewModel.cs:168
}
// DefaultSettings   sites: 
public partial class DefaultSettings {
    public int LocationId { get; set; }   // SalesViewModel.OnLoad.cs:89, SalesViewModel.OnLoad.cs:89
}
// DefaultValuesService   sites: SalesEntry.MenuButtons.xaml.cs:121
public static partial class DefaultValuesService {
    public static object GetDefaultCustomer() => default;   // SalesEntry.MenuButtons.xaml.cs:121
}
// Definitions   sites: MainViewModel.Properties.cs:453
public static partial class Definitions {
    public static CommonTokenGroup CommonToken { get; set; } = new CommonTokenGroup();   // MainViewModel.Properties.cs:453
    public partial class CommonTokenGroup {
        public dynamic DataBaseType_DevExpress { get; set; }
    }
}
// DelegateCache   sites: SalesViewModel.SaveStatements.cs:662, SalesViewModel.SaveStatements.cs:664
public partial class DelegateCache {
    public static DelegateCache Instance { get; set; } = new DelegateCache();
    public System.Func<Business.Data.Sales_payment, bool> IsPaymentCustomerListed { get; set; }   // SalesViewModel.SaveStatements.cs:662
    public System.Func<Business.Data.Sales_payment, bool> IsPaymentCustomerMissing { get; set; }   // SalesViewModel.SaveStatements.cs:664
}
// DialogHelper   sites: ItemsUnits.xaml.cs:95, ItemsUnits.xaml.cs:101, ItemsUnits.xaml.cs:110
public static partial class DialogHelper {
    public static System.Windows.MessageBoxResult ShowDialog(object accessDeniedMsg, object aCCESS_DENIED_TXT, System.Windows.MessageBoxButton oK = default, System.Windows.MessageBoxImage error = default, System.Windows.MessageBoxResult no = default) => System.Windows.MessageBox.Show(System.Convert.ToString(accessDeniedMsg), System.Convert.ToString(aCCESS_DENIED_TXT), oK, error, no);   // ItemsUnits.xaml.cs:95, ItemsUnits.xaml.cs:101, ItemsUnits.xaml.cs:110
}
// DialogInitializer   sites: MainWindow.cs:33
public static partial class DialogInitializer {
    public static void Apply(dynamic salesDialog) { }   // MainWindow.cs:33
}
// DialogSizeSetter   sites: MainWindow.cs:28
public static partial class DialogSizeSetter {
    // the dialog's height (its width is set on the next line)
    public static void Apply(InventoryPlus.Views.Sales.SalesDlg salesDialog, double height) => salesDialog.Height = height;   // MainWindow.cs:28
}
// DiscountCouponType   sites: CouponMasterDlg.xaml.cs:137, CouponMasterDlg.xaml.cs:144, CouponMasterDlg.xaml.cs:151
public static partial class DiscountCouponType {
    public static decimal? Note { get; set; }   // CouponMasterDlg.xaml.cs:137, CouponMasterDlg.xaml.cs:144, CouponMasterDlg.xaml.cs:151
    public static decimal? Percent { get; set; }   // CouponMasterDlg.xaml.cs:153, CouponMasterDlg.xaml.cs:303
    public static decimal? Total { get; set; }   // CouponMasterDlg.xaml.cs:202
}
// DLL   sites: UCItemDetailsExtra.xaml.cs:29, UCItemDetailsExtra.xaml.cs:34
public static partial class DLL {
    public static VariousGroup Various { get; set; } = new VariousGroup();   // UCItemDetailsExtra.xaml.cs:29, UCItemDetailsExtra.xaml.cs:34
    public partial class VariousGroup {
        public int GetPosCustomField(dynamic p0) => default;
        public int GetPosShowLocations(dynamic p0) => default;
    }
}
// DocumentPreviewExtension   sites: MaterialMovementViewModel.cs:733, MaterialMovementViewModel.cs:779
public static partial class DocumentPreviewExtension {
    public static void SetDocument(InventoryPlus.Views.DxPreview previewIn) { }   // MaterialMovementViewModel.cs:733, MaterialMovementViewModel.cs:779
}
// DomainContext   sites: MainWindow.MenuValidation.xaml.cs:87, MainWindow.MenuValidation.xaml.cs:113, MainWindow.MenuValidation.xaml.cs:118
public static partial class DomainContext {
    public static dynamic Initialize() => default;   // MainWindow.MenuValidation.xaml.cs:87, MainWindow.MenuValidation.xaml.cs:113, MainWindow.MenuValidation.xaml.cs:118
}
// DynamicDataManager   sites: ReportConfigViewModel.cs:186, ReportConfigViewModel.cs:186
public static partial class DynamicDataManager {
    public static void AddOrUpdateSettingsInCache(dynamic arg0, Business.Data.defaults arg1) { }   // ReportConfigViewModel.cs:186
    public static dynamic Save_Options { get; set; }   // ReportConfigViewModel.cs:186
}
// EazyWindowTracker   sites: SearchCustomer.xaml.cs:32
public partial class EazyWindowTracker {
    public static EazyWindowTracker Instance { get; set; } = new EazyWindowTracker();
    public System.Windows.Window WindowInFocus { get; set; }   // SearchCustomer.xaml.cs:32
}
// EncodingService   sites: AboutUSDlg.xaml.cs:335
public partial class EncodingService {
    public static EncodingService Instance { get; set; } = new EncodingService();
    public string Encode(dynamic arg0) => default;   // AboutUSDlg.xaml.cs:335
}
// EncryptionHelper   sites: DBSync.cs:201, DBSync.cs:239, DBSyncObject.Upload.cs:33
public partial class EncryptionHelper {
    // the database sync's own files (DBSync writes them, another branch reads them): the text as Base64 of its UTF-8 bytes
    public static string DecryptSimple(string metaData) => System.Text.Encoding.UTF8.GetString(System.Convert.FromBase64String(metaData));   // DBSync.cs:201, DBSyncObject.Upload.cs:33, DBSyncObject.Upload.cs:70
    public static string EncryptSimple(string data) => System.Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(data));   // DBSync.cs:239, DBSyncObject.cs:41
}
// EndofCalculation   sites: StockbookViewModel.MonthlyStockAndInvoices.cs:39
public static partial class EndofCalculation {
    public static SubtractGroup Subtract(System.DateTime dtCurrentDate) => new SubtractGroup();   // StockbookViewModel.MonthlyStockAndInvoices.cs:39
    public partial class SubtractGroup {
        public int Days { get; set; }
    }
}
// Entities   sites: AccountInfoViewModel.cs:70, AccountInfoViewModel.cs:70, AccountInfoViewModel.cs:125
public static partial class Entities {
    public static company_transactionGroup company_transaction { get; set; } = new company_transactionGroup();   // AccountInfoViewModel.cs:70, AccountInfoViewModel.cs:70
    public partial class company_transactionGroup {
        public dynamic company_id { get; set; }
        public dynamic ledger_id { get; set; }
    }
    public static heads_groupsGroup heads_groups { get; set; } = new heads_groupsGroup();   // AccountInfoViewModel.cs:125, AccountInfoViewModel.cs:125
    public partial class heads_groupsGroup {
        public dynamic company_id { get; set; }
        public dynamic type_of_voucher_id { get; set; }
    }
}
// ENTRY_TYPE   sites: StockbookViewModel.StockSummary.cs:199
public static partial class ENTRY_TYPE {
    public static string OPENING { get; set; }   // StockbookViewModel.StockSummary.cs:199
}
// EntryInitializer   sites: Estimation.xaml.cs:318
public static partial class EntryInitializer {
    public static void acny(DevExpress.Xpf.Grid.GridControl grdEstimation) { }   // Estimation.xaml.cs:318
}
// Enumerations   sites: DiscountViewModel.cs:189, DiscountViewModel.cs:190, DiscountViewModel.cs:191
public static partial class Enumerations {
    public static string GetEnumDescription(System.Enum _Discount_Type) => _Discount_Type.GetDescriptionOrValue();   // DiscountViewModel.cs:189, DiscountViewModel.cs:190, DiscountViewModel.cs:191
}
// EnumHelper   sites: TradersViewModel.cs:198
public static partial class EnumHelper {
    public static string GetDescription(Business.Data.Constants.BrokerageType _BrokerageType) => default;   // TradersViewModel.cs:198
}
// Enums   sites: SalesViewModel.NewLineAndPricing.cs:190, SalesViewModel.NewLineAndPricing.cs:289, SalesViewModel.NewLineAndPricing.cs:294
public static partial class Enums {
    public static CustomFieldGroup CustomField { get; set; } = new CustomFieldGroup();   // SalesViewModel.NewLineAndPricing.cs:289, SalesViewModel.NewLineAndPricing.cs:294, SalesViewModel.NewLineAndPricing.cs:299
    public partial class CustomFieldGroup {
        public dynamic color { get; set; }
        public dynamic master_batch_id { get; set; }
        public dynamic material { get; set; }
        public dynamic RackLocation { get; set; }
        public dynamic s_ref_no { get; set; }
    }
    public static ItemGroupTypeGroup ItemGroupType { get; set; } = new ItemGroupTypeGroup();   // ServiceCalendar.xaml.cs:114
    public partial class ItemGroupTypeGroup {
        public dynamic Services { get; set; }
    }
    public static SalesTypeGroup SalesType { get; set; } = new SalesTypeGroup();   // SalesViewModel.NewLineAndPricing.cs:190
    public partial class SalesTypeGroup {
        // the retail sale type, by its name
        public dynamic Retail => "Retail";
    }
}
// EnumUtils   sites: BrokerageViewModel.cs:117, BrokerageViewModel.cs:121
public static partial class EnumUtils {
    public static string GetDescription(dynamic _BrokerageType) => default;   // BrokerageViewModel.cs:121
    public static System.Collections.Generic.List<dynamic> GetValues(System.Type arg0) => default;   // BrokerageViewModel.cs:117
}
// epr   sites: 
public partial class epr {
    public static string agps(Business.Data.Email_Settings settings) => default;   // WhatsAppUtility.cs:205
}
// ept   sites: 
public partial class ept {
    public static string agpw(Business.Data.Email_Settings settings) => default;   // WhatsAppUtility.cs:206
}
// ERPConst   sites: Utility.ItemCodesAndServerTime.cs:143, Utility.ItemCodesAndServerTime.cs:144, Utility.ItemCodesAndServerTime.cs:409
public static partial class ERPConst {
    public static string autonumQuery { get; set; }   // Utility.ItemCodesAndServerTime.cs:144
    public static string autonumUpdateQuery { get; set; }   // Utility.ItemCodesAndServerTime.cs:143
    public static dynamic UserDefinedErrMsg { get; set; }   // Utility.ItemCodesAndServerTime.cs:409
}
// ErrorIcon   sites: InventoryService.TermSearch.cs:44, InventoryService.TermSearch.cs:83, InventoryService.TermSearch.cs:118
public static partial class ErrorIcon {
    public static string Search => ResourceText.Get("ErrorIcon.Search");   // InventoryService.TermSearch.cs:44, InventoryService.TermSearch.cs:83, InventoryService.TermSearch.cs:118
}
// ErrorResources   sites: PhysicalStock.xaml.cs:273, PhysicalStock.xaml.cs:273, PhysicalStock.xaml.cs:287
public static partial class ErrorResources {
    public static string Deny_Caption => ResourceText.Get("ErrorResources.Deny_Caption");   // PhysicalStock.xaml.cs:273, PhysicalStock.xaml.cs:287, PhysicalStock.xaml.cs:303
    public static string Deny_Message => ResourceText.Get("ErrorResources.Deny_Message");   // PhysicalStock.xaml.cs:273, PhysicalStock.xaml.cs:287, PhysicalStock.xaml.cs:303
}
// EstimationFeatureCheck   sites: MainViewModel.Properties.cs:348
public static partial class EstimationFeatureCheck {
    internal static bool IsEnabled(CompanySettings arg0) => default;   // MainViewModel.Properties.cs:348
}
// EstimationForm   sites: MainViewModel.RegistrationAndBackup.cs:46
public static partial class EstimationForm {
    public static object GetEstimates(InventoryPlus.ViewModel.EstimationViewModel vm, System.Threading.CancellationToken cancellationToken) => default;   // MainViewModel.RegistrationAndBackup.cs:46
}
// EventValidation   sites: UCFinancialYear.xaml.cs:95
public static partial class EventValidation {
    public static bool IsValidFinancialYear(InventoryPlus.Views.CustomControl.UCFinancialYear arg0) => default;   // UCFinancialYear.xaml.cs:95
}
// ExceptionHandler   sites: SendEmailDlg.cs:128, SendEmailDlg.cs:128
public partial class ExceptionHandler {
    public System.Exception Error { get; set; }   // SendEmailDlg.cs:130
    public InventoryPlus.View.SendEmailDlg Owner { get; set; }   // SendEmailDlg.cs:129
    public System.Action ReportError { get; set; }   // SendEmailDlg.cs:131
}
// ExecutionMode   sites: App.xaml.cs:301
public static partial class ExecutionMode {
    public static dynamic Deny { get; set; }   // App.xaml.cs:301
}
// Extension   sites: 
public partial class Extension {
    public long Si(string 指定用戶代碼) => default;   // SalesViewModel.AddressCheckAndPrintCopies.cs:60
}
// ExtensionMethods   sites: ItemsImport.xaml.cs:146, ItemsImport.xaml.cs:773, ItemsImport.xaml.cs:788
public static partial class ExtensionMethods {
    public static GetCompanyGroup GetCompany() => new GetCompanyGroup();   // Add_Purchase_Item_Units.xaml.cs:58
    public partial class GetCompanyGroup {
        public bool MultiLocation { get; set; }
    }
    public static string GetMessageBoxHeading() => default;   // ItemsImport.xaml.cs:146, ItemsImport.xaml.cs:773, ItemsImport.xaml.cs:788
    public static string GetUserId() => default;   // Add_Purchase_Item_Units.xaml.cs:244, Add_Purchase_Item_Units.xaml.cs:259, Add_Purchase_Item_Units.xaml.cs:383
}
// Extentions   sites: 
public partial class Extentions {
    public dynamic GetTradersTypeName(Business.Data.Heads selectedItem) => default;   // TradersDlg.xaml.cs:239
}
// FastReportHelper   sites: StockVerificationViewModel.cs:349
public static partial class FastReportHelper {
    public static dynamic CurrentReportType { get; set; }   // StockVerificationViewModel.cs:349
}
// FCMessageBox   sites: UsersPassword_Change.xaml.cs:30, UsersPassword_Change.xaml.cs:37, UsersPassword_Change.xaml.cs:44
public static partial class FCMessageBox {
    public static System.Windows.MessageBoxResult Show(object oldPassord_IsWrong, object errorMessage, System.Windows.MessageBoxButton oK, System.Windows.MessageBoxImage error) => System.Windows.MessageBox.Show(System.Convert.ToString(oldPassord_IsWrong), System.Convert.ToString(errorMessage), oK, error);   // UsersPassword_Change.xaml.cs:30, UsersPassword_Change.xaml.cs:37, UsersPassword_Change.xaml.cs:44
}
// FetchXML_Constants   sites: DiscountViewModel.cs:335, DiscountViewModel.cs:336, DiscountViewModel.cs:336
public static partial class FetchXML_Constants {
    public static System.Xml.Linq.XName ActionID { get; set; }   // DiscountViewModel.cs:341
    public static System.Xml.Linq.XName ConditionId { get; set; }   // DiscountViewModel.cs:340
    public static System.Xml.Linq.XName ControlId { get; set; }   // DiscountViewModel.cs:338
    public static System.Xml.Linq.XName Date { get; set; }   // DiscountViewModel.cs:347
    public static System.Xml.Linq.XName IsMobile { get; set; }   // DiscountViewModel.cs:348
    public static System.Xml.Linq.XName LocationID { get; set; }   // DiscountViewModel.cs:345
    public static dynamic NotAssigned { get; set; }   // DiscountViewModel.cs:336, DiscountViewModel.cs:339, DiscountViewModel.cs:340
    public static System.Xml.Linq.XName PackageId { get; set; }   // DiscountViewModel.cs:337
    public static System.Xml.Linq.XName PreviousValue { get; set; }   // DiscountViewModel.cs:344
    public static System.Xml.Linq.XName RecordID { get; set; }   // DiscountViewModel.cs:343
    public static System.Xml.Linq.XName SAPCode { get; set; }   // DiscountViewModel.cs:342
    public static System.Xml.Linq.XName Trace { get; set; }   // DiscountViewModel.cs:335
    public static System.Xml.Linq.XName TraceId { get; set; }   // DiscountViewModel.cs:336
    public static System.Xml.Linq.XName TransactionId { get; set; }   // DiscountViewModel.cs:339
    public static System.Xml.Linq.XName UserId { get; set; }   // DiscountViewModel.cs:346
}
// FieldCodeWriter   sites: StockbookViewModel.DelegatesAndUomMatchers.cs:47, StockbookViewModel.DelegatesAndUomMatchers.cs:58, StockbookViewModel.DelegatesAndUomMatchers.cs:63
public static partial class FieldCodeWriter {
    public static void SetFieldCode(Business.Data.Custom_field_master s, dynamic arg1) { }   // StockbookViewModel.DelegatesAndUomMatchers.cs:47, StockbookViewModel.DelegatesAndUomMatchers.cs:58, StockbookViewModel.DelegatesAndUomMatchers.cs:63
}
// FieldIds   sites: StockbookViewModel.DelegatesAndUomMatchers.cs:38, StockbookViewModel.DelegatesAndUomMatchers.cs:47, StockbookViewModel.DelegatesAndUomMatchers.cs:52
public static partial class FieldIds {
    public static int GetFieldCode(Business.Data.Custom_field_master s) => default;   // StockbookViewModel.DelegatesAndUomMatchers.cs:38, StockbookViewModel.DelegatesAndUomMatchers.cs:47, StockbookViewModel.DelegatesAndUomMatchers.cs:52
}
// FieldNames   sites: StockbookReport.xaml.cs:144, StockbookReport.xaml.cs:145, StockbookReport.xaml.cs:147
public static partial class FieldNames {
    public static dynamic Adjustments { get; set; }   // StockbookReport.xaml.cs:196
    public static dynamic ClosingStockQty { get; set; }   // StockbookReport.xaml.cs:144, StockbookReport.xaml.cs:158
    public static dynamic Correct { get; set; }   // StockbookReport.xaml.cs:205, StockbookReport.xaml.cs:210
    public static dynamic CorrectAdjustments { get; set; }   // StockbookReport.xaml.cs:206, StockbookReport.xaml.cs:211
    public static dynamic CostCenterName { get; set; }   // StockbookReport.xaml.cs:145, StockbookReport.xaml.cs:157, StockbookReport.xaml.cs:166
    public static dynamic Issue_Voucher { get; set; }   // StockbookReport.xaml.cs:195
    public static dynamic openingBalForLimitedUser { get; set; }   // StockbookReport.xaml.cs:217, StockbookReport.xaml.cs:218
    public static dynamic Receipt_Voucher { get; set; }   // StockbookReport.xaml.cs:147, StockbookReport.xaml.cs:167, StockbookReport.xaml.cs:168
}
// FieldTypes   sites: FileTemplateDlg.xaml.cs:39, FileTemplateDlg.xaml.cs:39
// the kinds of import file a template describes (FileTemplate.fileType): the program's import screens
public enum FieldTypes {
    [System.ComponentModel.Description("Items")] Items = 1,
    [System.ComponentModel.Description("Purchase")] Purchase = 2,
    [System.ComponentModel.Description("Sales")] Sales = 3
}
internal static partial class FieldTypesExtensions {
    // the member's [Description] text (FileTemplateDlg.xaml.cs:43)
    public static string GetDescription(this FieldTypes value) => value.GetDescriptionOrValue();
}
// FileUtilities   sites: ReportSyncService.cs:90, ReportSyncService.cs:144, ReportSyncService.cs:204
public static partial class FileUtilities {
    public static dynamic GetSlash(dynamic transferPath, string arg1) => default;   // ReportSyncService.cs:90, ReportSyncService.cs:144, ReportSyncService.cs:204
}
// Filters   sites: AccountInfoViewModel.cs:125
public static partial class Filters {
    public static string GetStatus(object[] statuses, bool arg1) => default;   // AccountInfoViewModel.cs:125
}
// FinancialYear   sites: PurchaseViewModel.LineItemAndSave.cs:433, BalanceSheet.xaml.cs:21, BalanceSheet.xaml.cs:22
public partial class FinancialYear {
    public static FinancialYear Current { get; set; } = new FinancialYear();
    public static CurrentFinancialYearGroup CurrentFinancialYear { get; set; } = new CurrentFinancialYearGroup();   // PurchaseViewModel.LineItemAndSave.cs:433
    public partial class CurrentFinancialYearGroup {
        public dynamic Id { get; set; }
    }
    public System.DateTime? EndDate { get; set; }   // BalanceSheet.xaml.cs:22
    public System.DateTime? StartDate { get; set; }   // BalanceSheet.xaml.cs:21
}
// FinancialYearConstants   sites: UCFinancialYear.xaml.cs:55, UCFinancialYear.xaml.cs:205, UCFinancialYear.xaml.cs:209
public static partial class FinancialYearConstants {
    public static string DatabaseFolder { get; set; }   // UCFinancialYear.xaml.cs:55
    public static object StartNewFinancialYear { get; set; }   // UCFinancialYear.xaml.cs:205
    public static object UpdateFinancialCompanyNameYear { get; set; }   // UCFinancialYear.xaml.cs:214
    public static object UpdateFinancialYear { get; set; }   // UCFinancialYear.xaml.cs:209
    public static string UpdateFinancialYearDatabaseTitle { get; set; }   // UCFinancialYear.xaml.cs:236
}
// FinancialYearService   sites: StockbookViewModel.MonthlyStockAndInvoices.cs:72
public static partial class FinancialYearService {
    public static string GetFinancialNumber() => default;   // StockbookViewModel.MonthlyStockAndInvoices.cs:72
}
// FlexiMessageBox   sites: PurchaseViewModel.CsvImportAndBillRows.cs:23
public static partial class FlexiMessageBox {
    public static void ShowMessageBoxOk(string message, object fileIcon) => System.Windows.MessageBox.Show(message, string.Empty, System.Windows.MessageBoxButton.OK, fileIcon is System.Windows.MessageBoxImage image ? image : System.Windows.MessageBoxImage.None);   // PurchaseViewModel.CsvImportAndBillRows.cs:23
}
// FormCaption   sites: UCCustomFields.xaml.cs:74, UCCustomFields.xaml.cs:77
public static partial class FormCaption {
    public static string CustomFields => ResourceText.Get("FormCaption.CustomFields");   // UCCustomFields.xaml.cs:74, UCCustomFields.xaml.cs:77
}
// FormEnum   sites: StockbookReport.xaml.cs:83, StockbookReport.xaml.cs:101, StockbookReport.xaml.cs:106
public enum FormEnum { frmMonthlyStockReport, frmStockbookReport }
// ForStrings   sites: Estimation_Options.xaml.cs:63, Estimation_Options.xaml.cs:71, Estimation_Options.xaml.cs:83
public static partial class ForStrings {
    public static string CaptionMessageBox => ResourceText.Get("ForStrings.CaptionMessageBox");   // Estimation_Options.xaml.cs:63, Estimation_Options.xaml.cs:71, Estimation_Options.xaml.cs:83
}
// FrameUtility   sites: UCDefaultsSettings.xaml.cs:134
public static partial class FrameUtility {
    public static System.Windows.DependencyObject GetRootUCFrame(InventoryPlus.Views.CustomControl.UCDefaultsSettings arg0) => default;   // UCDefaultsSettings.xaml.cs:134
}
// General   sites: SendEmailDlg.Send.xaml.cs:64, SendEmailDlg.Send.xaml.cs:64, MainViewModel.cs:61
public static partial class General {
    public static void ExecuteOnParallelThread(System.Action arg0) { }   // MainViewModel.cs:278
    // the company's fiscal_year: the first day of the financial year as yyyyMMdd (company.FiscalYearStart reads it back)
    public static string FyTableNameComputer(System.DateTime fyear) => fyear.ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture);   // MainViewModel.cs:61
    public static dynamic SelectedBranch { get; set; }   // MainViewModel.cs:174, MainViewModel.cs:202
    public static string STR_ERROR { get; set; }   // SendEmailDlg.Send.xaml.cs:64
    public static dynamic STR_ERROR_MSG_EMAIL_ERROR { get; set; }   // SendEmailDlg.Send.xaml.cs:64
}
// GeneralConstants   sites: AccountInfoViewModel.cs:74, AccountInfoViewModel.cs:82, AccountInfoViewModel.cs:87
public static partial class GeneralConstants {
    public static string OPENING_BALANCE_CREDIT { get; set; }   // AccountInfoViewModel.cs:87, AccountInfoViewModel.cs:99, AccountInfoViewModel.cs:211
    public static string OPENING_BALANCE_DEBIT { get; set; }   // AccountInfoViewModel.cs:74, AccountInfoViewModel.cs:82, AccountInfoViewModel.cs:98
}
// GeneralSettings   sites: RepositoryServiceRouter.cs:432, RepositoryServiceRouter.cs:434
public static partial class GeneralSettings {
    public static PropertySettingsGroup PropertySettings { get; set; } = new PropertySettingsGroup();   // RepositoryServiceRouter.cs:432, RepositoryServiceRouter.cs:434
    public partial class PropertySettingsGroup {
        public InstanceGroup Instance { get; set; } = new InstanceGroup();
        public partial class InstanceGroup {
            public bool EnableCentralisedTraderBalance { get; set; }
            public bool EnableMultipleBranch { get; set; }
        }
    }
}
// GenericProvider   sites: BarcodeLabelPrintingReport.xaml.cs:63, BarcodeLabelPrintingReport.xaml.cs:112, BarcodeLabelPrintingReport.xaml.cs:113
public partial class GenericProvider {
    public static GenericProvider Instance { get; set; } = new GenericProvider();
    public CurrentCompanyGroup CurrentCompany { get; set; } = new CurrentCompanyGroup();   // BarcodeLabelPrintingReport.xaml.cs:63
    public partial class CurrentCompanyGroup {
        public bool ShowStockValuation { get; set; }
    }
    public CurrentDateGroup CurrentDate { get; set; } = new CurrentDateGroup();   // BarcodeLabelPrintingReport.xaml.cs:112, BarcodeLabelPrintingReport.xaml.cs:113
    public partial class CurrentDateGroup {
        public System.DateTime? ToShortDateString() => default;
        public System.DateTime? ToShortTimeString() => default;
    }
}
// Global   sites: Utility.cs:55, Utility.cs:67, Utility.cs:76
public partial class Global {
    public static string AppTitle { get; set; }   // SalesImport.xaml.cs:177, SalesImport.xaml.cs:237, SalesImport.xaml.cs:242
    public long BankAccountGroupId { get; set; }   // SettingsViewModel.cs:289
    public long CashAccountGroupId { get; set; }   // SettingsViewModel.cs:295
    public static long CompanyId { get; set; }   // PhysicalStock.xaml.cs:127, PhysicalStock.xaml.cs:146
    // the open company, its id and its defaults, as the master data holds them
    public static Business.Data.company CurrentCompany => InventoryPlus.Service.ServiceFactory.MasterData.GetCompanySettings();   // SettingsViewModel.cs:247
    public static string CurrentCompanyId => Common.Utilities.Global.CurrentCompanyId;   // SettingsViewModel.cs:429, SettingsViewModel.cs:430, SettingsViewModel.cs:490
    public static dynamic CurrentDefaults => InventoryPlus.Service.ServiceFactory.MasterData.GetDefaultSettings();   // SettingsViewModel.cs:248, SettingsViewModel.cs:470
    public static System.Collections.Generic.List<Business.Data.SystemParameter> CurrentSystemParameter => InventoryPlus.Service.ServiceFactory.MasterData.GetSystemParameters();   // SettingsViewModel.cs:547
    public static void DefaultBillingInvoiceDocTypes(Business.Data.defaults defaults) { }   // SettingsViewModel.cs:510, SettingsViewModel.cs:524
    public long ExpenseGroupId { get; set; }   // SettingsViewModel.cs:291
    public static System.DateTime? FinancialYearStartDate { get; set; }   // PhysicalStock.xaml.cs:30
    // the year the open company's financial year starts in (a company file holds one financial year)
    public static string FY_StartYear => CurrentCompany?.FiscalYearStart.Year.ToString();   // StockbookViewModel.StockSummary.cs:84
    public static long GetBatchDefaultValue() => default;   // PhysicalStock.xaml.cs:172
    public static object GetDefaultDataStoragePath() => default;   // FinancialYearWizard.xaml.cs:525
    public static decimal GetDefaultValue(string arg0) => default;   // GeneralLedgerViewModel.TaxAndBrokerageReports.cs:88, GeneralLedgerViewModel.TaxAndBrokerageReports.cs:89, GeneralLedgerViewModel.TaxAndBrokerageReports.cs:229
    public static dynamic GetIPAddress() => default;   // AccountInfoViewModel.cs:264, AccountInfoViewModel.cs:311
    public static string GetStagingDirectoryPath() => default;   // FinancialYearWizard.xaml.cs:510, FinancialYearWizard.xaml.cs:512, FinancialYearWizard.xaml.cs:517
    public static string GetTitle() => default;   // FinancialYearWizard.xaml.cs:317, FinancialYearWizard.xaml.cs:323, FinancialYearWizard.xaml.cs:436
    public static globalPropertyGroup globalProperty { get; set; } = new globalPropertyGroup();   // Utility.cs:55, Utility.cs:67, Utility.cs:76
    public partial class globalPropertyGroup {
        public System.Collections.ObjectModel.ObservableCollection<Business.Data.ChoiceList> GlobalPropertySettingCollection { get; set; }
        public System.DateTime LoginDate { get; set; }
    }
    public long IncomeGroupId { get; set; }   // SettingsViewModel.cs:293
    public static string LocationName { get; set; }   // StockbookViewModel.StockSummary.cs:245
    public static dynamic LoginDate { get; set; }   // PhysicalStock.xaml.cs:31
    public static string MsgCaption { get; set; }   // PhysicalStock.xaml.cs:246, PhysicalStock.xaml.cs:277, PhysicalStock.xaml.cs:290
    public static long? OwnerLocationID { get; set; }   // StockbookViewModel.StockSummary.cs:46
    public long PurchaseGroupId { get; set; }   // SettingsViewModel.cs:296
    public static decimal RoundTo { get; set; }   // GeneralLedgerViewModel.TaxAndBrokerageReports.cs:184, GeneralLedgerViewModel.TaxAndBrokerageReports.cs:186, GeneralLedgerViewModel.TaxAndBrokerageReports.cs:194
    public long SalesGroupId { get; set; }   // SettingsViewModel.cs:297
    public static SessionGroup Session { get; set; } = new SessionGroup();   // SalesViewModel.Totals.cs:32, SalesViewModel.Totals.cs:67, SalesViewModel.Totals.cs:69
    public partial class SessionGroup {
        public CompanyGroup Company { get; set; } = new CompanyGroup();
        public partial class CompanyGroup {
            public bool EnableItemDiscount { get; set; }
            public int NetRound { get; set; }
            public bool RoundUpNearestHalf { get; set; }
        }
        public CurrencyGroup Currency { get; set; } = new CurrencyGroup();
        public partial class CurrencyGroup {
            public string Symbol { get; set; }
        }
    }
    public static SettingsGroup Settings { get; set; } = new SettingsGroup();   // EstimationItem.xaml.cs:43
    public partial class SettingsGroup {
        public UserManagementGroup UserManagement { get; set; } = new UserManagementGroup();
        public partial class UserManagementGroup {
            public bool IsAdmin { get; set; }
        }
    }
    public long VatLedgerGroupId { get; set; }   // SettingsViewModel.cs:277
}
// GlobalConfig   sites: StockbookViewModel.cs:189, StockbookViewModel.cs:197
public static partial class GlobalConfig {
    public static dynamic CompanyId { get; set; }   // StockbookViewModel.cs:197
    public static long LocationId { get; set; }   // StockbookViewModel.cs:189
}
// GlobalDataConstants   sites: Utility.CustomFields.cs:361, Utility.CustomFields.cs:367, Utility.CustomFields.cs:367
public static partial class GlobalDataConstants {
    public static dynamic VBLINE { get; set; }   // Utility.CustomFields.cs:361, Utility.CustomFields.cs:367, Utility.CustomFields.cs:367
}
// GlobalObjects   sites: WorkOrderViewModel.cs:82
public static partial class GlobalObjects {
    public static InventoryDataGroup InventoryData { get; set; } = new InventoryDataGroup();   // WorkOrderViewModel.cs:82
    public partial class InventoryDataGroup {
        public System.Collections.Generic.List<Business.Data.Unit_type> GetUnitType() => default;
    }
}
// GlobalProperties   sites: Utility.CustomFields.cs:324, Utility.CustomFields.cs:329
public static partial class GlobalProperties {
    // the open company's system parameters, from the master-data cache (loaded from the database when not cached)
    public static System.Collections.Generic.List<Business.Data.SystemParameter> SystemParameters => InventoryPlus.Service.ServiceFactory.MasterData.GetSystemParameters();   // Utility.CustomFields.cs:324, Utility.CustomFields.cs:329
}
// GlobalResources   sites: StockbookViewModel.MonthlyStockAndInvoices.cs:30
public partial class GlobalResources {
    public static GlobalResources Instance { get; set; } = new GlobalResources();
    public void ClearCurrentMonthStock() { }   // StockbookViewModel.MonthlyStockAndInvoices.cs:30
}
// GlobalStrings   sites: CompanyOpenFromServer.xaml.cs:193, CompanyOpenFromServer.xaml.cs:234
public static partial class GlobalStrings {
    public static string NoInstanceFoundOnNetwork => ResourceText.Get("GlobalStrings.NoInstanceFoundOnNetwork");   // CompanyOpenFromServer.xaml.cs:234
    public static string ScanForInstances_Message_ => ResourceText.Get("GlobalStrings.ScanForInstances_Message_");   // CompanyOpenFromServer.xaml.cs:193
}
// GlobalUtil   sites: SalesEntry.GridCells.xaml.cs:104, SalesEntry.GridCells.xaml.cs:117, SalesEntry.GridCells.xaml.cs:125
public static partial class GlobalUtil {
    public static decimal? GetItemUOM(Business.Data.Sales_Ledger item, Business.Data.Item_uom itemUom) => default;   // SalesEntry.GridCells.xaml.cs:104
    public static decimal? GetMarginValue(decimal? arg0, decimal? arg1) => default;   // SalesEntry.GridCells.xaml.cs:117, SalesEntry.GridCells.xaml.cs:125
}
// GlobalVariable   sites: 
public partial class GlobalVariable {
    public SaveTypeGroup SaveType { get; set; } = new SaveTypeGroup();   // StockJournalViewModel.cs:219, StockJournalViewModel.cs:239, StockJournalViewModel.cs:248
    public partial class SaveTypeGroup {
        public dynamic SAVE_NEW_JOURNAL { get; set; }
    }
}
// GlobVars   sites: SendEmailDlg.StatusAndValidation.xaml.cs:114, SendEmailDlg.StatusAndValidation.xaml.cs:130
public static partial class GlobVars {
    public static void InjectOwner(dynamic assistant, InventoryPlus.View.SendEmailDlg arg1) { }   // SendEmailDlg.StatusAndValidation.xaml.cs:114, SendEmailDlg.StatusAndValidation.xaml.cs:130
}
// GridColumnHelper   sites: InvoiceDetailsReport.xaml.cs:102, InvoiceDetailsReport.xaml.cs:104
public static partial class GridColumnHelper {
    public static void Apply(DevExpress.Xpf.Grid.GridControl grdInvoiceReport, DevExpress.Xpf.Grid.GridColumn arg1) { }   // InvoiceDetailsReport.xaml.cs:102, InvoiceDetailsReport.xaml.cs:104
}
// GridControlExtension   sites: SalesEntry.LayoutAndRoles.xaml.cs:81, SalesEntry.LayoutAndRoles.xaml.cs:82, SalesEntry.LayoutAndRoles.xaml.cs:90
public static partial class GridControlExtension {
    public static void SetReadOnlyColumn(DevExpress.Xpf.Grid.GridControl grdSales, string arg1, bool arg2) { }   // SalesEntry.LayoutAndRoles.xaml.cs:81, SalesEntry.LayoutAndRoles.xaml.cs:82, SalesEntry.LayoutAndRoles.xaml.cs:90
}
// GridViewFlagSetter   sites: MainWindow.cs:23, MainWindow.cs:32
public static partial class GridViewFlagSetter {
    public static void Apply(dynamic gvSales, bool arg1) { }   // MainWindow.cs:23, MainWindow.cs:32
}
// GroupDeleteProvider   sites: ItemsGroups.xaml.cs:104
public static partial class GroupDeleteProvider {
    public static string GetValue() => default;   // ItemsGroups.xaml.cs:104
}
// GroupIdProvider   sites: ItemsGroups.xaml.cs:99
public static partial class GroupIdProvider {
    public static string GetValue() => default;   // ItemsGroups.xaml.cs:99
}
// GroupType   sites: StockJournal.xaml.cs:162, StockJournal.xaml.cs:197, StockJournal.xaml.cs:257
public enum GroupType { DIRECT_INCOME, FIXED_ASSET, PURCHASE }
// GstAmountCalculator   sites: 
public partial class GstAmountCalculator {
    public static long? akhy(Business.Data.clsGSTExtract extract) => default;   // GeneralLedgerViewModel.GstAmountFilter.cs:21
}
// GSTReportQuery   sites: GeneralLedgerViewModel.GstExtract.cs:59, GeneralLedgerViewModel.GstExtract.cs:64, GeneralLedgerViewModel.GstExtract.cs:69
public static partial class GSTReportQuery {
    public static string GetGSTExtractNew(string langCode) => default;   // GeneralLedgerViewModel.GstExtract.cs:76
    public static string GetGSTExtractNew_2(string langCode) => default;   // GeneralLedgerViewModel.GstExtract.cs:146
    public static string GSTExtract_5aValue(string langCode) => default;   // GeneralLedgerViewModel.GstExtract.cs:204
    public static string GSTExtract_Input_Tax(string langCode) => default;   // GeneralLedgerViewModel.GstExtract.cs:69
    public static string GSTExtract_Purchase_Tax_2(string langCode) => default;   // GeneralLedgerViewModel.GstExtract.cs:64
    public static string GSTExtract_Sales_Tax(string langCode) => default;   // GeneralLedgerViewModel.GstExtract.cs:59
}
// Head_Constants   sites: DiscountViewModel.cs:194
public static partial class Head_Constants {
    public static object Expense { get; set; }   // DiscountViewModel.cs:194
}
// HeaderAmountReader   sites: PurchaseViewModel.Predicates.cs:82
public static partial class HeaderAmountReader {
    public static dynamic GetHeadId(Business.Data.Purchase_header selectedPurchaseHeader) => default;   // PurchaseViewModel.Predicates.cs:82
}
// HeadGroups   sites: AccountingService.cs:201, AccountingService.cs:274, AccountingService.cs:535
public static partial class HeadGroups {
    public static dynamic GroupIds() => default;   // AccountingService.cs:201, AccountingService.cs:274, AccountingService.cs:535
}
// HeadNameReader   sites: WhatsAppUtility.cs:196, WhatsAppUtility.cs:222, WhatsAppUtility.cs:227
public static partial class HeadNameReader {
    public static string agwm(dynamic head) => default;   // WhatsAppUtility.cs:196, WhatsAppUtility.cs:222, WhatsAppUtility.cs:227
}
// HeadType   sites: PaymentTypes.xaml.cs:116, PaymentTypes.xaml.cs:116
public static partial class HeadType {
    public static dynamic Bank_accounts { get; set; }   // PaymentTypes.xaml.cs:116
    public static dynamic Cash_in_hand { get; set; }   // PaymentTypes.xaml.cs:116
}
// HeadTypes   sites: GeneralLedgerViewModel.cs:300, GeneralLedgerViewModel.cs:300
public enum HeadTypes { Customers, Suppliers }
// Helper   sites: RepositoryService.CompanySettings.cs:295, RepositoryService.CompanySettings.cs:299, RepositoryService.CompanySettings.cs:306
public partial class Helper {
    public ApplicationSettingsGroup ApplicationSettings { get; set; } = new ApplicationSettingsGroup();   // ProcessReportDelivery.cs:88, ProcessReportDelivery.cs:89, ProcessReportDelivery.cs:103
    public partial class ApplicationSettingsGroup {
        public Business.Data.company_Info CompanyInfo { get; set; }
        public string ModulesPath { get; set; }
        public string ReportsSchedulerLastError { get; set; }
    }
    public dynamic EscapeSqlString(dynamic compName) => default;   // RepositoryService.CompanySettings.cs:262, RepositoryService.CompanySettings.cs:267, RepositoryService.CompanySettings.cs:271
    // the date of a time text, as the company database keeps dates
    public static string GeParseddDate(string modifiedDate) => System.DateTime.Parse(modifiedDate, System.Globalization.CultureInfo.InvariantCulture).ToString("yyyy-MM-dd", System.Globalization.CultureInfo.InvariantCulture);   // MainViewModel.cs:69
    public dynamic GetParticularScreenLastOrderNo(dynamic iD, dynamic mainDatabase) => default;   // RepositoryService.WorkOrdersAndBrokerage.cs:37, RepositoryService.WorkOrdersAndBrokerage.cs:162, RepositoryService.WorkOrdersAndBrokerage.cs:167
    public GetSurrogatePriceInformationGroup GetSurrogatePriceInformation(Business.Data.Price_Informations selectedPriceInformations) => new GetSurrogatePriceInformationGroup();   // RepositoryService.CompanySettings.cs:322, RepositoryService.CompanySettings.cs:327, RepositoryService.CompanySettings.cs:332
    public partial class GetSurrogatePriceInformationGroup {
        public dynamic surrogate_key { get; set; }
    }
    public static void ModifyPriceInformation(Business.Data.Price_Informations selectedPriceInformations, dynamic userId) { }   // RepositoryService.CompanySettings.cs:295
    public dynamic PrintPriceInformation(Business.Data.Price_Informations selectedPriceInformations) => default;   // RepositoryService.CompanySettings.cs:323, RepositoryService.CompanySettings.cs:328, RepositoryService.CompanySettings.cs:333
    // a deleted price category is kept, archived (the delete is saved as an update)
    public static void SetActiveState(Business.Data.Price_Informations selectedPriceInformations) => selectedPriceInformations.Archived = true;   // RepositoryService.CompanySettings.cs:306
    public static void SetCreatedDate(Business.Data.Price_Informations selectedPriceInformations, System.DateTime now) => selectedPriceInformations.Creation_Date = now;   // RepositoryService.CompanySettings.cs:299
    public dynamic SqlDateTime(System.DateTime now) => default;   // RepositoryService.CompanySettings.cs:269, RepositoryService.CompanySettings.cs:270
}
// HelperClasses   sites: ItemDetailsViewModel.cs:75
public static partial class HelperClasses {
    public static CommonFunctionsGroup CommonFunctions { get; set; } = new CommonFunctionsGroup();   // ItemDetailsViewModel.cs:75
    public partial class CommonFunctionsGroup {
        public System.Collections.Generic.List<Business.Data.Custom_field_master> SetCustomFielditems(System.Collections.Generic.List<Business.Data.Custom_field_master> p0, int p1, int p2, int p3) => default;
    }
}
// Holder109   sites: PurchaseViewModel.cs:145
public static partial class Holder109 {
    internal static System.Collections.ObjectModel.ObservableCollection<Business.Data.Item_groups> GetItemGroups(SessionState arg0) => default;   // PurchaseViewModel.cs:145
}
// Holder345   sites: ReportDataBinder.cs:67, ReportDataBinder.cs:104
public static partial class Holder345 {
    public static System.Collections.Generic.List<Business.Data.PrintSales_Bill> ainq() => default;   // ReportDataBinder.cs:67, ReportDataBinder.cs:104
}
// Holder536   sites: PurchaseViewModel.Predicates.cs:62
public static partial class Holder536 {
    public static dynamic GetTaxId(Business.Data.Item_rates itemRate) => default;   // PurchaseViewModel.Predicates.cs:62
}
// Hub   sites: TradersDlg.xaml.cs:149, TradersDlg.xaml.cs:156, TradersDlg.xaml.cs:164
public static partial class Hub {
    public static GetBusinessHeadDetailsGroup GetBusinessHeadDetails() => new GetBusinessHeadDetailsGroup();   // TradersDlg.xaml.cs:149, TradersDlg.xaml.cs:156, TradersDlg.xaml.cs:164
    public partial class GetBusinessHeadDetailsGroup {
        public decimal? cGSTINNO { get; set; }
        public string IDCustomerCOA { get; set; }
        public string IDSupplierCOA { get; set; }
    }
}
// IdGenerator   sites: WhatsAppUtility.cs:91
public static partial class IdGenerator {
    internal static dynamic agns(SessionState arg0) => default;   // WhatsAppUtility.cs:91
}
// InformationMessage   sites: MaterialMovement_Options.xaml.cs:60, StockRegisterTransaction.xaml.cs:104
public static partial class InformationMessage {
    public static bool ConfirmationMessage(string arg0) => default;   // MaterialMovement_Options.xaml.cs:60
    public static void ErrorMessage(string arg0) { }   // StockRegisterTransaction.xaml.cs:104
}
// InfoService   sites: RepositoryService.ItemsAndPurchases.cs:175
public static partial class InfoService {
    public static System.Collections.Generic.List<dynamic> GetAllBranches() => default;   // RepositoryService.ItemsAndPurchases.cs:175
}
// InstanceHolder011   sites: PurchaseViewModel.Predicates.cs:191, PurchaseViewModel.Predicates.cs:200, PurchaseViewModel.Predicates.cs:209
public static partial class InstanceHolder011 {
    public static decimal GetBaseAmount(Business.Data.Purchase_invoice s) => default;   // PurchaseViewModel.Predicates.cs:191, PurchaseViewModel.Predicates.cs:200, PurchaseViewModel.Predicates.cs:209
}
// InstanceHolder012   sites: PurchaseViewModel.Predicates.cs:192, PurchaseViewModel.Predicates.cs:201, PurchaseViewModel.Predicates.cs:219
public static partial class InstanceHolder012 {
    public static decimal GetTaxAmount(Business.Data.Purchase_invoice s) => default;   // PurchaseViewModel.Predicates.cs:192, PurchaseViewModel.Predicates.cs:201, PurchaseViewModel.Predicates.cs:219
}
// InstanceHolder014   sites: PurchaseViewModel.Predicates.cs:193, PurchaseViewModel.Predicates.cs:202, PurchaseViewModel.Predicates.cs:229
public static partial class InstanceHolder014 {
    public static decimal GetDiscountAmount(Business.Data.Purchase_invoice s) => default;   // PurchaseViewModel.Predicates.cs:193, PurchaseViewModel.Predicates.cs:202, PurchaseViewModel.Predicates.cs:229
}
// InstanceHolder016   sites: PurchaseViewModel.Predicates.cs:194, PurchaseViewModel.Predicates.cs:203, PurchaseViewModel.Predicates.cs:239
public static partial class InstanceHolder016 {
    public static decimal GetFreightAmount(Business.Data.Purchase_invoice s) => default;   // PurchaseViewModel.Predicates.cs:194, PurchaseViewModel.Predicates.cs:203, PurchaseViewModel.Predicates.cs:239
}
// InstanceHolder022   sites: PurchaseViewModel.Predicates.cs:195, PurchaseViewModel.Predicates.cs:204, PurchaseViewModel.Predicates.cs:249
public static partial class InstanceHolder022 {
    public static decimal GetRoundOffAmount(Business.Data.Purchase_invoice s) => default;   // PurchaseViewModel.Predicates.cs:195, PurchaseViewModel.Predicates.cs:204, PurchaseViewModel.Predicates.cs:249
}
// InstanceHolder1272   sites: NumberToWordsConverter.cs:17
public static partial class InstanceHolder1272 {
    public static double aqby(int arg0, dynamic arg1) => default;   // NumberToWordsConverter.cs:17
}
// InstanceHolder138   sites: MainViewModel.DashboardData.cs:131
public static partial class InstanceHolder138 {
    public static void Apply(System.Data.DataTable table, dynamic arg1) { }   // MainViewModel.DashboardData.cs:131
}
// InstanceHolder146   sites: MainViewModel.DashboardData.cs:131
public static partial class InstanceHolder146 {
    public static dynamic Combine(int arg0, int day) => default;   // MainViewModel.DashboardData.cs:131
}
// InstanceHolder148   sites: MainViewModel.DashboardData.cs:136
public static partial class InstanceHolder148 {
    public static int GetCount(System.Data.DataTable table) => default;   // MainViewModel.DashboardData.cs:136
}
// InstanceHolder1552   sites: ReportDataBinder.cs:176, ReportDataBinder.cs:223, ReportDataBinder.cs:264
public static partial class InstanceHolder1552 {
    public static void aqec(System.Collections.Generic.List<DevExpress.XtraReports.UI.IDataContainerBase> temps, DevExpress.XtraReports.UI.XtraReport reportObj) { }   // ReportDataBinder.cs:176, ReportDataBinder.cs:223, ReportDataBinder.cs:264
}
// InstanceHolder1622   sites: ReportDataBinder.cs:201, ReportDataBinder.cs:241, ReportDataBinder.cs:282
public static partial class InstanceHolder1622 {
    public static dynamic aqeq(DevExpress.XtraReports.UI.XtraReport reportObj) => default;   // ReportDataBinder.cs:201, ReportDataBinder.cs:241, ReportDataBinder.cs:282
}
// InstanceHolder1632   sites: ReportDataBinder.cs:201, ReportDataBinder.cs:241, ReportDataBinder.cs:282
public static partial class InstanceHolder1632 {
    public static void aqes(dynamic arg0) { }   // ReportDataBinder.cs:201, ReportDataBinder.cs:241, ReportDataBinder.cs:282
}
// InstanceHolder1712   sites: WhatsAppUtility.cs:43
public static partial class InstanceHolder1712 {
    public static decimal? aqfi(Business.Data.PrintSales_Bill billdetail) => default;   // WhatsAppUtility.cs:43
}
// InstanceHolder1722   sites: WhatsAppUtility.cs:52
public static partial class InstanceHolder1722 {
    public static dynamic aqfk(Business.Data.PrintSales_Bill billdetail) => default;   // WhatsAppUtility.cs:52
}
// InstanceHolder1732   sites: WhatsAppUtility.cs:50
public static partial class InstanceHolder1732 {
    public static bool aqfm(Business.Data.PrintSales_Bill billdetail) => default;   // WhatsAppUtility.cs:50
}
// InstanceHolder1752   sites: WhatsAppUtility.cs:227, WhatsAppUtility.cs:243, WhatsAppUtility.cs:262
public static partial class InstanceHolder1752 {
    public static dynamic aqfq(Business.Data.PrintWorkOrderDetails billdetail) => default;   // WhatsAppUtility.cs:227, WhatsAppUtility.cs:243, WhatsAppUtility.cs:262
}
// InstanceHolder176   sites: WhatsAppUtility.cs:292, WhatsAppUtility.cs:296, WhatsAppUtility.cs:300
public static partial class InstanceHolder176 {
    public static bool amwy(string fileName, string arg1) => default;   // WhatsAppUtility.cs:292, WhatsAppUtility.cs:296, WhatsAppUtility.cs:300
}
// InstanceHolder1762   sites: WhatsAppUtility.cs:244, WhatsAppUtility.cs:253
public static partial class InstanceHolder1762 {
    public static string aqfs(Business.Data.PrintWorkOrderDetails billdetail) => default;   // WhatsAppUtility.cs:244, WhatsAppUtility.cs:253
}
// InstanceHolder1772   sites: WhatsAppUtility.cs:237, WhatsAppUtility.cs:238, WhatsAppUtility.cs:251
public static partial class InstanceHolder1772 {
    public static dynamic aqfu(Business.Data.PrintWorkOrderDetails billdetail) => default;   // WhatsAppUtility.cs:237, WhatsAppUtility.cs:238, WhatsAppUtility.cs:251
}
// InstanceHolder1782   sites: WhatsAppUtility.cs:271, WhatsAppUtility.cs:309
public static partial class InstanceHolder1782 {
    public static string aqfw(Business.Data.ScheduledHistory scheduleDetails) => default;   // WhatsAppUtility.cs:271, WhatsAppUtility.cs:309
}
// InstanceHolder1792   sites: WhatsAppUtility.cs:281, WhatsAppUtility.cs:281
public static partial class InstanceHolder1792 {
    public static string aqfy(Business.Data.ScheduledHistory scheduleDetails) => default;   // WhatsAppUtility.cs:281, WhatsAppUtility.cs:281
}
// InstanceHolder1802   sites: WhatsAppUtility.cs:282, WhatsAppUtility.cs:282
public static partial class InstanceHolder1802 {
    public static string aqga(Business.Data.ScheduledHistory scheduleDetails) => default;   // WhatsAppUtility.cs:282, WhatsAppUtility.cs:282
}
// InstanceHolder2082   sites: WhatsAppUtility.cs:35, WhatsAppUtility.cs:172
public static partial class InstanceHolder2082 {
    public static string aqie(Business.Data.PrintSales_Bill billdetail) => default;   // WhatsAppUtility.cs:35, WhatsAppUtility.cs:172
}
// InstanceHolder2632   sites: NumberToWordsConverter.cs:10, NumberToWordsConverter.cs:15, NumberToWordsConverter.cs:17
public static partial class InstanceHolder2632 {
    internal static int aqmk(SessionState arg0) => default;   // NumberToWordsConverter.cs:10, NumberToWordsConverter.cs:15, NumberToWordsConverter.cs:17
}
// InstanceHolder2642   sites: NumberToWordsConverter.cs:19, NumberToWordsConverter.cs:19
public static partial class InstanceHolder2642 {
    public static dynamic aqmm(dynamic inputNumber) => default;   // NumberToWordsConverter.cs:19, NumberToWordsConverter.cs:19
}
// InstanceHolder2652   sites: NumberToWordsConverter.cs:25
public static partial class InstanceHolder2652 {
    internal static dynamic aqmo(SessionState arg0) => default;   // NumberToWordsConverter.cs:25
}
// ItemTagReader   sites: InventoryService.LoadersAndMatchers.cs:129
public static partial class ItemTagReader {
    public static string GetTag(Business.Data.Items i) => default;   // InventoryService.LoadersAndMatchers.cs:129
}
// InstanceVM   sites: Utility.ItemCodesAndServerTime.cs:358
public partial class InstanceVM {
    public static InstanceVM Instance { get; set; } = new InstanceVM();
    public vsbGroup vsb { get; set; } = new vsbGroup();   // Utility.ItemCodesAndServerTime.cs:358
    public partial class vsbGroup {
        public dynamic ConfData { get; set; }
    }
}
// Intl   sites: Home.TileData.xaml.cs:72
public static partial class Intl {
    public static string DashboardHome_DashboardTiles { get; set; }   // Home.TileData.xaml.cs:72
}
// InvEngine   sites: PurchaseViewModel.ReportLayoutAndCsv.cs:75
public static partial class InvEngine {
    public static PurchaseInvEngineGroup PurchaseInvEngine { get; set; } = new PurchaseInvEngineGroup();   // PurchaseViewModel.ReportLayoutAndCsv.cs:75
    public partial class PurchaseInvEngineGroup {
        public dynamic Process_UploadData(System.Collections.Generic.List<Business.Data.UploadDataContract> p0, dynamic p1, long p2) => default;
    }
}
// InventoryCalculation   sites: PurchaseViewModel.LoadAndClear.cs:128, PurchaseViewModel.LoadAndClear.cs:128
public partial class InventoryCalculation {
    public void TraceTransaction(int arg0) { }   // PurchaseViewModel.LoadAndClear.cs:129
}
// InventoryController   sites: InventoryService.Reload.cs:91, InventoryService.Reload.cs:104, InventoryService.Reload.cs:117
public static partial class InventoryController {
    public static System.Threading.Tasks.Task<System.Collections.Generic.List<Business.Data.Item_Bundle>> GetBundleAsync(System.Threading.CancellationToken token) => System.Threading.Tasks.Task.FromResult<System.Collections.Generic.List<Business.Data.Item_Bundle>>(default);   // InventoryService.Reload.cs:104
    public static System.Threading.Tasks.Task<System.Collections.Generic.List<Business.Data.Items>> GetItemsAsync(dynamic sqlQuery, System.Threading.CancellationToken token) => System.Threading.Tasks.Task.FromResult<System.Collections.Generic.List<Business.Data.Items>>(default);   // InventoryService.Reload.cs:91
    public static System.Threading.Tasks.Task<System.Collections.Generic.List<Business.Data.Item_groups>> GetItemsGroupsAsync(System.Threading.CancellationToken token) => System.Threading.Tasks.Task.FromResult<System.Collections.Generic.List<Business.Data.Item_groups>>(default);   // InventoryService.Reload.cs:130
    public static System.Threading.Tasks.Task<System.Collections.Generic.List<Business.Data.sales_quicklink>> GetSalesQuicklinkAsync(System.Threading.CancellationToken token) => System.Threading.Tasks.Task.FromResult<System.Collections.Generic.List<Business.Data.sales_quicklink>>(default);   // InventoryService.Reload.cs:117
    public static System.Threading.Tasks.Task<System.Collections.Generic.List<Business.Data.Unit_type>> GetUnit_typeAsync(System.Threading.CancellationToken token) => System.Threading.Tasks.Task.FromResult<System.Collections.Generic.List<Business.Data.Unit_type>>(default);   // InventoryService.Reload.cs:143
}
// InventoryHelper   sites: StockVerificationViewModel.cs:117
public static partial class InventoryHelper {
    public static long GetDefaultLocationId(GlobalProperty arg0) => default;   // StockVerificationViewModel.cs:117
}
// InventoryLibraryConstants   sites: FileUploadUtil.cs:63
public static partial class InventoryLibraryConstants {
    public static string ApplicationTitle { get; set; }   // FileUploadUtil.cs:63
}
// Inventoryplus   sites: UsersPassword_Change.xaml.cs:30, UsersPassword_Change.xaml.cs:37, UsersPassword_Change.xaml.cs:44
public static partial class Inventoryplus {
    public static Resources_AccountGroup Resources_Account { get; set; } = new Resources_AccountGroup();   // UsersPassword_Change.xaml.cs:30, UsersPassword_Change.xaml.cs:37, UsersPassword_Change.xaml.cs:44
    public partial class Resources_AccountGroup {
        public dynamic NewPassord_CannotBeOldPassword { get; set; }
        public dynamic NewPassword_Confirm { get; set; }
        public dynamic OldPassord_IsWrong { get; set; }
        public dynamic PasswordChangedLoginAgain { get; set; }
        public dynamic PasswordMatch_IsUnsuccessful { get; set; }
    }
}
// InventoryPlus.BusinessLogics   sites: EstimationViewModel.cs:105
namespace InventoryPlus {
public static partial class BusinessLogics {
    public static ItemsGroup Items { get; set; } = new ItemsGroup();   // EstimationViewModel.cs:105
    public partial class ItemsGroup {
        public GetInstanceGroup GetInstance() => new GetInstanceGroup();
        public partial class GetInstanceGroup {
            public System.Collections.ObjectModel.ObservableCollection<Business.Data.Item_groups> GetActiveItemsGrp(dynamic p0) => default;
        }
    }
}
}
// InventoryPlus.DAL   sites: PurchaseViewModel.LineItemAndSave.cs:422, PurchaseViewModel.LineItemAndSave.cs:434
namespace InventoryPlus {
public static partial class DAL {
    public static ProprtyProviderGroup ProprtyProvider { get; set; } = new ProprtyProviderGroup();   // PurchaseViewModel.LineItemAndSave.cs:422, PurchaseViewModel.LineItemAndSave.cs:434
    public partial class ProprtyProviderGroup {
        public InstanceGroup Instance { get; set; } = new InstanceGroup();
        public partial class InstanceGroup {
            public void ItemProcRequirement(Business.Data.Purchase_header p0, string p1) { }
            public void ProcRequirement(dynamic p0, string p1, string p2) { }
        }
    }
}
}
// InventoryPlus.DataBaseHandler   sites: GeneralLedgerViewModel.cs:294, GeneralLedgerViewModel.cs:297, GeneralLedgerViewModel.cs:304
namespace InventoryPlus {
public static partial class DataBaseHandler {
    public static InventoryVaultGroup InventoryVault { get; set; } = new InventoryVaultGroup();   // GeneralLedgerViewModel.cs:294, GeneralLedgerViewModel.cs:297, GeneralLedgerViewModel.cs:304
    public partial class InventoryVaultGroup {
        // the open company database
        public System.Data.IDbConnection db => InvPlusDbHelper.Instance.connection;
    }
}
}
// InventoryPlus.Helpers.ApplicationSettings   sites: AnalysisViewModel.cs:131, AnalysisViewModel.cs:132
namespace InventoryPlus.Helpers {
public static partial class ApplicationSettings {
    public static decimal? CompanyIndex { get; set; }   // AnalysisViewModel.cs:131
    public static decimal? FinancialYearFrom { get; set; }   // AnalysisViewModel.cs:132
}
}
// InventoryPlus.Library.ScreenConstants   sites: VoucherTransaction.xaml.cs:60, ItemsBOM.xaml.cs:88, PriceInformationDlg.xaml.cs:93, ReportSchedulingOptionDlg.xaml.cs:68
// the program's own constants four screens name `Constants.X` through `using InventoryPlus.Library` (a class named Constants in
// InventoryPlus.Library would clash with Business.Data.Constants in the 25 files that import both namespaces, so those four
// screens alias `Constants` to this class)
namespace InventoryPlus.Library {
public static partial class ScreenConstants {
    public static string PATTERN => ResourceText.Get("Constants.PATTERN");   // VoucherTransaction.xaml.cs:60, VoucherTransaction.xaml.cs:67
    public static string MsgboxCaption => ResourceText.Get("Constants.MsgboxCaption");   // ReportSchedulingOptionDlg.xaml.cs:68, ReportSchedulingOptionDlg.xaml.cs:81
    // the BOM save kinds ItemsBOM passes to BOMItemsViewModel.SaveBOM(int): save, edit, delete
    public const char CHAR_S = 'S', CHAR_E = 'E', CHAR_D = 'D';   // ItemsBOM.xaml.cs:130, ItemsBOM.xaml.cs:140, ItemsBOM.xaml.cs:88
    // the save kinds of SettingsViewModel.SavePriceInformationMaster(int) (RepositoryService: 1 add, 4 update, 7 delete)
    public static class ActionType {   // PriceInformationDlg.xaml.cs:93, PriceInformationDlg.xaml.cs:121, PriceInformationDlg.xaml.cs:136
        public const int ADD = 1, UPDATE = 4, DELETE = 7;
    }
}
}
// InventoryPlus.Library.BitmapToImageSourceConverter   sites: PurchaseOrderAutoGenerateOptions.xaml.cs:37, PurchaseOrderOptions.xaml.cs:37
namespace InventoryPlus.Library {
public partial class BitmapToImageSourceConverter {
    // a GDI+ picture (an Icon or an Image, e.g. Properties.Resources.InventoryPlusIcon) as a WPF image: PNG bytes decoded by WPF; null where there is none
    public System.Windows.Media.ImageSource ConvertBitmapToImageSource(object picture) {   // PurchaseOrderAutoGenerateOptions.xaml.cs:37, PurchaseOrderOptions.xaml.cs:37
        System.Drawing.Image image = picture as System.Drawing.Image ?? (picture as System.Drawing.Icon)?.ToBitmap();
        if (image == null) return null;
        using (var stream = new System.IO.MemoryStream()) {
            image.Save(stream, System.Drawing.Imaging.ImageFormat.Png);
            stream.Position = 0;
            var result = new System.Windows.Media.Imaging.BitmapImage();
            result.BeginInit(); result.CacheOption = System.Windows.Media.Imaging.BitmapCacheOption.OnLoad; result.StreamSource = stream; result.EndInit();
            result.Freeze();
            return result;
        }
    }
}
}
// InventoryPlus.Library.Converter   sites: TradersViewModel.cs:158, TradersViewModel.cs:159, TradersViewModel.cs:449, TradersViewModel.cs:452
// text case conversions of the traders screen; the default brokerage caption is a resource text
namespace InventoryPlus.Library {
public static partial class Converter {
    public static string ConverToNonCapitalize(string text) => text?.ToLower(System.Globalization.CultureInfo.CurrentCulture);   // TradersViewModel.cs:158
    public static string ConverToUpperCase(string text) => text?.ToUpper(System.Globalization.CultureInfo.CurrentCulture);   // TradersViewModel.cs:449, TradersViewModel.cs:452
    public static string Brokerage_Financial() => ResourceText.Get("Converter.Brokerage_Financial");   // TradersViewModel.cs:159
}
}
// InventoryPlus.Library.Common   sites: UCFinancialYear.xaml.cs:48, UCFinancialYear.xaml.cs:51, UCFinancialYear.xaml.cs:51
namespace InventoryPlus.Library {
public static partial class Common {
    public static string ApplicationTitle { get; set; }   // UCFinancialYear.xaml.cs:254, UCFinancialYear.xaml.cs:271
    public static CurrentCompanyGroup CurrentCompany { get; set; } = new CurrentCompanyGroup();   // UCFinancialYear.xaml.cs:48, UCFinancialYear.xaml.cs:51, UCFinancialYear.xaml.cs:55
    public partial class CurrentCompanyGroup {
        public string FY_DBName { get; set; }
    }
    public static string Database { get; set; }   // UCFinancialYear.xaml.cs:55, UCFinancialYear.xaml.cs:193, UCFinancialYear.xaml.cs:195
    public static dynamic FinancialEndOnYear { get; set; }   // UCFinancialYear.xaml.cs:58, UCFinancialYear.xaml.cs:80
    public static dynamic FinancialStartOnYear { get; set; }   // UCFinancialYear.xaml.cs:58, UCFinancialYear.xaml.cs:80
    public static string FinancialYearSaveConfirmation { get; set; }   // UCFinancialYear.xaml.cs:254
    public static string FinancialYearSavedMessage { get; set; }   // UCFinancialYear.xaml.cs:271
    public static System.DateTime FinancialYearUpdateDate { get; set; }   // UCFinancialYear.xaml.cs:86, UCFinancialYear.xaml.cs:90, UCFinancialYear.xaml.cs:146
    public static dynamic PermissionStatus { get; set; }   // UCFinancialYear.xaml.cs:51, UCFinancialYear.xaml.cs:75, UCFinancialYear.xaml.cs:227
    public static void SetDefaultFYDate(Business.Data.company company, System.DateTime dttemp) { }   // UCFinancialYear.xaml.cs:142
    public static dynamic StartNewFinancialYear { get; set; }   // UCFinancialYear.xaml.cs:58, UCFinancialYear.xaml.cs:80
}
}
// InventoryPlus.Library.CommonData   sites: VoucherViewModel.cs:371, VoucherViewModel.cs:371, VoucherViewModel.cs:375
namespace InventoryPlus.Library {
public static partial class CommonData {
    public static object LogInUserId { get; set; }   // VoucherViewModel.cs:371, VoucherViewModel.cs:375, VoucherViewModel.cs:380
    public static ProfitInstanceGroup ProfitInstance { get; set; } = new ProfitInstanceGroup();   // VoucherViewModel.cs:371, VoucherViewModel.cs:375, VoucherViewModel.cs:380
    public partial class ProfitInstanceGroup {
        public dynamic PK { get; set; }
    }
}
}
// InventoryPlus.Library.Company   sites: SalesViewModel.OnLoad.cs:94
namespace InventoryPlus.Library {
public static partial class Company {
    public static Business.Data.company_Info ToSafeCompany() => default;   // SalesViewModel.OnLoad.cs:94
}
}
// InventoryPlus.Library.Config   sites: LabelInfoDlg.xaml.cs:41, LabelInfoDlg.xaml.cs:45
namespace InventoryPlus.Library {
public static partial class Config {
    public static string AppName { get; set; }   // LabelInfoDlg.xaml.cs:41, LabelInfoDlg.xaml.cs:45
}
}
// InventoryPlus.Library.CustomToastViewModel   sites: App.xaml.cs:195
namespace InventoryPlus.Library {
public partial class CustomToastViewModel {
    public System.Windows.Media.SolidColorBrush Background { get; set; }   // App.xaml.cs:202
    public string Content { get; set; }   // App.xaml.cs:200
    public string Header { get; set; }   // App.xaml.cs:199
    public int Height { get; set; }   // App.xaml.cs:198
    public System.Windows.Media.ImageSource ImageSource { get; set; }   // App.xaml.cs:201
    public int Width { get; set; }   // App.xaml.cs:197
}
}
// InventoryPlus.Library.DefaultSettings   sites: SalesViewModel.OnLoad.cs:89, SalesViewModel.OnLoad.cs:89
namespace InventoryPlus.Library {
public static partial class DefaultSettings {
    public static int LocationId { get; set; }   // SalesViewModel.OnLoad.cs:89, SalesViewModel.OnLoad.cs:89
}
}
// InventoryPlus.Library.EncryptionHelper   sites: DBSyncObject.cs:41
namespace InventoryPlus.Library {
public static partial class EncryptionHelper {
    // the same as the sync files' (DBSyncObject.Upload.cs decrypts the metadata with global::EncryptionHelper.DecryptSimple)
    public static string EncryptSimple(string data) => global::EncryptionHelper.EncryptSimple(data);   // DBSyncObject.cs:41
}
}
// InventoryPlus.Library.Extension   sites: SalesViewModel.AddressCheckAndPrintCopies.cs:60
namespace InventoryPlus.Library {
public static partial class Extension {
    public static long Si(string 指定用戶代碼) => default;   // SalesViewModel.AddressCheckAndPrintCopies.cs:60
}
}
// InventoryPlus.Library.ImageUtility   sites: UCItemDetailsExtra.xaml.cs:66, UCItemDetailsExtra.xaml.cs:77
namespace InventoryPlus.Library {
public static partial class ImageUtility {
    // the picture as JPEG bytes, scaled to width x height where they are given (SalesQuickLink.xaml.cs:173: 109 x 109)
    public static byte[] BitmapSourceToCompressedByteArray(System.Windows.Media.Imaging.BitmapSource bmpSrc, int width = 0, int height = 0) {   // UCItemDetailsExtra.xaml.cs:66, SalesQuickLink.xaml.cs:173
        if (bmpSrc == null) return null;
        System.Windows.Media.Imaging.BitmapSource source = bmpSrc;
        if (width > 0 && height > 0 && bmpSrc.PixelWidth > 0 && bmpSrc.PixelHeight > 0)
            source = new System.Windows.Media.Imaging.TransformedBitmap(bmpSrc,
                new System.Windows.Media.ScaleTransform((double)width / bmpSrc.PixelWidth, (double)height / bmpSrc.PixelHeight));
        var encoder = new System.Windows.Media.Imaging.JpegBitmapEncoder { QualityLevel = 85 };
        encoder.Frames.Add(System.Windows.Media.Imaging.BitmapFrame.Create(source));
        using (var stream = new System.IO.MemoryStream()) { encoder.Save(stream); return stream.ToArray(); }
    }
    // the stored picture decoded, scaled and encoded again as JPEG (UCItemDetailsExtra.xaml.cs:77, SalesQuickLink.xaml.cs:193)
    public static byte[] ResizeAndCompressImage(byte[] imageBytes, int width = 0, int height = 0) {
        if (imageBytes == null || imageBytes.Length == 0) return imageBytes;
        using (var stream = new System.IO.MemoryStream(imageBytes)) {
            var frame = System.Windows.Media.Imaging.BitmapFrame.Create(stream, System.Windows.Media.Imaging.BitmapCreateOptions.None, System.Windows.Media.Imaging.BitmapCacheOption.OnLoad);
            return BitmapSourceToCompressedByteArray(frame, width, height);
        }
    }
}
}
// InventoryPlus.Library.ItemBundleQueries   sites: ItemBundleDlg.xaml.cs:157, ItemBundleDlg.xaml.cs:176, ItemBundleDlg.xaml.cs:182
namespace InventoryPlus.Library {
public static partial class ItemBundleQueries {
    public static void SetDiscountAmt(Business.Data.Item_Bundle_Details bundleItemSelected, decimal arg1) { }   // ItemBundleDlg.xaml.cs:176
    public static void SetDiscountPercentage(Business.Data.Item_Bundle_Details bundleItemSelected, decimal arg1) { }   // ItemBundleDlg.xaml.cs:182
    public static void SetQty(Business.Data.Item_Bundle_Details newBundle, int arg1) { }   // ItemBundleDlg.xaml.cs:157
}
}
// InventoryPlus.Library.Literal   sites: RepositoryService.WorkOrdersAndBrokerage.cs:81, RepositoryService.WorkOrdersAndBrokerage.cs:90, RepositoryService.WorkOrdersAndBrokerage.cs:90
namespace InventoryPlus.Library {
public static partial class Literal {
    public static InstanceGroup Instance { get; set; } = new InstanceGroup();   // RepositoryService.WorkOrdersAndBrokerage.cs:81, RepositoryService.WorkOrdersAndBrokerage.cs:90, RepositoryService.WorkOrdersAndBrokerage.cs:90
    public partial class InstanceGroup {
        public string Closed => ResourceText.Get("InstanceGroup.Closed");
        public string Confirmed => ResourceText.Get("InstanceGroup.Confirmed");
        public string Counter => ResourceText.Get("InstanceGroup.Counter");
        public string Credit => ResourceText.Get("InstanceGroup.Credit");
        public string PromotionFollowup => ResourceText.Get("InstanceGroup.PromotionFollowup");
        public string Sales => ResourceText.Get("InstanceGroup.Sales");
        public string WorkOrder => ResourceText.Get("InstanceGroup.WorkOrder");
    }
}
}
// InventoryPlus.Library.LocalDataCollection   sites: PurchaseViewModel.LineItemAndSave.cs:328, PurchaseViewModel.LineItemAndSave.cs:328, PurchaseViewModel.LineItemAndSave.cs:448
namespace InventoryPlus.Library {
// the company's items and item groups, as the inventory service holds them
public static partial class LocalDataCollection {
    public static InstanceGroup Instance { get; set; } = new InstanceGroup();   // PurchaseViewModel.LineItemAndSave.cs:328, PurchaseViewModel.LineItemAndSave.cs:328, PurchaseViewModel.LineItemAndSave.cs:448
    public partial class InstanceGroup {
        public System.Collections.Generic.List<dynamic> items => System.Linq.Enumerable.ToList(System.Linq.Enumerable.Cast<dynamic>(InventoryPlus.Service.ServiceFactory.Inventory.GetAllItems(false)));
        public System.Collections.Generic.List<dynamic> ItemsGroups => System.Linq.Enumerable.ToList(System.Linq.Enumerable.Cast<dynamic>(InventoryPlus.Service.ServiceFactory.Inventory.GetItemsGroups(false)));
    }
}
}
// InventoryPlus.Library.Localization   sites: CouponMasterDlg.xaml.cs:105, CouponMasterDlg.xaml.cs:109, CouponMasterDlg.xaml.cs:124
namespace InventoryPlus.Library {
public static partial class Localization {
    public static string ErrMsg => ResourceText.Get("Localization.ErrMsg");   // ConfigureSQLServer.xaml.cs:76
    public static string ErrMsgCaption() => ResourceText.Get("Localization.ErrMsgCaption");   // ConfigureSQLServer.xaml.cs:76
    public static string TestConnectionSucceed() => ResourceText.Get("Localization.TestConnectionSucceed");   // ConfigureSQLServer.xaml.cs:72
    public static string WelcomeSmallCaseMsgCaption() => ResourceText.Get("Localization.WelcomeSmallCaseMsgCaption");   // ConfigureSQLServer.xaml.cs:72
    public static LocalizeGroup Localize { get; set; } = new LocalizeGroup();   // CouponMasterDlg.xaml.cs:105, CouponMasterDlg.xaml.cs:109, CouponMasterDlg.xaml.cs:124
    public partial class LocalizeGroup {
        public MessageCommonLocalizationGroup MessageCommonLocalization { get; set; } = new MessageCommonLocalizationGroup();
        public partial class MessageCommonLocalizationGroup {
            public string MsgDeleteConfirmationMessage(string name) => ResourceText.Format("MessageCommonLocalizationGroup.MsgDeleteConfirmationMessage", name);
            public string MsgSecurityRestricted => ResourceText.Get("MessageCommonLocalizationGroup.MsgSecurityRestricted");
        }
    }
}
}
// InventoryPlus.Library.Resources   sites: HeadsDlg.xaml.cs:94, HeadsDlg.xaml.cs:94, HeadsDlg.xaml.cs:148
namespace InventoryPlus.Library {
public static partial class Resources {
    internal static string Account_Heads_Used_Transaction => ResourceText.Get("Resources.Account_Heads_Used_Transaction");   // HeadsDlg.xaml.cs:233
    internal static string Cannot_Delete_Entry_Locked => ResourceText.Get("Resources.Cannot_Delete_Entry_Locked");   // HeadsDlg.xaml.cs:155
    internal static string Change_Account_Type_For_This_Account => ResourceText.Get("Resources.Change_Account_Type_For_This_Account");   // HeadsDlg.xaml.cs:219
    internal static string Change_Deleted_successfully => ResourceText.Get("Resources.Change_Deleted_successfully");   // HeadsDlg.xaml.cs:182
    internal static string Change_Saved_successfully => ResourceText.Get("Resources.Change_Saved_successfully");   // HeadsDlg.xaml.cs:223, HeadsDlg.xaml.cs:250
    internal static string Delete_changes_question => ResourceText.Get("Resources.Delete_changes_question");   // HeadsDlg.xaml.cs:179
    internal static string ExitQuestion => ResourceText.Get("Resources.ExitQuestion");   // HeadsDlg.xaml.cs:94
    internal static string Group_Name_cannot_empty => ResourceText.Get("Resources.Group_Name_cannot_empty");   // HeadsDlg.xaml.cs:192
    internal static string HavenotGrant => ResourceText.Get("Resources.HavenotGrant");   // HeadsDlg.xaml.cs:148, HeadsDlg.xaml.cs:206, HeadsDlg.xaml.cs:212
    internal static string HavenotGrant_AmendSave => ResourceText.Get("Resources.HavenotGrant_AmendSave");   // HeadsDlg.xaml.cs:199
    internal static string Highlight_Account_Exist => ResourceText.Get("Resources.Highlight_Account_Exist");   // HeadsDlg.xaml.cs:164
    internal static string Hint => ResourceText.Get("Resources.Hint");   // HeadsDlg.xaml.cs:94, HeadsDlg.xaml.cs:192, HeadsDlg.xaml.cs:199
    internal static string Information => ResourceText.Get("Resources.Information");   // HeadsDlg.xaml.cs:182, HeadsDlg.xaml.cs:223, HeadsDlg.xaml.cs:250
    internal static string Purchase_Account_Exist => ResourceText.Get("Resources.Purchase_Account_Exist");   // HeadsDlg.xaml.cs:169
    internal static string Sales_Account_Exist => ResourceText.Get("Resources.Sales_Account_Exist");   // HeadsDlg.xaml.cs:174
    internal static string Save_question => ResourceText.Get("Resources.Save_question");   // HeadsDlg.xaml.cs:237
    internal static string Warning => ResourceText.Get("Resources.Warning");   // HeadsDlg.xaml.cs:148, HeadsDlg.xaml.cs:155, HeadsDlg.xaml.cs:164
}
}
// InventoryPlus.Resources.Messages   sites: WorkOrderManagement.xaml.cs:216, WorkOrderManagement.xaml.cs:220, WorkOrderManagement.xaml.cs:222
namespace InventoryPlus.Resources {
public static partial class Messages {
    public static string DeleteConfirm => ResourceText.Get("Messages.DeleteConfirm");   // WorkOrderManagement.xaml.cs:558
    public static string msg221 => ResourceText.Get("Messages.msg221");   // WorkOrderManagement.xaml.cs:216, WorkOrderManagement.xaml.cs:230
    public static string msg222 => ResourceText.Get("Messages.msg222");   // WorkOrderManagement.xaml.cs:220
    public static string msgCaption1 => ResourceText.Get("Messages.msgCaption1");   // WorkOrderManagement.xaml.cs:526, WorkOrderManagement.xaml.cs:542, WorkOrderManagement.xaml.cs:565
    public static string msgCaption2 => ResourceText.Get("Messages.msgCaption2");   // WorkOrderManagement.xaml.cs:253, WorkOrderManagement.xaml.cs:473, WorkOrderManagement.xaml.cs:522
    public static string msgCaption3 => ResourceText.Get("Messages.msgCaption3");   // WorkOrderManagement.xaml.cs:519, WorkOrderManagement.xaml.cs:535, WorkOrderManagement.xaml.cs:554
    public static string msgRefreshConfirm => ResourceText.Get("Messages.msgRefreshConfirm");   // WorkOrderManagement.xaml.cs:473
    public static string msgReorderLevel => ResourceText.Get("Messages.msgReorderLevel");   // WorkOrderManagement.xaml.cs:245
    public static string msgSelectBatch => ResourceText.Get("Messages.msgSelectBatch");   // WorkOrderManagement.xaml.cs:382
    public static string msgStockBalance => ResourceText.Get("Messages.msgStockBalance");   // WorkOrderManagement.xaml.cs:249
    public static string SaveConfirm => ResourceText.Get("Messages.SaveConfirm");   // WorkOrderManagement.xaml.cs:538
    public static string StkBalanceValidationWOrder => ResourceText.Get("Messages.StkBalanceValidationWOrder");   // WorkOrderManagement.xaml.cs:243
    public static string UpdateConfirm => ResourceText.Get("Messages.UpdateConfirm");   // WorkOrderManagement.xaml.cs:522
    public static string Warning => ResourceText.Get("Messages.Warning");   // WorkOrderManagement.xaml.cs:222, WorkOrderManagement.xaml.cs:558
    public static string WorkOrderDeleted => ResourceText.Get("Messages.WorkOrderDeleted");   // WorkOrderManagement.xaml.cs:565
    public static string WorkOrderSaved => ResourceText.Get("Messages.WorkOrderSaved");   // WorkOrderManagement.xaml.cs:542
    public static string WorkOrderUpdated => ResourceText.Get("Messages.WorkOrderUpdated");   // WorkOrderManagement.xaml.cs:526
}
}
// InventoryPlus.Service.TCPComm   sites: ServiceManager.cs:131
namespace InventoryPlus.Service {
// the program's messaging with its other installations on the network (no peer here: the messages go nowhere)
public partial class TCPComm {
    public static TCPComm Instance { get; set; } = new TCPComm();
    public void SendMessageToServer(Business.Data.TCPMessage p0) { }   // ServiceManager.cs:131
    public void Dispose() { }   // AppStartup.CleanupAndProgress.cs:140
    public void SaveConnectedClients(System.Collections.Generic.List<Business.Data.InvPlusClientsInfo> arg0) { }   // RepositoryService.cs:91, RepositoryService.cs:123, RepositoryService.cs:153
    public void SendMessage(Business.Data.TCPMessage message, string iPaddress) { }   // RepositoryService.EstimationsHeadsOrders.cs:173
    public void StopTCPService() { }   // AppStartup.CleanupAndProgress.cs:135
}
}
// InventoryPlus.ViewModel.BaseViewModel   sites: SalesImport.xaml.cs:335
namespace InventoryPlus.ViewModel {
public static partial class BaseViewModel {
    public static string AppTitle { get; set; }   // SalesImport.xaml.cs:335
}
}
// InventoryPlus.ViewModel.Resources   sites: UsersForgetPassword.xaml.cs:49, UsersForgetPassword.xaml.cs:49, UsersForgetPassword.xaml.cs:57
namespace InventoryPlus.ViewModel {
public static partial class Resources {
    internal static string CaptionError => ResourceText.Get("Resources.CaptionError");   // UsersForgetPassword.xaml.cs:74
    internal static string CaptionInformation => ResourceText.Get("Resources.CaptionInformation");   // UsersForgetPassword.xaml.cs:49
    internal static string CaptionWarning => ResourceText.Get("Resources.CaptionWarning");   // UsersForgetPassword.xaml.cs:57
    internal static string ErrPasswordReset => ResourceText.Get("Resources.ErrPasswordReset");   // UsersForgetPassword.xaml.cs:74
    internal static string PasswordChangeValidation => ResourceText.Get("Resources.PasswordChangeValidation");   // UsersForgetPassword.xaml.cs:57
    internal static string PasswordMismatch => ResourceText.Get("Resources.PasswordMismatch");   // UsersForgetPassword.xaml.cs:49
}
}
// InventoryPlus.Views.LoadingWindow   sites: MainViewModel.Properties.cs:320
namespace InventoryPlus.Views {
public static partial class LoadingWindow {
    public static void CloseForm() { }   // MainViewModel.Properties.cs:320
}
}
// InventoryPlus.Views.Reports.HubConnectionString   sites: UCDefaultsSettings.xaml.cs:124
namespace InventoryPlus.Views.Reports {
// the online-report hub's connection: Open reads the connection string kept in the hub file of this user
public sealed partial class HubConnectionString {
    public static HubConnectionString Instance { get; } = new HubConnectionString();   // UCDefaultsSettings.xaml.cs:124
    string connectionString;
    public void Open(string hubPath) { connectionString = System.IO.File.ReadAllText(hubPath).Trim(); }
}
}
// InventoryPlus.Views.Sales.SalesDlg   sites: GledgerReport.xaml.cs:359, MainWindow.cs:26, InvoiceDetailsReport.xaml.cs:669/732
// the window a sales entry page opens in (its Content is a SalesEntry; sized to the calling page, shown or shown modally)
namespace InventoryPlus.Views.Sales {
public partial class SalesDlg : DevExpress.Xpf.Core.ThemedWindow {
}
}
// InventoryPlus.VocSeries   sites: PurchaseViewModel.LineItemAndSave.cs:419, PurchaseViewModel.LineItemAndSave.cs:419, PurchaseViewModel.LineItemAndSave.cs:419
namespace InventoryPlus {
public static partial class VocSeries {
    public static VocSeriesCollectionGroup VocSeriesCollection { get; set; } = new VocSeriesCollectionGroup();   // PurchaseViewModel.LineItemAndSave.cs:419, PurchaseViewModel.LineItemAndSave.cs:419, PurchaseViewModel.LineItemAndSave.cs:419
    public partial class VocSeriesCollectionGroup {
        public InstanceGroup Instance { get; set; } = new InstanceGroup();
        public partial class InstanceGroup {
            public dynamic GetValMaster(string p0) => default;
        }
    }
}
}
// InvoiceAmountReader   sites: StockbookViewModel.DelegatesAndUomMatchers.cs:292
public static partial class InvoiceAmountReader {
    public static decimal? GetAmount(Business.Data.InvoiceSummaryReport s) => default;   // StockbookViewModel.DelegatesAndUomMatchers.cs:292
}
// InvoiceAmountWriter   sites: StockbookViewModel.DelegatesAndUomMatchers.cs:292
public static partial class InvoiceAmountWriter {
    public static void SetAmount(Business.Data.InvoiceSummaryReport s, decimal arg1) { }   // StockbookViewModel.DelegatesAndUomMatchers.cs:292
}
// InvoiceEstimationForm   sites: MainViewModel.RegistrationAndBackup.cs:38
public partial class InvoiceEstimationForm {
}
// InvoiceIdReader   sites: StockbookViewModel.DelegatesAndUomMatchers.cs:277, StockbookViewModel.DelegatesAndUomMatchers.cs:293
public static partial class InvoiceIdReader {
    public static long GetId(Business.Data.InvoiceSummaryReport s) => default;   // StockbookViewModel.DelegatesAndUomMatchers.cs:277, StockbookViewModel.DelegatesAndUomMatchers.cs:293
}
// InvoiceItemGetter   sites: PurchaseViewModel.Predicates.cs:75, PurchaseViewModel.Predicates.cs:278, PurchaseViewModel.Predicates.cs:288
public static partial class InvoiceItemGetter {
    public static Business.Data.Items GetItem(Business.Data.Purchase_invoice selectedInv) => default;   // PurchaseViewModel.Predicates.cs:75, PurchaseViewModel.Predicates.cs:278, PurchaseViewModel.Predicates.cs:288
}
// InvoiceItemIdGetter   sites: PurchaseViewModel.Predicates.cs:52, PurchaseViewModel.Predicates.cs:259
public static partial class InvoiceItemIdGetter {
    public static dynamic GetItemId(Business.Data.Purchase_invoice invoice) => default;   // PurchaseViewModel.Predicates.cs:52, PurchaseViewModel.Predicates.cs:259
}
// InvoiceItemLinker   sites: PurchaseViewModel.Predicates.cs:38
public static partial class InvoiceItemLinker {
    public static void Link(Business.Data.Purchase_invoice invoice, dynamic arg1) { }   // PurchaseViewModel.Predicates.cs:38
}
// InvoiceLocationGetter   sites: PurchaseViewModel.Predicates.cs:163
public static partial class InvoiceLocationGetter {
    public static long GetLocationId(Business.Data.Purchase_invoice invoice) => invoice.location_id;   // PurchaseViewModel.Predicates.cs:163
}
// InvoiceReferenceWriter   sites: StockbookViewModel.DelegatesAndUomMatchers.cs:277, StockbookViewModel.DelegatesAndUomMatchers.cs:293
public static partial class InvoiceReferenceWriter {
    public static void SetReference(Business.Data.InvoiceSummaryReport s, string arg1) { }   // StockbookViewModel.DelegatesAndUomMatchers.cs:277, StockbookViewModel.DelegatesAndUomMatchers.cs:293
}
// InvoiceSummaryStatusReader   sites: StockbookViewModel.DelegatesAndUomMatchers.cs:222
public static partial class InvoiceSummaryStatusReader {
    public static string GetStatus(Business.Data.InvoiceSummaryReport s) => default;   // StockbookViewModel.DelegatesAndUomMatchers.cs:222
}
// InvoiceType   sites: PhysicalStock.xaml.cs:279, PhysicalStock.xaml.cs:292, PhysicalStock.xaml.cs:310
public enum InvoiceType { Approved, Delete, Unapproved }
// InvPlusInfo   sites: RepositoryService.LabelsAndFinancialYear.cs:96
public partial class InvPlusInfo {
    public static InvPlusInfo Instance { get; set; } = new InvPlusInfo();
    public dynamic CompanyID { get; set; }   // RepositoryService.LabelsAndFinancialYear.cs:96
}
// InvService   sites: InventoryService.cs:161, InventoryService.cs:174, InventoryService.cs:202
// the lists of the open company database the inventory service caches
public static partial class InvService {
    public static async System.Threading.Tasks.Task<System.Collections.Generic.List<Business.Data.Item_groups>> GetAllItemGroupsAsync() =>   // InventoryService.cs:161
        System.Linq.Enumerable.ToList(await RepositoryServiceRouter.Instance.GetItem_groupsAsync("select * from Item_groups"));
    public static async System.Threading.Tasks.Task<System.Collections.Generic.List<Business.Data.Item_Bundle>> GetItemBundlesAsync() =>   // InventoryService.cs:237, InventoryService.cs:256
        System.Linq.Enumerable.ToList(await RepositoryServiceRouter.Instance.GetItem_BundleAsync("select * from Item_Bundle"));
    public static async System.Threading.Tasks.Task<System.Collections.Generic.List<Business.Data.Items>> GetItems() =>   // InventoryService.cs:202
        System.Linq.Enumerable.ToList(await RepositoryServiceRouter.Instance.GetItemsAsyc("select * from Items where coalesce(is_deleted, 0) = 0"));
    public static async System.Threading.Tasks.Task<System.Collections.Generic.List<Business.Data.sales_quicklink>> GetSalesQuickLinksAsync() =>   // InventoryService.cs:272
        System.Linq.Enumerable.ToList(await RepositoryServiceRouter.Instance.Getsales_quicklinkAsync("select * from sales_quicklink"));
    public static async System.Threading.Tasks.Task<System.Collections.Generic.List<Business.Data.Unit_type>> GetUnitTypesAsync() =>   // InventoryService.cs:174
        System.Linq.Enumerable.ToList(await RepositoryServiceRouter.Instance.GetUnit_typeAsync("select * from Unit_type"));
}
// IsValidationsHelper   sites: SearchCustomer.xaml.cs:164
public static partial class IsValidationsHelper {
    public static bool IsNullorEmpty(string phone) => string.IsNullOrEmpty(phone);   // SearchCustomer.xaml.cs:164
}
// ItemBundleQueries   sites: 
public partial class ItemBundleQueries {
    public void SetDiscountAmt(Business.Data.Item_Bundle_Details bundleItemSelected, decimal arg1) { }   // ItemBundleDlg.xaml.cs:176
    public void SetDiscountPercentage(Business.Data.Item_Bundle_Details bundleItemSelected, decimal arg1) { }   // ItemBundleDlg.xaml.cs:182
    public void SetQty(Business.Data.Item_Bundle_Details newBundle, int arg1) { }   // ItemBundleDlg.xaml.cs:157
}
// ItemCodeReader   sites: InventoryService.LoadersAndMatchers.cs:109
public static partial class ItemCodeReader {
    public static string GetCode(Business.Data.Items i) => default;   // InventoryService.LoadersAndMatchers.cs:109
}
// ItemDiscountType   sites: SalesEntry.LayoutAndRoles.xaml.cs:88, SalesEntry.LayoutAndRoles.xaml.cs:94, SalesEntry.LayoutAndRoles.xaml.cs:98
// the discount column of a sales line whose editing a setting switches (PropertySettings.EnableEditingDiscountFor)
public enum ItemDiscountType { Discount1, DiscountRatio, Discount2 }
// ItemGroupKind   sites: InventoryService.LoadersAndMatchers.cs:142, PurchaseViewModel.Predicates.cs:75, StockbookViewModel.DelegatesAndUomMatchers.cs:430
public static partial class ItemGroupKind {
    public static long GetGroupId(dynamic i) => default;   // InventoryService.LoadersAndMatchers.cs:142, PurchaseViewModel.Predicates.cs:75
    public static long GetItemGroupId(Business.Data.Items item) => default;   // StockbookViewModel.DelegatesAndUomMatchers.cs:430
}
// ItemGroupNameReader   sites: StockbookViewModel.DelegatesAndUomMatchers.cs:447, StockbookViewModel.DelegatesAndUomMatchers.cs:487
public static partial class ItemGroupNameReader {
    // the group's name
    public static string GetName(Business.Data.Item_groups itemGroup) => itemGroup?.GroupName;   // StockbookViewModel.DelegatesAndUomMatchers.cs:447, StockbookViewModel.DelegatesAndUomMatchers.cs:487
}
// ItemGroupReader   sites: InventoryService.LoadersAndMatchers.cs:114
public static partial class ItemGroupReader {
    // the name of the item's group, from the inventory service's group cache (as PurchaseViewModel.CsvImportAndBillRows.cs reads it)
    public static string GetGroupName(Business.Data.Items i) => InventoryPlus.Service.ServiceFactory.Inventory.GetItemsGroupById(i.ItemsGroupId)?.GroupName;   // InventoryService.LoadersAndMatchers.cs:114
}
// ItemGroupTypes   sites: WorkOrderManagement.xaml.cs:173, WorkOrderManagement.xaml.cs:206, WorkOrderManagement.xaml.cs:275
public enum ItemGroupTypes { Batch, Merchandise, NonStock, Service }
// ItemIdReader   sites: PurchaseViewModel.Predicates.cs:52, PurchaseViewModel.Predicates.cs:259, StockbookViewModel.DelegatesAndUomMatchers.cs:427
public static partial class ItemIdReader {
    public static dynamic GetId(Business.Data.Items s) => default;   // PurchaseViewModel.Predicates.cs:52, PurchaseViewModel.Predicates.cs:259
    public static long GetItemId(Business.Data.Items itmObj) => default;   // StockbookViewModel.DelegatesAndUomMatchers.cs:427, StockbookViewModel.DelegatesAndUomMatchers.cs:473, StockbookViewModel.DelegatesAndUomMatchers.cs:610
}
// ItemOfferEnum   sites: SalesEntry.MenuButtons.xaml.cs:290
public enum ItemOfferEnum { BundleProduct }
// ItemsErrorMessages   sites: ItemsBOM.xaml.cs:109
public static partial class ItemsErrorMessages {
    public static string ItemNameNotBlank => ResourceText.Get("ItemsErrorMessages.ItemNameNotBlank");   // ItemsBOM.xaml.cs:109
}
// ItemServices   sites: StockbookViewModel.MonthlyStockAndInvoices.cs:194
public static partial class ItemServices {
    public static string GetStockKeepingUnitName(long arg0) => default;   // StockbookViewModel.MonthlyStockAndInvoices.cs:194
}
// ItemSupplierReader   sites: InventoryService.LoadersAndMatchers.cs:124
public static partial class ItemSupplierReader {
    public static string GetSupplier(Business.Data.Items i) => default;   // InventoryService.LoadersAndMatchers.cs:124
}
// ItemsView   sites: ItemsBOM.xaml.cs:152
public partial class ItemsView {
}
// ItemType   sites: RepositoryService.EstimationsHeadsOrders.cs:50, Purchase.NewAndDelete.xaml.cs:98, Purchase.NewAndDelete.xaml.cs:184
public enum ItemType { PRODUCT, Service, Services }
// ItemUomCloneProvider   sites: BatchStock.xaml.cs:94
public static partial class ItemUomCloneProvider {
    public static System.Collections.IEnumerable GetItemUoms(Business.Data.Items arg0) => default;   // BatchStock.xaml.cs:94
}
// ItemValueReader   sites: StockbookViewModel.DelegatesAndUomMatchers.cs:347
public static partial class ItemValueReader {
    public static long? GetValue(Business.Data.Items arg0) => default;   // StockbookViewModel.DelegatesAndUomMatchers.cs:347
}
// JsonModel   sites: RenewalSubscription.xaml.cs:63
public partial class JsonModel {
    public string expired_date { get; set; }   // RenewalSubscription.xaml.cs:67, RenewalSubscription.xaml.cs:73
}
// KeyHandlingToggler   sites: MainWindow.InitialLoading.cs:80
public static partial class KeyHandlingToggler {
    public static void Toggle(InventoryPlus.MainWindow arg0, bool arg1) { }   // MainWindow.InitialLoading.cs:80
}
// LabelConstant   sites: MaterialInRegister.xaml.cs:72, MaterialInRegister.xaml.cs:72
public static partial class LabelConstant {
    public static string LBL_FILLED => ResourceText.Get("LabelConstant.LBL_FILLED");   // MaterialInRegister.xaml.cs:72, MaterialInRegister.xaml.cs:72
}
// LabelProductRepositoryFactory   sites: ReportMoreDlg.xaml.cs:276
public static partial class LabelProductRepositoryFactory {
    public static GetRepositoryGroup GetRepository() => new GetRepositoryGroup();   // ReportMoreDlg.xaml.cs:276
    public partial class GetRepositoryGroup {
        // the label paper kinds by id (ReportMoreDlg.xaml.cs:276 lists their Values)
        public System.Collections.Generic.Dictionary<long, Business.Data.PaperKindData> PaperKinds { get; set; } = new System.Collections.Generic.Dictionary<long, Business.Data.PaperKindData>();
    }
}
// LabelResources   sites: Utility.UpdateCheck.cs:32, Utility.UpdateCheck.cs:74, Utility.UpdateCheck.cs:78
public static partial class LabelResources {
    public static string AutoUpdateNotificationMessage => ResourceText.Get("LabelResources.AutoUpdateNotificationMessage");   // Utility.UpdateCheck.cs:112
    public static string ErrorInArchival => ResourceText.Get("LabelResources.ErrorInArchival");   // Utility.UpdateCheck.cs:32
    public static string ErrorInHttp => ResourceText.Get("LabelResources.ErrorInHttp");   // Utility.UpdateCheck.cs:74
    public static string ErrorInHttpSendingReceiving => ResourceText.Get("LabelResources.ErrorInHttpSendingReceiving");   // Utility.UpdateCheck.cs:78
}
// Labels   sites: SalesEntry.Save.xaml.cs:66, SalesEntry.Save.xaml.cs:66, SalesEntry.Save.xaml.cs:73
public static partial class Labels {
    public static string getLabel(int labelId) => ResourceText.Format("Labels.getLabel", labelId);   // SalesEntry.Save.xaml.cs:66, SalesEntry.Save.xaml.cs:66, SalesEntry.Save.xaml.cs:73
}
// Landlord   sites: LocationsViewModel.cs:139
public static partial class Landlord {
    public static GetLandlordGroup GetLandlord(dynamic selectedCompany) => new GetLandlordGroup();   // LocationsViewModel.cs:139
    public partial class GetLandlordGroup {
        public string Brokerage_Label { get; set; }
    }
}
// LanguageConstant   sites: MaterialInRegister.xaml.cs:72, MaterialInRegister.xaml.cs:343, MaterialInRegister.xaml.cs:343
public static partial class LanguageConstant {
    public static string LANG_ACCESS_DO_NOT_HAVE_RIGHTS => ResourceText.Get("LanguageConstant.LANG_ACCESS_DO_NOT_HAVE_RIGHTS");   // MaterialInRegister.xaml.cs:343, MaterialInRegister.xaml.cs:364, MaterialInRegister.xaml.cs:395
    public static string LANG_CONFIRM_DELETE => ResourceText.Get("LanguageConstant.LANG_CONFIRM_DELETE");   // MaterialInRegister.xaml.cs:399
    public static string LANG_CONFIRM_UPDATE => ResourceText.Get("LanguageConstant.LANG_CONFIRM_UPDATE");   // MaterialInRegister.xaml.cs:346
    public static string LANG_ENTRY_FILLED => ResourceText.Get("LanguageConstant.LANG_ENTRY_FILLED");   // MaterialInRegister.xaml.cs:72
    public static string LANG_ERR_TITLE => ResourceText.Get("LanguageConstant.LANG_ERR_TITLE");   // MaterialInRegister.xaml.cs:343, MaterialInRegister.xaml.cs:364, MaterialInRegister.xaml.cs:395
    public static string LANG_MESSAGE_TITLE => ResourceText.Get("LanguageConstant.LANG_MESSAGE_TITLE");   // MaterialInRegister.xaml.cs:356, MaterialInRegister.xaml.cs:379, MaterialInRegister.xaml.cs:409
    public static string LANG_SAVE_SUCCESS => ResourceText.Get("LanguageConstant.LANG_SAVE_SUCCESS");   // MaterialInRegister.xaml.cs:379
    public static string LANG_UPDATE_SUCCESS => ResourceText.Get("LanguageConstant.LANG_UPDATE_SUCCESS");   // MaterialInRegister.xaml.cs:356
}
// LanguageLocalization   sites: MainWindow.MenuValidation.xaml.cs:147, MainWindow.MenuValidation.xaml.cs:300
public static partial class LanguageLocalization {
    public static string Translate(string text) => ResourceText.Format("LanguageLocalization.Translate", text);   // MainWindow.MenuValidation.xaml.cs:147, MainWindow.MenuValidation.xaml.cs:300
}
// Languages   sites: Purchase.Delete.xaml.cs:51, Purchase.Delete.xaml.cs:54, Purchase.Delete.xaml.cs:57
public static partial class Languages {
    public static string auth => ResourceText.Get("Languages.auth");   // Purchase.Delete.xaml.cs:80, Purchase.Delete.xaml.cs:85
    public static string Dulieuchualuu => ResourceText.Get("Languages.Dulieuchualuu");   // SalesEntry.Refresh.xaml.cs:93
    public static string Huybo => ResourceText.Get("Languages.Huybo");   // SalesEntry.Refresh.xaml.cs:119
    public static string Message => ResourceText.Get("Languages.Message");   // SalesEntry.SearchKeys.xaml.cs:173, SalesEntry.SearchKeys.xaml.cs:189, SalesEntry.SearchKeys.xaml.cs:263
    public static string NoItemFound => ResourceText.Get("Languages.NoItemFound");   // SalesEntry.SearchKeys.xaml.cs:173, SalesEntry.SearchKeys.xaml.cs:189, SalesEntry.SearchKeys.xaml.cs:263
    public static string statement15 => ResourceText.Get("Languages.statement15");   // Purchase.Delete.xaml.cs:80, Purchase.Delete.xaml.cs:85
    public static string stidb => ResourceText.Get("Languages.stidb");   // Purchase.Delete.xaml.cs:90
    public static string stidr => ResourceText.Get("Languages.stidr");   // Purchase.Delete.xaml.cs:51, Purchase.Delete.xaml.cs:54, Purchase.Delete.xaml.cs:57
    public static TextGroup Text { get; set; } = new TextGroup();   // PurchaseOptions.xaml.cs:56, PurchaseOptions.xaml.cs:56, PurchaseOptions.xaml.cs:59
    public partial class TextGroup {
        public string Msg_SavedSuccessfully => ResourceText.Get("TextGroup.Msg_SavedSuccessfully");
        public string Msg_SavePrintOption => ResourceText.Get("TextGroup.Msg_SavePrintOption");
        public string NLog_Caption => ResourceText.Get("TextGroup.NLog_Caption");
    }
    public static string Thongbao => ResourceText.Get("Languages.Thongbao");   // SalesEntry.Refresh.xaml.cs:94
}
// LaserPrintSettings   sites: MaterialMovementViewModel.cs:403, MaterialMovementViewModel.cs:443, MaterialMovementViewModel.cs:612
public partial class LaserPrintSettings {
    public static LaserPrintSettings Instance { get; set; } = new LaserPrintSettings();
    public dynamic DefaultPrinterNameForAll { get; set; }   // MaterialMovementViewModel.cs:739, MaterialMovementViewModel.cs:785
    public string DisplayNameMaterialIn { get; set; }   // MaterialMovementViewModel.cs:403, MaterialMovementViewModel.cs:443
    public string DisplayNameMaterialOut { get; set; }   // MaterialMovementViewModel.cs:612, MaterialMovementViewModel.cs:674
}
// LCL   sites: StockbookViewModel.LedgerHelpers.cs:72, StockbookViewModel.LedgerHelpers.cs:76, StockbookViewModel.LedgerHelpers.cs:80
public static partial class LCL {
    public static string AdjustedSale => ResourceText.Get("LCL.AdjustedSale");   // StockbookViewModel.LedgerHelpers.cs:86
    public static string AdjustedSaleReturn => ResourceText.Get("LCL.AdjustedSaleReturn");   // StockbookViewModel.LedgerHelpers.cs:94
    public static string Customer => ResourceText.Get("LCL.Customer");   // StockbookViewModel.LedgerHelpers.cs:261
    public static string Opening => ResourceText.Get("LCL.Opening");   // StockbookViewModel.LedgerHelpers.cs:80
    public static string Sale => ResourceText.Get("LCL.Sale");   // StockbookViewModel.LedgerHelpers.cs:72
    public static string SaleReturn => ResourceText.Get("LCL.SaleReturn");   // StockbookViewModel.LedgerHelpers.cs:76
    public static string Supplier => ResourceText.Get("LCL.Supplier");   // StockbookViewModel.LedgerHelpers.cs:266
}
// Ledger2   sites: 
public partial class Ledger2 {
    public static void ApplyAuditSuffix(Business.Data.Invoice_BillWise_payment s, string suffix) { }   // GeneralLedgerViewModel.PaymentDelegates.cs:27
}
// LedgerCountReader   sites: StockbookViewModel.DelegatesAndUomMatchers.cs:393
public static partial class LedgerCountReader {
    public static int GetCount(Business.Data.Sales_Ledger s) => default;   // StockbookViewModel.DelegatesAndUomMatchers.cs:393
}
// LicenseType   sites: Home.xaml.cs:153, Home.xaml.cs:154, Home.xaml.cs:155
// the licence kinds RegisterationInfo.LicenseType (text) holds
public static partial class LicenseType {
    public const string None = "None";   // Home.xaml.cs:153
    public const string Subscription = "Subscription";   // Home.xaml.cs:155
    public const string Trial = "Trial";   // Home.xaml.cs:154
}
// Literal   sites: 
public partial class Literal {
    public InstanceGroup Instance { get; set; } = new InstanceGroup();   // RepositoryService.WorkOrdersAndBrokerage.cs:81, RepositoryService.WorkOrdersAndBrokerage.cs:90, RepositoryService.WorkOrdersAndBrokerage.cs:90
    public partial class InstanceGroup {
        public dynamic Closed { get; set; }
        public string Confirmed { get; set; }
        public string Counter { get; set; }
        public string Credit { get; set; }
        public string PromotionFollowup { get; set; }
        public dynamic Sales { get; set; }
        public string WorkOrder { get; set; }
    }
}
// LMat   sites: SalesEntry.xaml.cs:69, SalesEntry.xaml.cs:71, SalesEntry.xaml.cs:135
public static partial class LMat {
    public static string BundleOffer => ResourceText.Get("LMat.BundleOffer");   // SalesEntry.xaml.cs:71
    public static string Exception => ResourceText.Get("LMat.Exception");   // SalesEntry.xaml.cs:135
    public static string Item => ResourceText.Get("LMat.Item");   // SalesEntry.xaml.cs:69
}
// LMes   sites: SalesEntry.xaml.cs:135
public static partial class LMes {
    // shows the error message, with its detail (the inner exception's message) under it where there is one
    public static void LError(string message, string detail) =>   // SalesEntry.xaml.cs:135
        System.Windows.MessageBox.Show(string.IsNullOrEmpty(detail) ? message : message + System.Environment.NewLine + detail, "", System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Error);
}
// LoadingWindow   sites: 
public partial class LoadingWindow {
    public void CloseForm() { }   // MainViewModel.Properties.cs:320
}
// LocalDataCollection   sites: 
public partial class LocalDataCollection {
    public InstanceGroup Instance { get; set; } = new InstanceGroup();   // PurchaseViewModel.LineItemAndSave.cs:328, PurchaseViewModel.LineItemAndSave.cs:328, PurchaseViewModel.LineItemAndSave.cs:448
    public partial class InstanceGroup {
        public System.Collections.Generic.List<dynamic> items { get; set; }
        public System.Collections.Generic.List<dynamic> ItemsGroups { get; set; }
    }
}
// LocalHelper   sites: MaterialInRegister.xaml.cs:40, MaterialInRegister.xaml.cs:44, MaterialInRegister.xaml.cs:70
public static partial class LocalHelper {
    public static string BatchStockTitle => ResourceText.Get("LocalHelper.BatchStockTitle");   // MaterialInRegister.xaml.cs:205
    public static string SaleFrmTxt25629 => ResourceText.Get("LocalHelper.SaleFrmTxt25629");   // MaterialInRegister.xaml.cs:146
    public static string SaleFrmTxt25637 => ResourceText.Get("LocalHelper.SaleFrmTxt25637");   // MaterialInRegister.xaml.cs:40
    public static string SaleFrmTxt25641 => ResourceText.Get("LocalHelper.SaleFrmTxt25641");   // MaterialInRegister.xaml.cs:44
    public static string SaleFrmTxt25649 => ResourceText.Get("LocalHelper.SaleFrmTxt25649");   // MaterialInRegister.xaml.cs:369
    public static string SaleFrmTxt25650 => ResourceText.Get("LocalHelper.SaleFrmTxt25650");   // MaterialInRegister.xaml.cs:70
    public static string SaleFrmTxt25656 => ResourceText.Get("LocalHelper.SaleFrmTxt25656");   // MaterialInRegister.xaml.cs:409
    public static string SaleFrmTxt25664 => ResourceText.Get("LocalHelper.SaleFrmTxt25664");   // MaterialInRegister.xaml.cs:251, MaterialInRegister.xaml.cs:272
    public static string SaleFrmTxt25679 => ResourceText.Get("LocalHelper.SaleFrmTxt25679");   // MaterialInRegister.xaml.cs:250, MaterialInRegister.xaml.cs:271
    public static string SaleFrmTxt25683 => ResourceText.Get("LocalHelper.SaleFrmTxt25683");   // MaterialInRegister.xaml.cs:428
    public static string SaleFrmTxt25686 => ResourceText.Get("LocalHelper.SaleFrmTxt25686");   // MaterialInRegister.xaml.cs:267
    public static string SaleFrmTxt25693 => ResourceText.Get("LocalHelper.SaleFrmTxt25693");   // MaterialInRegister.xaml.cs:399
    public static string SaleFrmTxt25695 => ResourceText.Get("LocalHelper.SaleFrmTxt25695");   // MaterialInRegister.xaml.cs:346
    public static string SaleFrmTxt25700 => ResourceText.Get("LocalHelper.SaleFrmTxt25700");   // MaterialInRegister.xaml.cs:145
    public static string SaleFrmTxt25715 => ResourceText.Get("LocalHelper.SaleFrmTxt25715");   // MaterialInRegister.xaml.cs:149
    public static string SaleFrmTxt25721 => ResourceText.Get("LocalHelper.SaleFrmTxt25721");   // MaterialInRegister.xaml.cs:151, MaterialInRegister.xaml.cs:153, MaterialInRegister.xaml.cs:154
    public static string SaleFrmTxt25770 => ResourceText.Get("LocalHelper.SaleFrmTxt25770");   // MaterialInRegister.xaml.cs:317
    public static string SaleFrmTxt25777 => ResourceText.Get("LocalHelper.SaleFrmTxt25777");   // MaterialInRegister.xaml.cs:318
    public static string SalesFrmTxt10023 => ResourceText.Get("LocalHelper.SalesFrmTxt10023");   // MaterialInRegister.xaml.cs:399
}
// LocalizationContext   sites: Estimation.xaml.cs:313, Estimation.xaml.cs:853
public static partial class LocalizationContext {
    public static object zts() => default;   // Estimation.xaml.cs:313, Estimation.xaml.cs:853
}
// LocalizationMGR   sites: GeneralLedgerViewModel.cs:356, GeneralLedgerViewModel.cs:357, GeneralLedgerViewModel.cs:365
public static partial class LocalizationMGR {
    public static dynamic GetString(string arg0) => default;   // GeneralLedgerViewModel.cs:356, GeneralLedgerViewModel.cs:357, GeneralLedgerViewModel.cs:365
}
// Localize   sites: CouponMasterDlg.xaml.cs:81, CouponMasterDlg.xaml.cs:116, CouponMasterDlg.xaml.cs:222
public static partial class Localize {
    public static CommonLocalizationGroup CommonLocalization { get; set; } = new CommonLocalizationGroup();   // CouponMasterDlg.xaml.cs:81, CouponMasterDlg.xaml.cs:116, CouponMasterDlg.xaml.cs:227
    public partial class CommonLocalizationGroup {
        public string StrRecordDeleted => ResourceText.Get("CommonLocalizationGroup.StrRecordDeleted");
        public string StrSaveRecord => ResourceText.Get("CommonLocalizationGroup.StrSaveRecord");
        public string StrSettingsaved => ResourceText.Get("CommonLocalizationGroup.StrSettingsaved");
        public string StrSettingsupdated => ResourceText.Get("CommonLocalizationGroup.StrSettingsupdated");
    }
    public static CouponLocalizationGroup CouponLocalization { get; set; } = new CouponLocalizationGroup();   // CouponMasterDlg.xaml.cs:355, CouponMasterDlg.xaml.cs:368
    public partial class CouponLocalizationGroup {
        public string coupon_english_department => ResourceText.Get("CouponLocalizationGroup.coupon_english_department");
        public string coupon_english_item => ResourceText.Get("CouponLocalizationGroup.coupon_english_item");
    }
    public static MessageCommonLocalizationGroup MessageCommonLocalization { get; set; } = new MessageCommonLocalizationGroup();   // CouponMasterDlg.xaml.cs:222, CouponMasterDlg.xaml.cs:236, CouponMasterDlg.xaml.cs:240
    public partial class MessageCommonLocalizationGroup {
        public string MsgAllTransactionsProcessedAfterSavingWillNotAffectThePriceCodeOrDiscount => ResourceText.Get("MessageCommonLocalizationGroup.MsgAllTransactionsProcessedAfterSavingWillNotAffectThePriceCodeOrDiscount");
        public string MsgAllTransactionsProcessedAfterSavingWillNotAffectThePriceCodeOrLoyalty => ResourceText.Get("MessageCommonLocalizationGroup.MsgAllTransactionsProcessedAfterSavingWillNotAffectThePriceCodeOrLoyalty");
        public string MsgDuplicateConflict => ResourceText.Get("MessageCommonLocalizationGroup.MsgDuplicateConflict");
    }
}
// LocalLicenseAccessor   sites: MainWindow.MenuValidation.xaml.cs:264
public partial class LocalLicenseAccessor {
    public static LocalLicenseAccessor Instance { get; set; } = new LocalLicenseAccessor();
    public void Refresh() { }   // MainWindow.MenuValidation.xaml.cs:264
}
// LocalResources.Resource   sites: SalesEntry.ItemSearch.xaml.cs:21
namespace LocalResources {
public static partial class Resource {
    public static string Status_New => ResourceText.Get("Resource.Status_New");   // SalesEntry.ItemSearch.xaml.cs:21
}
}
// LocationFlagReader   sites: StockbookViewModel.DelegatesAndUomMatchers.cs:366
public static partial class LocationFlagReader {
    public static bool GetFlag(Business.Data.Locations l) => default;   // StockbookViewModel.DelegatesAndUomMatchers.cs:366
}
// LocationIdGetter   sites: PurchaseViewModel.Predicates.cs:163, StockbookViewModel.DelegatesAndUomMatchers.cs:308, StockbookViewModel.DelegatesAndUomMatchers.cs:309
public static partial class LocationIdGetter {
    public static long GetId(Business.Data.Locations s) => s.LocationId;   // PurchaseViewModel.Predicates.cs:163, StockbookViewModel.DelegatesAndUomMatchers.cs:308, StockbookViewModel.DelegatesAndUomMatchers.cs:309
}
// LocationNameGetter   sites: PurchaseViewModel.Predicates.cs:153, StockbookViewModel.DelegatesAndUomMatchers.cs:365, StockbookViewModel.DelegatesAndUomMatchers.cs:376
public static partial class LocationNameGetter {
    // the location's name (the name the locations screen edits)
    public static string GetName(Business.Data.Locations s) => s?.Name;   // PurchaseViewModel.Predicates.cs:153, StockbookViewModel.DelegatesAndUomMatchers.cs:365, StockbookViewModel.DelegatesAndUomMatchers.cs:376
}
// LocationRules   sites: InvoiceDetailsReport.xaml.cs:110, InvoiceDetailsReport.xaml.cs:465
public static partial class LocationRules {
    internal static bool IsLocationEnabled(CompanySettings arg0) => default;   // InvoiceDetailsReport.xaml.cs:110, InvoiceDetailsReport.xaml.cs:465
}
// LocResources   sites: StockbookReport.xaml.cs:128, StockbookReport.xaml.cs:128, StockbookReport.xaml.cs:469
public partial class LocResources {
    public static LocResources Instance { get; set; } = new LocResources();
    public string ApplicationName { get; set; }   // EditNoteDlg.xaml.cs:102, EditNoteDlg.xaml.cs:149, PurchaseTransaction.xaml.cs:112
    public static string AppTitle { get; set; }   // StockbookReport.xaml.cs:128, StockbookReport.xaml.cs:469
    public static string AutoCorrectStockAlert { get; set; }   // StockbookReport.xaml.cs:469
    public string Note { get; set; }   // EditNoteDlg.xaml.cs:39
    public string PurchaseTransaction { get; set; }   // PurchaseTransaction.xaml.cs:47
    public static string ResetLayoutAlert { get; set; }   // StockbookReport.xaml.cs:128
}
// Log   sites: SalesQuickLink.xaml.cs:214
public static partial class Log {
    public static void Info() { }   // SalesQuickLink.xaml.cs:214
}
// LogAuditTrialTable   sites: LocationsViewModel.cs:251, LocationsViewModel.cs:252, LocationsViewModel.cs:253
public static partial class LogAuditTrialTable {
    public static dynamic Action { get; set; }   // LocationsViewModel.cs:255, LocationsViewModel.cs:307
    public static dynamic CompanyKey { get; set; }   // LocationsViewModel.cs:253, LocationsViewModel.cs:305
    public static dynamic Difference { get; set; }   // LocationsViewModel.cs:258, LocationsViewModel.cs:310
    public static dynamic LogAuditTrialKey { get; set; }   // LocationsViewModel.cs:251, LocationsViewModel.cs:303
    public static dynamic LogName { get; set; }   // LocationsViewModel.cs:252, LocationsViewModel.cs:304
    public static dynamic ModifyBy { get; set; }   // LocationsViewModel.cs:257, LocationsViewModel.cs:309
    public static dynamic ModifyDate { get; set; }   // LocationsViewModel.cs:256, LocationsViewModel.cs:308
    public static dynamic TableName { get; set; }   // LocationsViewModel.cs:254, LocationsViewModel.cs:306
}
// LoggerFactory   sites: BusinessDataService.cs:56
public static partial class LoggerFactory {
    // the logger named after the class that asks for it
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    public static NLog.Logger GetCurrentLogger() => NLog.LogManager.GetLogger(new System.Diagnostics.StackFrame(1, false).GetMethod()?.DeclaringType?.FullName ?? "InventoryPlus");   // BusinessDataService.cs:56
}
// Logging   sites: 
public partial class Logging {
    public void LogException(System.Exception ex) { }   // SalesEntry.xaml.cs:134
}
// LogHandler   sites: MainViewModel.DashboardData.cs:291
public static partial class LogHandler {
    public static void LogError(NLog.Logger logger, System.Exception ex, string arg2) { }   // MainViewModel.DashboardData.cs:291
}
// LogHelper   sites: VoucherTransaction.xaml.cs:134
public partial class LogHelper {
    public static LogHelper Instance { get; set; } = new LogHelper();
    public void Error(string message) { }   // VoucherTransaction.xaml.cs:134
}
// Login   sites: ReportsViewModel.cs:81, ReportsViewModel.cs:164
public static partial class Login {
    // the signed-in user's id
    public static long Id => InventoryPlus.Library.Utility.Instance.CurrentIdentity?.UserID ?? 0;   // ReportsViewModel.cs:81, ReportsViewModel.cs:164
}
// Logs   sites: PurchaseViewModel.OrderImportAndUnits.cs:30, PurchaseViewModel.OrderImportAndUnits.cs:103
public static partial class Logs {
    public static dynamic EnterFunction() => default;   // PurchaseViewModel.OrderImportAndUnits.cs:30
    public static dynamic ExitFunction() => default;   // PurchaseViewModel.OrderImportAndUnits.cs:103
}
// Lookups   sites: BOMItemsViewModel.cs:114
public partial class Lookups {
    public static Lookups Instance { get; set; } = new Lookups();
    public System.Collections.Generic.List<Business.Data.Unit_type> Unit_types { get; set; }   // BOMItemsViewModel.cs:114
}
// Main   sites: 
public partial class Main {
    public GeneralOperationsGroup GeneralOperations { get; set; } = new GeneralOperationsGroup();   // NetworkShare.cs:180
    public partial class GeneralOperationsGroup {
        public string parseUNC(string p0) => default;
    }
}
// Manage   sites: InventoryService.LoadAndSearch.cs:134
public static partial class Manage {
    // the item's name (the filtered item list is ordered by it)
    public static string GetName(Business.Data.Items s) => s?.ItemName;   // InventoryService.LoadAndSearch.cs:134
}
// MasterDataServiceExtension   sites: MasterDataService.cs:128
public static partial class MasterDataServiceExtension {
    // the bank accounts (account heads) of the open company; none while the account heads cannot be read (their query
    // is a resource text that is not in the repository), so the rest of the master data still loads
    public static async System.Threading.Tasks.Task<System.Collections.Generic.List<Business.Data.Heads>> GetBanksAsync() {   // MasterDataService.cs:128
        try { return System.Linq.Enumerable.ToList(await InventoryPlus.Service.ServiceFactory.Accounting.GetBankAccountsAsync()); }
        catch (System.Exception ex) {
            NLog.LogManager.GetCurrentClassLogger().Warn(ex, "bank accounts not loaded");
            return new System.Collections.Generic.List<Business.Data.Heads>();
        }
    }
}
// MenuKeyToken   sites: MainViewModel.Properties.cs:28, MainViewModel.Properties.cs:140, MainViewModel.Properties.cs:358
// page / menu keys (the screen dictionaries and the page switch key on them; a key is its name)
public static partial class MenuKeyToken {
    public const string BackupMenu = "BackupMenu";   // MainViewModel.Properties.cs:140
    public const string StartPage = "StartPage";   // MainViewModel.Properties.cs:28, MainViewModel.Properties.cs:358, MainViewModel.Properties.cs:358
}
// Message   sites: Home.xaml.cs:84, Home.xaml.cs:90, RenewalSubscription.xaml.cs:70
public partial class Message {
    public Message(dynamic text) { }
    public string Content { get; set; }   // RenewalSubscription.xaml.cs:72
    public static string DATABASE_NAME_INVALID { get; set; }   // Home.xaml.cs:84
    public static string ERROR_BROWSE_DATABASE { get; set; }   // Home.xaml.cs:90
    public string Title { get; set; }   // RenewalSubscription.xaml.cs:74
}
// MessageBoxPresenter   sites: MainWindow.cs:109, MainWindow.cs:123, MainWindow.cs:139
public static partial class MessageBoxPresenter {
    public static System.Windows.MessageBoxResult Show(string messageBoxText, string caption, System.Windows.MessageBoxButton button, System.Windows.MessageBoxImage icon) => System.Windows.MessageBox.Show(messageBoxText, caption, button, icon);   // MainWindow.cs:109, MainWindow.cs:123, MainWindow.cs:139
}
// MessageBoxService   sites: WorkOrderTransaction.xaml.cs:83, WorkOrder_Options.xaml.cs:59, WorkOrder_Options.xaml.cs:64
public static partial class MessageBoxService {
    public static System.Windows.MessageBoxResult ShowMessage(string message, object databaseName, System.Windows.MessageBoxButton oK, System.Windows.MessageBoxImage warning = default) => System.Windows.MessageBox.Show(message, System.Convert.ToString(databaseName), oK, warning);   // WorkOrderTransaction.xaml.cs:83, WorkOrder_Options.xaml.cs:59, WorkOrder_Options.xaml.cs:64
}
// MessageBoxTitle   sites: SalesEntry.Save.xaml.cs:66, SalesEntry.Save.xaml.cs:73, SalesEntry.Save.xaml.cs:78
public static partial class MessageBoxTitle {
    public static string ACCESS_RIGHTS => ResourceText.Get("MessageBoxTitle.ACCESS_RIGHTS");   // SalesEntry.Save.xaml.cs:66, SalesEntry.Save.xaml.cs:73
    public static string VALIDATION => ResourceText.Get("MessageBoxTitle.VALIDATION");   // SalesEntry.Save.xaml.cs:78, SalesEntry.Save.xaml.cs:83, SalesEntry.Save.xaml.cs:89
}
// MessageFormat   sites: RenewalSubscription.xaml.cs:70
public static partial class MessageFormat {
    internal static string Text => ResourceText.Get("MessageFormat.Text");   // RenewalSubscription.xaml.cs:70
}
// MessageFormatter2   sites: NumberToWordsConverter.cs:25
public static partial class MessageFormatter2 {
    public static string zla(string arg0, dynamic arg1, string arg2, string arg3) => ResourceText.Format("MessageFormatter2.zla", arg0, arg1, arg2, arg3);   // NumberToWordsConverter.cs:25
}
// MessageResources   sites: LoginWindow.xaml.cs:58, LoginWindow.xaml.cs:76, LoginWindow.xaml.cs:193
public static partial class MessageResources {
    public static string ApplicationTitle => ResourceText.Get("MessageResources.ApplicationTitle");   // LoginWindow.xaml.cs:193
    public static string ConnectionFailed => ResourceText.Get("MessageResources.ConnectionFailed");   // LoginWindow.xaml.cs:334
    public static string Do_you_want_to_Save => ResourceText.Get("MessageResources.Do_you_want_to_Save");   // SyncDataDlg.xaml.cs:69
    public static string LoginDemo => ResourceText.Get("MessageResources.LoginDemo");   // LoginWindow.xaml.cs:76
    public static string Message => ResourceText.Get("MessageResources.Message");   // SyncDataDlg.xaml.cs:69, SyncDataDlg.xaml.cs:103
    public static string MessageCaptionLabel => ResourceText.Get("MessageResources.MessageCaptionLabel");   // LoginWindow.xaml.cs:338
    public static string UserLogin => ResourceText.Get("MessageResources.UserLogin");   // LoginWindow.xaml.cs:58
}
// Messages   sites: MainViewModel.BranchAndRecentCompany.cs:102, SalesViewModel.Coupon.cs:31, SalesViewModel.Coupon.cs:38
public partial class Messages {
    public static dynamic AccessDeniedError { get; set; }   // LocationsDlg.xaml.cs:120, LocationsDlg.xaml.cs:141
    public static string ConfirmDelete { get; set; }   // ItemsBOM.xaml.cs:83
    public static string ConfirmSave { get; set; }   // ItemsBOM.xaml.cs:127, ItemsBOM.xaml.cs:137
    public static string CouponAmountLeft { get; set; }   // SalesViewModel.Coupon.cs:160, SalesViewModel.Coupon.cs:211
    public static string CouponAmountMoreThanTotal { get; set; }   // SalesViewModel.Coupon.cs:233
    public static string CouponItemsNotInInvoice { get; set; }   // SalesViewModel.Coupon.cs:215, SalesViewModel.Coupon.cs:311
    public static string CustomerNotAchivedCouponLimit { get; set; }   // SalesViewModel.Coupon.cs:99
    public string DeleteConfirm { get; set; }   // WorkOrderManagement.xaml.cs:558
    public static dynamic ERRGetBackUpInfo { get; set; }   // MainViewModel.BranchAndRecentCompany.cs:102
    public static string getMessage(int arg0, dynamic arg1, dynamic arg2 = default, dynamic arg3 = default) => default;   // SalesEntry.Save.xaml.cs:66, SalesEntry.Save.xaml.cs:73, SalesEntry.Save.xaml.cs:78
    public static string GetRecordSaved() => default;   // SettingsEmail.xaml.cs:71, SettingsEmail.xaml.cs:76
    public static string InvalideDiscountcoupon { get; set; }   // SalesViewModel.Coupon.cs:31
    public static string ItemAdded { get; set; }   // ItemsBOM.xaml.cs:131
    public static string ItemDeleted { get; set; }   // ItemsBOM.xaml.cs:91
    public static string ItemDeletedSuccessfully { get; set; }   // ItemsBOM.xaml.cs:91
    public static string ItemEdited { get; set; }   // ItemsBOM.xaml.cs:141
    public static string ItemEditedSuccessfully { get; set; }   // ItemsBOM.xaml.cs:141
    public static string ItemSaveSuccessfully { get; set; }   // ItemsBOM.xaml.cs:131
    public static string ItemWithNameAlreadyExist { get; set; }   // ItemsBOM.xaml.cs:123
    public static string LimitExceed => ResourceText.Get("Messages.LimitExceed");   // SalesViewModel.Coupon.cs:83
    public static dynamic Locations_AlreadyExits { get; set; }   // LocationsDlg.xaml.cs:163
    public static string Locations_Delete { get; set; }   // LocationsDlg.xaml.cs:124
    public static dynamic Locations_Deleted { get; set; }   // LocationsDlg.xaml.cs:129
    public static string Locations_Insert { get; set; }   // LocationsDlg.xaml.cs:166
    public static dynamic Locations_Inserted { get; set; }   // LocationsDlg.xaml.cs:171
    public static string Locations_Update { get; set; }   // LocationsDlg.xaml.cs:148
    public static dynamic Locations_Updated { get; set; }   // LocationsDlg.xaml.cs:153
    public static string MinimumPurchaseAmount { get; set; }   // SalesViewModel.Coupon.cs:117, SalesViewModel.Coupon.cs:241
    public string msg221 { get; set; }   // WorkOrderManagement.xaml.cs:216, WorkOrderManagement.xaml.cs:230
    public dynamic msg222 { get; set; }   // WorkOrderManagement.xaml.cs:220
    public string msgCaption1 { get; set; }   // WorkOrderManagement.xaml.cs:526, WorkOrderManagement.xaml.cs:542, WorkOrderManagement.xaml.cs:565
    public string msgCaption2 { get; set; }   // WorkOrderManagement.xaml.cs:253, WorkOrderManagement.xaml.cs:473, WorkOrderManagement.xaml.cs:522
    public string msgCaption3 { get; set; }   // WorkOrderManagement.xaml.cs:519, WorkOrderManagement.xaml.cs:535, WorkOrderManagement.xaml.cs:554
    public string msgRefreshConfirm { get; set; }   // WorkOrderManagement.xaml.cs:473
    public dynamic msgReorderLevel { get; set; }   // WorkOrderManagement.xaml.cs:245
    public string msgSelectBatch { get; set; }   // WorkOrderManagement.xaml.cs:382
    public dynamic msgStockBalance { get; set; }   // WorkOrderManagement.xaml.cs:249
    public static string NoNextItemsDefined { get; set; }   // SalesViewModel.Coupon.cs:222, SalesViewModel.Coupon.cs:317
    public static string NoSuchCouponCode => ResourceText.Get("Messages.NoSuchCouponCode");   // SalesViewModel.Coupon.cs:38, SalesViewModel.Coupon.cs:61, SalesViewModel.Coupon.cs:72
    public static string OnlyNewSaleCoupon { get; set; }   // SalesViewModel.Coupon.cs:49
    public string SaveConfirm { get; set; }   // WorkOrderManagement.xaml.cs:538
    public dynamic StkBalanceValidationWOrder { get; set; }   // WorkOrderManagement.xaml.cs:243
    public string UpdateConfirm { get; set; }   // WorkOrderManagement.xaml.cs:522
    public static string ValidationTitle { get; set; }   // ItemsBOM.xaml.cs:109, ItemsBOM.xaml.cs:123
    public string Warning { get; set; }   // WorkOrderManagement.xaml.cs:222, WorkOrderManagement.xaml.cs:558
    public string WorkOrderDeleted { get; set; }   // WorkOrderManagement.xaml.cs:565
    public string WorkOrderSaved { get; set; }   // WorkOrderManagement.xaml.cs:542
    public string WorkOrderUpdated { get; set; }   // WorkOrderManagement.xaml.cs:526
}
// MessagesHelper   sites: UsersForgetPassword.xaml.cs:69
public static partial class MessagesHelper {
    // tells the user the change is saved
    public static void ShowSaveMessage() => System.Windows.MessageBox.Show(ResourceText.Get("MessagesHelper.SaveMessage"), ResourceText.Get("MessagesHelper.Caption"), System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Information);   // UsersForgetPassword.xaml.cs:69
}
// MessageType   sites: RepositoryService.EstimationsHeadsOrders.cs:171, SalesEntry.Save.xaml.cs:66, SalesEntry.Save.xaml.cs:73
public enum MessageType { Authentication, Heads, Information, Validation }
// MetaData   sites: PersonIncharge.xaml.cs:253, PersonIncharge.xaml.cs:259
public static partial class MetaData {
    public static table_Invoice_BillWise_PaymentGroup table_Invoice_BillWise_Payment { get; set; } = new table_Invoice_BillWise_PaymentGroup();   // PersonIncharge.xaml.cs:253, PersonIncharge.xaml.cs:259
    public partial class table_Invoice_BillWise_PaymentGroup {
        public string Name { get; } = "Invoice_BillWise_payment";   // the table's name
    }
}
// MIS   sites: ItemsGroups.xaml.cs:204, ItemsGroups.xaml.cs:215
public static partial class MIS {
    public static LanguageGroup Language { get; set; } = new LanguageGroup();   // ItemsGroups.xaml.cs:204, ItemsGroups.xaml.cs:215
    public partial class LanguageGroup {
        public dynamic Title { get; set; }
    }
}
// MiscResources   sites: StockJournal.xaml.cs:207, StockJournal.xaml.cs:207, StockJournal.xaml.cs:208
public static partial class MiscResources {
    public static string APP_TITLE => ResourceText.Get("MiscResources.APP_TITLE");   // StockJournal.xaml.cs:234, StockJournal.xaml.cs:540, StockJournal.xaml.cs:586
    public static string CONTINUE => ResourceText.Get("MiscResources.CONTINUE");   // StockJournal.xaml.cs:207, StockJournal.xaml.cs:585
    public static string CURRENT_STOCK => ResourceText.Get("MiscResources.CURRENT_STOCK");   // StockJournal.xaml.cs:233
    public static string ITEM_DELETE_INFO => ResourceText.Get("MiscResources.ITEM_DELETE_INFO");   // StockJournal.xaml.cs:631
    public static string OUT_OF_STOCK => ResourceText.Get("MiscResources.OUT_OF_STOCK");   // StockJournal.xaml.cs:207, StockJournal.xaml.cs:217
    public static string RECORD_DELETED => ResourceText.Get("MiscResources.RECORD_DELETED");   // StockJournal.xaml.cs:637
    public static string RECORD_MODIFIED => ResourceText.Get("MiscResources.RECORD_MODIFIED");   // StockJournal.xaml.cs:592
    public static string RECORD_SAVED => ResourceText.Get("MiscResources.RECORD_SAVED");   // StockJournal.xaml.cs:611
    public static string REORDER_LEVEL => ResourceText.Get("MiscResources.REORDER_LEVEL");   // StockJournal.xaml.cs:232
    public static string REORDER_LEVEL_REACHED => ResourceText.Get("MiscResources.REORDER_LEVEL_REACHED");   // StockJournal.xaml.cs:231
    public static string SELECT_BATCH => ResourceText.Get("MiscResources.SELECT_BATCH");   // StockJournal.xaml.cs:289
    public static string TITLE_CONFIRM => ResourceText.Get("MiscResources.TITLE_CONFIRM");   // StockJournal.xaml.cs:208, StockJournal.xaml.cs:632
    public static string TITLE_INFORMATION => ResourceText.Get("MiscResources.TITLE_INFORMATION");   // StockJournal.xaml.cs:592, StockJournal.xaml.cs:611, StockJournal.xaml.cs:637
}
// ModelBase.Services.Configurations   sites: Utility.cs:232
namespace ModelBase.Services {
public static partial class Configurations {
    public static SettingsGroup Settings { get; set; } = new SettingsGroup();   // Utility.cs:232
    public partial class SettingsGroup {
        public InstanceGroup Instance { get; set; } = new InstanceGroup();
        public partial class InstanceGroup {
            public System.Collections.Generic.List<dynamic> ServiceEndPoints { get; set; }
        }
    }
}
}
// ModelDataFactory   sites: StockVerificationViewModel.cs:84, StockVerificationViewModel.cs:111, StockVerificationViewModel.cs:122
public static partial class ModelDataFactory {
    // a new verification header and its empty lines, as the page's new verification starts from
    public static Business.Data.Stock_register_header GetStock_register_header() => new Business.Data.Stock_register_header();   // StockVerificationViewModel.cs:111, StockVerificationViewModel.cs:122, StockVerificationViewModel.cs:145
    public static System.Collections.ObjectModel.ObservableCollection<Business.Data.Stock_Register_Ledger> GetStock_Register_LedgerEntry() => new System.Collections.ObjectModel.ObservableCollection<Business.Data.Stock_Register_Ledger>();   // StockVerificationViewModel.cs:130
    public static System.Collections.Generic.List<Business.Data.Unit_type> GetUnitType(GlobalProperty arg0) => default;   // StockVerificationViewModel.cs:84
}
// ModelShell   sites: SalesEntry.MenuButtons.xaml.cs:129
public static partial class ModelShell {
    public static void CloseDialog(InventoryPlus.Views.Accounts.ManageCashCustomerDlg d1) { }   // SalesEntry.MenuButtons.xaml.cs:129
}
// ModernDialog   sites: Purchase.Delete.xaml.cs:50, Purchase.Delete.xaml.cs:53, Purchase.Delete.xaml.cs:56
public static partial class ModernDialog {
    public static System.Windows.MessageBoxResult ShowMessage(object statement15, object stidr, System.Windows.MessageBoxButton oK, System.Windows.MessageBoxImage warning) => System.Windows.MessageBox.Show(System.Convert.ToString(statement15), System.Convert.ToString(stidr), oK, warning);   // Purchase.Delete.xaml.cs:50, Purchase.Delete.xaml.cs:53, Purchase.Delete.xaml.cs:56
}
// ModuleModel   sites: SettingsEmail.xaml.cs:71, SettingsEmail.xaml.cs:76, SettingsEmail.xaml.cs:93
public static partial class ModuleModel {
    public static string ApplicationTitle { get; set; }   // SettingsEmail.xaml.cs:71, SettingsEmail.xaml.cs:76, SettingsEmail.xaml.cs:93
}
// ModuleNames   sites: SettingsViewModel.cs:497, SettingsViewModel.cs:512, SettingsViewModel.cs:521
public static partial class ModuleNames {
    public static string BACKUPSETTINGS { get; set; }   // SettingsViewModel.cs:536
    public static string COMPANY { get; set; }   // SettingsViewModel.cs:497
    public static string SETTINGS { get; set; }   // SettingsViewModel.cs:512, SettingsViewModel.cs:521
}
// ModuleTypes   sites: StockbookViewModel.cs:222, StockbookViewModel.cs:228, StockbookViewModel.cs:233
public static partial class ModuleTypes {
    public static string StockReport { get; set; }   // StockbookViewModel.cs:222, StockbookViewModel.cs:228
    public static string StockReportDetails { get; set; }   // StockbookViewModel.cs:233, StockbookViewModel.cs:237
}
// MsgBoxHelper   sites: VoucherTransaction.xaml.cs:92, VoucherTransaction.xaml.cs:117, VoucherTransaction.xaml.cs:139
public static partial class MsgBoxHelper {
    public static System.Windows.MessageBoxResult MsgBoxAsk(string arg0) => default;   // VoucherTransaction.xaml.cs:117
    public static void MsgBoxInfo(string arg0) { }   // VoucherTransaction.xaml.cs:139
    public static void MsgBoxWarn(string arg0) { }   // VoucherTransaction.xaml.cs:92
}
// Mtx   sites: StockbookViewModel.StockSummary.cs:85
public static partial class Mtx {
    // the last day of the open company's financial year
    public static System.DateTime getLastFyDate() => Global.CurrentCompany.FiscalYearStart.AddYears(1).AddDays(-1);   // StockbookViewModel.StockSummary.cs:85
}
// Mvx   sites: ReportBuilder.xaml.cs:123
public static partial class Mvx {
    public static dynamic ResolvePath() => default;   // ReportBuilder.xaml.cs:123
}
// NetWorkCredentials   sites: NetworkShare.cs:15, NetworkShare.cs:104, NetworkShare.cs:146
public partial class NetWorkCredentials {
    public dynamic Domain { get; set; }   // NetworkShare.cs:151, NetworkShare.cs:186, NetworkShare.cs:188
    public string getUNC() => default;   // NetworkShare.cs:195, NetworkShare.cs:197
    public string Password { get; set; }   // NetworkShare.cs:150, NetworkShare.cs:191, NetworkShare.cs:197
    public string Server { get; set; }   // NetworkShare.cs:148
    public string UserName { get; set; }   // NetworkShare.cs:149, NetworkShare.cs:184, CompanyOpenFromServer.xaml.cs:44
}
// Nlogger   sites: PurchaseOptions.xaml.cs:59, PurchaseOptions.xaml.cs:79
public static partial class Nlogger {
    public static string Caption { get; set; }   // PurchaseOptions.xaml.cs:59, PurchaseOptions.xaml.cs:79
}
// NLogger   sites: MainViewModel.DashboardReaders.cs:125
public static partial class NLogger {
    public static void Error(NLog.Logger logger, System.Exception ex, string arg2) { }   // MainViewModel.DashboardReaders.cs:125
}
// NLogLogger   sites: VoucherViewModel.cs:301
public static partial class NLogLogger {
    public static void LogEvents(NLog.Logger logger, string arg1) { }   // VoucherViewModel.cs:301
}
// NotificationHelper   sites: ProcessReportDelivery.cs:154
public partial class NotificationHelper {
    public static NotificationHelper Instance { get; set; } = new NotificationHelper();
    public void CreateNotification(string arg0, string arg1, dynamic dEFAULT, int arg3) { }   // ProcessReportDelivery.cs:154
}
// NullableDateUnwrapper   sites: MainViewModel.DashboardData.cs:266, MainViewModel.DashboardData.cs:275
public static partial class NullableDateUnwrapper {
    public static System.DateTime Unwrap(ref System.DateTime? period) => default;   // MainViewModel.DashboardData.cs:266, MainViewModel.DashboardData.cs:275
}
// ObjectPlugins   sites: MainViewModel.Properties.cs:382, MainViewModel.Properties.cs:382
public static partial class ObjectPlugins {
    public static string PluginMenuName { get; set; }   // MainViewModel.Properties.cs:382, MainViewModel.Properties.cs:382
}
// ObjectType   sites: BrokerageDlg.xaml.cs:221, BrokerageDlg.xaml.cs:262, BrokerageDlg.xaml.cs:268
public static partial class ObjectType {
    public static long SundryCreditors { get; set; }   // BrokerageDlg.xaml.cs:221, BrokerageDlg.xaml.cs:262, BrokerageDlg.xaml.cs:268
}
// OffsetLabel   sites: WhatsAppUtility.cs:210, WhatsAppUtility.cs:247, WhatsAppUtility.cs:287
public static partial class OffsetLabel {
    internal static dynamic aamk(SessionState arg0) => default;   // WhatsAppUtility.cs:210, WhatsAppUtility.cs:247, WhatsAppUtility.cs:287
}
// Operations   sites: Purchase.SaveLoadImport.xaml.cs:39
public static partial class Operations {
    public static OperationSaveGroup OperationSave { get; set; } = new OperationSaveGroup();   // Purchase.SaveLoadImport.xaml.cs:39
    public partial class OperationSaveGroup {
        public int AddNew => 1;   // the save PurchaseViewModel.Save checks as 1
    }
}
// OtherGlobal   sites: MaterialMovementViewModel.cs:156, MaterialMovementViewModel.cs:262, MaterialMovementViewModel.cs:286
public static partial class OtherGlobal {
    public static MaterialMovementModuleGroup MaterialMovementModule { get; set; } = new MaterialMovementModuleGroup();   // MaterialMovementViewModel.cs:156, MaterialMovementViewModel.cs:262, MaterialMovementViewModel.cs:286
    public partial class MaterialMovementModuleGroup {
        public GeneralSettingsGroup GeneralSettings { get; set; } = new GeneralSettingsGroup();
        public partial class GeneralSettingsGroup {
            public dynamic CustomerDisplayName { get; set; }
            public string LedgerTrackingColumn { get; set; }
            public bool PrintMaterialMovementNoteInLaserPrinter { get; set; }
            public bool PrintPreviewAfterSaveMaterialTransferIn { get; set; }
            public bool PrintPreviewAfterSaveMaterialTransferOut { get; set; }
        }
    }
}
// Output   sites: ItemBundleDlg.xaml.cs:93, ItemBundleDlg.xaml.cs:104, ItemBundleDlg.xaml.cs:116
public static partial class Output {
    public static StatusMessageGroup StatusMessage { get; set; } = new StatusMessageGroup();   // ItemBundleDlg.xaml.cs:93, ItemBundleDlg.xaml.cs:104, ItemBundleDlg.xaml.cs:116
    public partial class StatusMessageGroup {
        public void Display(dynamic p0, System.Windows.MessageBoxImage p1) { }
    }
}
// Packages   sites: DiscountViewModel.cs:337
public static partial class Packages {
    public static dynamic InventoryMisc { get; set; }   // DiscountViewModel.cs:337
}
// PageTypes   sites: PhysicalStock.xaml.cs:29
public static partial class PageTypes {
    public static dynamic PhysicalStock { get; set; }   // PhysicalStock.xaml.cs:29
}
// Param_Values   sites: SalesEntry.InputEvents.xaml.cs:155, SalesEntry.InputEvents.xaml.cs:157, SalesEntry.InputEvents.xaml.cs:167
public static partial class Param_Values {
    public static string AltCurrencySymbol { get; set; }   // SalesEntry.InputEvents.xaml.cs:167
    public static string CurrencySymbol { get; set; }   // SalesEntry.InputEvents.xaml.cs:155
    public static bool DualCurrency { get; set; }   // SalesEntry.InputEvents.xaml.cs:157, SalesEntry.InputEvents.xaml.cs:195
}
// Parameters   sites: RdlcReportHelper.cs:17
public static partial class Parameters {
    public static ResourceManagerGroup ResourceManager { get; set; } = new ResourceManagerGroup();   // RdlcReportHelper.cs:17
    public partial class ResourceManagerGroup {
        public dynamic GetString(string p0) => default;
    }
}
// PaymentMethod   sites: 
public partial class PaymentMethod {
    public dynamic Cash { get; set; }   // SalesViewModel.PaymentButtonsAndEstimate.cs:199
}
// PaymentType   sites: SalesEntry.Save.xaml.cs:76
public static partial class PaymentType {
    public static dynamic CASH { get; set; }   // SalesEntry.Save.xaml.cs:76
}
// PaymentTypeEnum   sites: SalesEntry.MenuButtons.xaml.cs:123
public static partial class PaymentTypeEnum {
    public static dynamic Credit { get; set; }   // SalesEntry.MenuButtons.xaml.cs:123
}
// PeriodProvider   sites: MainViewModel.DashboardData.cs:263, MainViewModel.DashboardData.cs:274
public static partial class PeriodProvider {
    public static System.DateTime? GetPeriod(Business.Data.RegisterationInfo registration) => default;   // MainViewModel.DashboardData.cs:263, MainViewModel.DashboardData.cs:274
}
// PermissionStatus   sites: UCFinancialYear.xaml.cs:51, UCFinancialYear.xaml.cs:75, UCFinancialYear.xaml.cs:227
public static partial class PermissionStatus {
    public static dynamic FyNew { get; set; }   // UCFinancialYear.xaml.cs:51
    public static dynamic FyUpDate { get; set; }   // UCFinancialYear.xaml.cs:75, UCFinancialYear.xaml.cs:227
}
// PersistCompanyRegistry   sites: MainViewModel.cs:33
public partial class PersistCompanyRegistry {
    public void Save(System.Collections.Generic.List<Business.Data.RecentCompannies> arg0, string arg1) { }   // MainViewModel.cs:33
}
// PharmacyStore   sites: PurchaseViewModel.CsvImportAndBillRows.cs:80
public static partial class PharmacyStore {
    public static PharmacySettingGroup PharmacySetting { get; set; } = new PharmacySettingGroup();   // PurchaseViewModel.CsvImportAndBillRows.cs:80
    public partial class PharmacySettingGroup {
        public bool PharmacyStart { get; set; }
    }
}
// Placeholders   sites: InventoryService.LoadersAndMatchers.cs:43
public static partial class Placeholders {
    public static PlaceHoldersListGroup PlaceHoldersList { get; set; } = new PlaceHoldersListGroup();   // InventoryService.LoadersAndMatchers.cs:43
    public partial class PlaceHoldersListGroup {
        public CurrentCompanyGroup CurrentCompany { get; set; } = new CurrentCompanyGroup();
        public partial class CurrentCompanyGroup {
            public string Text { get; set; }
        }
    }
}
// PlaceHoldersList   sites: InventoryService.LoadersAndMatchers.cs:61, InventoryService.LoadersAndMatchers.cs:79
public static partial class PlaceHoldersList {
    public static CurrentCompanyGroup CurrentCompany { get; set; } = new CurrentCompanyGroup();   // InventoryService.LoadersAndMatchers.cs:61, InventoryService.LoadersAndMatchers.cs:79
    public partial class CurrentCompanyGroup {
        public string Text { get; set; }
    }
}
// Plans   sites: MainViewModel.RegistrationAndBackup.cs:101, MainViewModel.RegistrationAndBackup.cs:101, MainViewModel.RegistrationAndBackup.cs:106
public static partial class Plans {
    public static string BASIC { get; set; }   // MainViewModel.RegistrationAndBackup.cs:101
    public static dynamic FREE_USER { get; set; }   // MainViewModel.RegistrationAndBackup.cs:132, MainViewModel.RegistrationAndBackup.cs:132
    public static dynamic PERPETUAL { get; set; }   // MainViewModel.RegistrationAndBackup.cs:106, MainViewModel.RegistrationAndBackup.cs:106
    public static dynamic PLUS { get; set; }   // MainViewModel.RegistrationAndBackup.cs:106, MainViewModel.RegistrationAndBackup.cs:132, MainViewModel.RegistrationAndBackup.cs:132
    public static string PREMIUM { get; set; }   // MainViewModel.RegistrationAndBackup.cs:101, MainViewModel.RegistrationAndBackup.cs:106, MainViewModel.RegistrationAndBackup.cs:132
    public static dynamic SUBSCRIPTION { get; set; }   // MainViewModel.RegistrationAndBackup.cs:132, MainViewModel.RegistrationAndBackup.cs:132
}
// PlatformUtils   sites: RepositoryService.BranchesAndReports.cs:34, RepositoryService.BranchesAndReports.cs:100
public static partial class PlatformUtils {
    public static bool IsNullOrEmpty(string deleteQuery) => string.IsNullOrEmpty(deleteQuery);   // RepositoryService.BranchesAndReports.cs:34, RepositoryService.BranchesAndReports.cs:100
}
// PlugInBase   sites: PurchaseViewModel.OrderImportAndUnits.cs:35, PurchaseViewModel.OrderImportAndUnits.cs:46
public static partial class PlugInBase {
    public static SessionGroup Session { get; set; } = new SessionGroup();   // PurchaseViewModel.OrderImportAndUnits.cs:35, PurchaseViewModel.OrderImportAndUnits.cs:46
    public partial class SessionGroup {
        public string Company_Id { get; set; }
    }
}
// PlugInProperties   sites: PurchaseOptions.xaml.cs:73
public static partial class PlugInProperties {
    public static LanguageGroup Language { get; set; } = new LanguageGroup();   // PurchaseOptions.xaml.cs:73
    public partial class LanguageGroup {
        public string Msg_AreYouReplacePrevioujsinvoiceno { get; set; }
    }
}
// PreferenceManager   sites: StockJournal.xaml.cs:51, StockJournal.xaml.cs:57, StockJournal.xaml.cs:205
public partial class PreferenceManager {
    public static PreferenceManager Instance { get; set; } = new PreferenceManager();
    public bool AllowNegativeStock { get; set; }   // StockJournal.xaml.cs:205, StockJournal.xaml.cs:243
    public bool ManageCost { get; set; }   // StockJournal.xaml.cs:51, StockJournal.xaml.cs:306
    public bool ManageLocation { get; set; }   // StockJournal.xaml.cs:57
    public bool ShowReorderAlert { get; set; }   // StockJournal.xaml.cs:229
}
// PreviewControlExtension   sites: MaterialMovementViewModel.cs:731, MaterialMovementViewModel.cs:777
public static partial class PreviewControlExtension {
    public static void SetReport(DevExpress.Xpf.Printing.DocumentPreviewControl previewControl, DevExpress.XtraReports.UI.XtraReport _materialInNote) { }   // MaterialMovementViewModel.cs:731, MaterialMovementViewModel.cs:777
}
// PricingType   sites: ItemsDetail.xaml.cs:474, ItemsDetail.xaml.cs:481, ItemsDetail.xaml.cs:481
public enum PricingType { LiveCachePrice, ProductWise, QtyOrWeightWise }
// PrintControlExtension   sites: MaterialMovementViewModel.cs:732, MaterialMovementViewModel.cs:778
public static partial class PrintControlExtension {
    public static void SetIsCurrentViewChanging(InventoryPlus.Views.DxPreview previewIn, bool arg1) { }   // MaterialMovementViewModel.cs:732, MaterialMovementViewModel.cs:778
}
// PrintState   sites: VoucherViewModel.Print.cs:25, VoucherViewModel.Print.cs:25
public partial class PrintState {
    public string amount { get; set; }   // VoucherViewModel.Print.cs:36, VoucherViewModel.Print.cs:84, VoucherViewModel.Print.cs:157
    public System.Func<Business.Data.Heads, bool> HasNonZeroVoucherHead { get; set; }   // VoucherViewModel.Print.cs:156
    public Business.Data.Heads head { get; set; }   // VoucherViewModel.Print.cs:35, VoucherViewModel.Print.cs:83, VoucherViewModel.Print.cs:156
    public System.Func<Business.Data.Heads, bool> IsAdjustmentHead { get; set; }   // VoucherViewModel.Print.cs:83
    public System.Func<Business.Data.Heads, bool> IsHeaderHead { get; set; }   // VoucherViewModel.Print.cs:90
    public InventoryPlus.ViewModel.VoucherViewModel Owner { get; set; }   // VoucherViewModel.Print.cs:26
    public dynamic rptVoucher { get; set; }   // VoucherViewModel.Print.cs:29, VoucherViewModel.Print.cs:30, VoucherViewModel.Print.cs:31
    public System.Threading.ThreadStart SendReceipts { get; set; }   // VoucherViewModel.Print.cs:176
    public string type { get; set; }   // VoucherViewModel.Print.cs:27, VoucherViewModel.Print.cs:38, VoucherViewModel.Print.cs:105
}
// ProcessCompanies   sites: MaterialMovementViewModel.cs:175, MaterialMovementViewModel.cs:176
public static partial class ProcessCompanies {
    public static System.Collections.Generic.List<Business.Data.Custom_field_master> getCustomFieldMasterByModule(System.Collections.Generic.IEnumerable<Business.Data.Custom_field_master> arg0, int arg1) => default;   // MaterialMovementViewModel.cs:175, MaterialMovementViewModel.cs:176
}
// ProcessMasterColl   sites: MaterialMovementViewModel.cs:858
public static partial class ProcessMasterColl {
    public static void GetRecordExists() { }   // MaterialMovementViewModel.cs:858
}
// Product   sites: 
public partial class Product {
    public string Packing { get; set; }   // ItemsDetail.xaml.cs:458, ItemsDetail.xaml.cs:493
}
// ProductNameProvider   sites: Estimation.xaml.cs:359
public static partial class ProductNameProvider {
    public static string acoe() => default;   // Estimation.xaml.cs:359
}
// ProjectConstant   sites: Program.cs:75, Program.cs:83
public static partial class ProjectConstant {
    // the first argument of a run without a window (Program.IsHelperUse): back up the recent company, or process the queued
    // online-report requests; an argument is its name
    public const string ASK_BACKUP_FILE = "ASK_BACKUP_FILE";   // Program.cs:75
    public const string IS_FORCE_UPGRADE = "IS_FORCE_UPGRADE";   // Program.cs:83
}
// ProtectedSettings   sites: RepositoryService.CompanySettings.cs:273, RepositoryService.CompanySettings.cs:274
public static partial class ProtectedSettings {
    public static SettingsGroup Settings { get; set; } = new SettingsGroup();   // RepositoryService.CompanySettings.cs:273, RepositoryService.CompanySettings.cs:274
    public partial class SettingsGroup {
        public dynamic HostUser { get; set; }
    }
}
// ProviderDB   sites: RepositoryService.TaxEmailSmsPayment.cs:35, RepositoryService.TaxEmailSmsPayment.cs:140, RepositoryService.TaxEmailSmsPayment.cs:189
public static partial class ProviderDB {
    public static dynamic InventoryPlusDB { get; set; }   // RepositoryService.TaxEmailSmsPayment.cs:35, RepositoryService.TaxEmailSmsPayment.cs:140, RepositoryService.TaxEmailSmsPayment.cs:189
}
// PurchaseOrderViewModel   sites: ViewModelFactory.cs:32, ViewModelFactory.cs:156, ViewModelFactory.cs:159
// (the class is ViewModel/PurchaseOrderViewModel.cs; the next order number is read and advanced only by SavePurchaseOrder's
// hidden SQL, ResourceTable 163563 and 163115, so the number the options save has no place here)
namespace InventoryPlus.ViewModel {
public partial class PurchaseOrderViewModel {
    public void SavePurchaseOrderNo(string arg0) { }   // PurchaseOrderOptions.xaml.cs:59
}
}
// PURCHASEVOUCHER   sites: VoucherTransaction.xaml.cs:121, VoucherTransaction.xaml.cs:123
public partial class PURCHASEVOUCHER {
    public object billNo { get; set; }   // VoucherTransaction.xaml.cs:130
}
// PurchaseVoucherDelete   sites: VoucherTransaction.xaml.cs:129
public partial class PurchaseVoucherDelete {
    public PurchaseVoucherDelete(dynamic it) { }
    public void Delete() { }   // VoucherTransaction.xaml.cs:129
}
// QBCommonUtilities   sites: MainViewModel.StartupChecks.cs:110
public static partial class QBCommonUtilities {
    public static void Export(System.Collections.ObjectModel.ObservableCollection<Business.Data.RecentCompannies> recentCompanniesColl, string arg1, string arg2) { }   // MainViewModel.StartupChecks.cs:110
}
// QueryConstants   sites: GeneralLedgerViewModel.cs:294, GeneralLedgerViewModel.cs:297, GeneralLedgerViewModel.cs:304
// the lists the general-ledger report filters on (all rows of each table)
public static partial class QueryConstants {
    public const string GetAllBrokeragesQuery = "select * from Brokerage";   // GeneralLedgerViewModel.cs:304
    public const string GetAllUsersQuery = "select * from Users";   // GeneralLedgerViewModel.cs:294
    public const string GetTaxInformationsQuery = "select * from Tax_Informations";   // GeneralLedgerViewModel.cs:306
    public const string QueryHeads_groups = "select * from Heads_groups";   // GeneralLedgerViewModel.cs:297
}
// QueryDictionary   sites: MainViewModel.cs:61, MainViewModel.cs:67, MainViewModel.cs:69
public partial class QueryDictionary {
    public static QueryDictionary Instance { get; set; } = new QueryDictionary();
    public DASHBOARDGroup DASHBOARD { get; set; } = new DASHBOARDGroup();   // MainViewModel.cs:61, MainViewModel.cs:67, MainViewModel.cs:69
    // the set-up of a company file just copied from Initial.idb (MainViewModel.UpdateNewCompanyDetails): the company row
    // (company_id 1, the one GetMasterdata reads; fiscal_year from General.FyTableNameComputer), the default branch, and the
    // defaults row with the company's document folder
    public partial class DASHBOARDGroup {
        public string INSERT_INTO_APPMASTER { get; set; } = "INSERT INTO company (company_id, CompanyName, coname, Database, Country, fiscal_year, application_vershion, LastUpdatedDate) VALUES (1, '%ParamComapany%', '%ParamComapany%', '%ParamFileName%', '%paramCountry%', '%FinancialYearNaming%', '%AppVersion%', '%paramModifiedDate%')";
        public string CREATE_DEFAULT_BRANCH_ON_NEW_COMPANY_CREATION { get; set; } = "INSERT INTO Branch_Info (BranchName, Name, is_active) VALUES ('%paramBranchName%', '%paramBranchName%', 1)";
        public string INSERT_INTO_NAV_STATION_MASTER { get; set; } = "INSERT INTO defaults (company_id, image_folder_path) VALUES (1, '%paramNavStationName%')";
        // The steps below change tables of other trades' company files (brokerage by trade, machines, members, dining
        // tables, commission settlements, shipments, Canadian taxes); this schema holds no rows or columns for them, so
        // for a new InventoryPlus company they are statements that do nothing (a comment: Dapper runs it as text).
        private const string NoStep = "-- no table of this step in an InventoryPlus company file";
        public string ALTER_INVALIDATED_MACHINE_INVENTORY { get; set; } = NoStep;
        public string UPDATE__LC_RECEIPT_TERM_NO_SHIPMENT_NO { get; set; } = NoStep;
        public string UPDATE_AV_CLIENT_SOURCE_TABLE_TYPE { get; set; } = NoStep;
        public string UPDATE_BROKERAGE { get; set; } = NoStep;
        public string UPDATE_CANADIAN_DATABASE { get; set; } = NoStep;
        public string UPDATE_CUSTOMER_MEMBERSHIP_ASSIGN_MEMBERSHIP_ID_TO_MEMBERSHIP_PRODUCT_ID { get; set; } = NoStep;
        public string UPDATE_EMPLOYEE_COMMISSION_SETTLEMENT_DETAIL_ADD_EMPLOYEE_SETTELMENT_DETAIL_ID_RECEIVABLE_DETAIL { get; set; } = NoStep;
        public string UPDATE_LOCATION_MASTER_IS_POL_POD { get; set; } = NoStep;
        public string UPDATE_MEMBER_MASTER { get; set; } = NoStep;
        public string UPDATE_SALES_AUDIT_TRAIL_TABLE { get; set; } = NoStep;
        public string UPDATE_SEDRICE_MACHINE_CONTRACT_TABLE_NAME { get; set; } = NoStep;
        public string UPDATE_SERVICE_MACHINE_SETTLEMENT { get; set; } = NoStep;
        public string UPDATE_TRANSACTION_ASSIGN_VOUCHER_DINING_TABLE_ID_TO_DININGTABLE_ID { get; set; } = NoStep;
    }
}
// QueryHelper   sites: PropertySettings.cs:127, PropertySettings.cs:275, PropertySettings.cs:522
public static partial class QueryHelper {
    public static System.Collections.Generic.List<Business.Data.SystemParameter> WhereEquals<T0>(string arg0, int arg1) => default;   // PropertySettings.cs:127, PropertySettings.cs:275, PropertySettings.cs:522
}
// QuickHelper   sites: TradersDlg.xaml.cs:58, TradersDlg.xaml.cs:58, TradersDlg.xaml.cs:74
public static partial class QuickHelper {
    public static System.Windows.Input.Key GetCurrentKey(System.Windows.Input.KeyEventArgs e) => default;   // TradersDlg.xaml.cs:58, TradersDlg.xaml.cs:74, TradersDlg.xaml.cs:349
    public static System.Windows.Input.ModifierKeys GetCurrentModifierKeys() => default;   // TradersDlg.xaml.cs:58
}
// RegionData   sites: MainViewModel.RegistrationAndBackup.cs:188, MainViewModel.RegistrationAndBackup.cs:188
public static partial class RegionData {
    public static string productCode { get; set; }   // MainViewModel.RegistrationAndBackup.cs:188, MainViewModel.RegistrationAndBackup.cs:188
}
// RegisterInventoryPlus   sites: InventoryPlusTheme.cs:35, Telemetry.cs:60, Telemetry.cs:64
public static partial class RegisterInventoryPlus {
    public static string getSerial() => default;   // InventoryPlusTheme.cs:35, Telemetry.cs:60, DBSync.cs:174
    public static string GetTempSerial() => default;   // Telemetry.cs:64
    public static dynamic InventoryPlusClient { get; set; }   // DBSync.cs:93
}
// RegistrationStatus   sites: ServiceManager.cs:41, ServiceManager.cs:42
public static partial class RegistrationStatus {
    public static string Blocked { get; set; }   // ServiceManager.cs:42
    public static string Expired { get; set; }   // ServiceManager.cs:41
}
// Report   sites: 
public partial class Report {
    public Report_TypeGroup Report_Type { get; set; } = new Report_TypeGroup();   // ServiceReport.xaml.cs:60, ServiceReport.xaml.cs:298
    public partial class Report_TypeGroup {
        public dynamic WorkOrders { get; set; }
    }
}
// ReportCacheCleaner   sites: ReportDataBinder.cs:218, ReportDataBinder.cs:615, PurchaseViewModel.Calculations.cs:164
public static partial class ReportCacheCleaner {
    public static dynamic acwc() => default;   // ReportDataBinder.cs:218, ReportDataBinder.cs:615
    public static void Clear() { }   // PurchaseViewModel.Calculations.cs:164
}
// ReportContextFactory   sites: WhatsAppUtility.cs:135, MainViewModel.DashboardData.cs:78
public static partial class ReportContextFactory {
    public static object ajwk() => default;   // WhatsAppUtility.cs:135
    public static dynamic Create() => default;   // MainViewModel.DashboardData.cs:78
}
// ReportDefaultGetter   sites: GeneralLedgerViewModel.TaxAndBrokerageReports.cs:37, StockbookViewModel.DelegatesAndUomMatchers.cs:254
public static partial class ReportDefaultGetter {
    public static string Get() => default;   // StockbookViewModel.DelegatesAndUomMatchers.cs:254
    public static string GetValue() => default;   // GeneralLedgerViewModel.TaxAndBrokerageReports.cs:37
}
// ReportIdItem   sites: CouponMasterDlg.xaml.cs:437
public enum ReportIdItem { DiscountCoupon }
// ReportItemConfigurer   sites: StockbookViewModel.DelegatesAndUomMatchers.cs:254, StockbookViewModel.DelegatesAndUomMatchers.cs:260, StockbookViewModel.DelegatesAndUomMatchers.cs:266
public static partial class ReportItemConfigurer {
    public static void SetLabel(Business.Data.InvoiceSummaryReport s, string arg1) { }   // StockbookViewModel.DelegatesAndUomMatchers.cs:254, StockbookViewModel.DelegatesAndUomMatchers.cs:260, StockbookViewModel.DelegatesAndUomMatchers.cs:266
}
// ReportLoader   sites: AppStartup.ShutdownSteps.cs:150, InvPlusDbHelper.Members.cs:138, MainWindow.InitialLoading.cs:250
public static partial class ReportLoader {
    internal static void ClearLoadedReport(InvPlusDbHelper instance) { }   // AppStartup.ShutdownSteps.cs:150, InvPlusDbHelper.Members.cs:138, MainWindow.InitialLoading.cs:250
}
// ReportPrimaryGetter   sites: GeneralLedgerViewModel.TaxAndBrokerageReports.cs:40, PurchaseViewModel.Calculations.cs:167, StockbookViewModel.InvoiceSummary.cs:100
public static partial class ReportPrimaryGetter {
    public static string Get() => default;   // StockbookViewModel.DelegatesAndUomMatchers.cs:260
    public static decimal? GetSalesReturnRound() => default;   // StockbookViewModel.InvoiceSummary.cs:100
    public static string GetValue() => default;   // GeneralLedgerViewModel.TaxAndBrokerageReports.cs:40
    public static string Value { get; set; }   // PurchaseViewModel.Calculations.cs:167
}
// ReportPrinterOne   sites: WhatsAppUtility.cs:119, WhatsAppUtility.cs:213, WhatsAppUtility.cs:257
public static partial class ReportPrinterOne {
    public static void ajio(DevExpress.XtraReports.UI.XtraReport report, System.IO.MemoryStream memoryStream, object arg2) { }   // WhatsAppUtility.cs:119, WhatsAppUtility.cs:213, WhatsAppUtility.cs:257
}
// ReportPrinterThree   sites: WhatsAppUtility.cs:129
public static partial class ReportPrinterThree {
    public static void amgo(DevExpress.XtraReports.UI.XtraReport report, System.IO.MemoryStream memoryStream, object arg2) { }   // WhatsAppUtility.cs:129
}
// ReportPrinterTwo   sites: WhatsAppUtility.cs:124
public static partial class ReportPrinterTwo {
    public static void amgm(DevExpress.XtraReports.UI.XtraReport report, System.IO.MemoryStream memoryStream, object arg2) { }   // WhatsAppUtility.cs:124
}
// Reports   sites: 
public partial class Reports {
    public System.Reflection.Assembly GetReportAssemblyInfo() => default;   // SettingsViewModel.cs:462
    public string GetReportDocument(System.Reflection.Assembly reportAssemmbly, string arg1) => default;   // SettingsViewModel.cs:465
}
// ReportSecondaryGetter   sites: GeneralLedgerViewModel.TaxAndBrokerageReports.cs:48, PurchaseViewModel.Calculations.cs:168, StockbookViewModel.InvoiceSummary.cs:104
public static partial class ReportSecondaryGetter {
    public static string Get() => default;   // StockbookViewModel.DelegatesAndUomMatchers.cs:266
    public static decimal? GetPurchaseReturnRound() => default;   // StockbookViewModel.InvoiceSummary.cs:104
    public static string GetValue() => default;   // GeneralLedgerViewModel.TaxAndBrokerageReports.cs:48
    public static string Value { get; set; }   // PurchaseViewModel.Calculations.cs:168
}
// ReportStyle   sites: SalesEntry.Toolbar.xaml.cs:283
public static partial class ReportStyle {
    public static dynamic DataContext { get; set; }   // SalesEntry.Toolbar.xaml.cs:283
}
// ReportSummaryGetter   sites: StockbookViewModel.DelegatesAndUomMatchers.cs:227
public static partial class ReportSummaryGetter {
    public static string GetSummary(Business.Data.InvoiceSummaryReport s) => default;   // StockbookViewModel.DelegatesAndUomMatchers.cs:227
}
// ReportTypes   sites: ReportConfigViewModel.cs:138, ReportConfigViewModel.cs:138
public enum ReportTypes { }   // ReportConfigViewModel.cs:138 lists its members (none is named in the code)
// ReportViewType   sites: StockVerificationViewModel.cs:349
public static partial class ReportViewType {
    public static dynamic RetailerInvoice { get; set; }   // StockVerificationViewModel.cs:349
}
// Resource   sites: SalesEntry.ItemSearch.xaml.cs:48, SalesEntry.ItemSearch.xaml.cs:54, SalesEntry.ItemSearch.xaml.cs:59
public partial class Resource {
    public static string Bundle { get; set; }   // SalesEntry.ItemSearch.xaml.cs:100, SalesEntry.ItemSearch.xaml.cs:101, SalesEntry.ItemSearch.xaml.cs:102
    public static string Category { get; set; }   // SalesEntry.ItemSearch.xaml.cs:70, SalesEntry.ItemSearch.xaml.cs:76, SalesEntry.ItemSearch.xaml.cs:77
    public static string Item { get; set; }   // SalesEntry.ItemSearch.xaml.cs:48, SalesEntry.ItemSearch.xaml.cs:54
    public static string ItemCompareToTag { get; set; }   // SalesEntry.ItemSearch.xaml.cs:59, SalesEntry.ItemSearch.xaml.cs:65, SalesEntry.ItemSearch.xaml.cs:196
    public static string Manufacturer { get; set; }   // SalesEntry.ItemSearch.xaml.cs:81, SalesEntry.ItemSearch.xaml.cs:87, SalesEntry.ItemSearch.xaml.cs:88
    public static string OfferBundle { get; set; }   // SalesEntry.ItemSearch.xaml.cs:92, SalesEntry.ItemSearch.xaml.cs:99, SalesEntry.ItemSearch.xaml.cs:254
    public string Status_New { get; set; }   // SalesEntry.ItemSearch.xaml.cs:21
}
// ResourceFactory   sites: ItemsBulkUpdate.xaml.cs:71, ItemsBulkUpdate.xaml.cs:71, ItemsBulkUpdate.xaml.cs:79
public partial class ResourceFactory {
    public static ResourceFactory Instance { get; set; } = new ResourceFactory();
    public CommonReourceGroup CommonReource { get; set; } = new CommonReourceGroup();   // ItemsBulkUpdate.xaml.cs:71, ItemsBulkUpdate.xaml.cs:71, ItemsBulkUpdate.xaml.cs:79
    public partial class CommonReourceGroup {
        public dynamic GetString(string p0) => default;
    }
}
// ResourceHelper   sites: EditImageEditMode.xaml.cs:41, EditImageEditMode.xaml.cs:48, ItemsFoundInTransactions.xaml.cs:63
public static partial class ResourceHelper {
    public static string Find(string text) => ResourceText.Format("ResourceHelper.Find", text);   // ItemsFoundInTransactions.xaml.cs:63
    public static string Translate(DevExpress.Xpf.Editors.EditorStringId oK) => ResourceText.Format("ResourceHelper.Translate", oK);   // EditImageEditMode.xaml.cs:41, EditImageEditMode.xaml.cs:48
}
// ResponseHandler   sites: SendEmailDlg.cs:106, SendEmailDlg.cs:106
public partial class ResponseHandler {
    public InventoryPlus.View.SendEmailDlg Owner { get; set; }   // SendEmailDlg.cs:107
    public dynamic response { get; set; }   // SendEmailDlg.cs:110, SendEmailDlg.cs:114, SendEmailDlg.cs:115
    public dynamic responseString { get; set; }   // SendEmailDlg.cs:115
    public System.Action ShowHttpError { get; set; }   // SendEmailDlg.cs:121
    public System.Action ShowResponse { get; set; }   // SendEmailDlg.cs:119
}
// ResultKindReader   sites: MainViewModel.DashboardData.cs:257, MainViewModel.DashboardData.cs:257, MainViewModel.DashboardData.cs:259
public static partial class ResultKindReader {
    public static int GetKind(Business.Data.RegisterationInfo registration) => default;   // MainViewModel.DashboardData.cs:257, MainViewModel.DashboardData.cs:257, MainViewModel.DashboardData.cs:259
}
// ResultPair`2   sites: MainViewModel.DashboardData.cs:171
public partial class ResultPair<T0,T1> {
    public ResultPair(object text, int count) { }
}
// RoleKey   sites: SalesEntry.GridCells.xaml.cs:45
public static partial class RoleKey {
    public static string Developer { get; set; }   // SalesEntry.GridCells.xaml.cs:45
}
// RowState   sites: VoucherViewModel.cs:375, VoucherViewModel.cs:380
public enum RowState { Normal }
// RowValues`4   sites: MainViewModel.DashboardData.cs:248
public partial class RowValues<T0,T1,T2,T3> {
    public RowValues(string name, decimal amount, string remark, string side) { }
}
// SalesAgentInvoice   sites: SalesEntry.ItemSearch.xaml.cs:113
public static partial class SalesAgentInvoice {
    public static bool IsSalesAgentInvoice { get; set; }   // SalesEntry.ItemSearch.xaml.cs:113
}
// SalesBillDateReader   sites: WhatsAppUtility.cs:89
public static partial class SalesBillDateReader {
    public static dynamic amgg(Business.Data.PrintSales_Bill billdetail) => default;   // WhatsAppUtility.cs:89
}
// SalesDialogContext   sites: MainWindow.cs:21, MainWindow.cs:21
public partial class SalesDialogContext {
    public dynamic OnSalesDialogClosed { get; set; }   // MainWindow.cs:38
    public dynamic SalesDialog { get; set; }   // MainWindow.cs:26, MainWindow.cs:27, MainWindow.cs:28
    public dynamic salesscr { get; set; }   // MainWindow.cs:22, MainWindow.cs:23
}
// SalesMaster   sites: PurchaseViewModel.TaxSummary.cs:14, PurchaseViewModel.TaxSummary.cs:19, PurchaseViewModel.TaxSummary.cs:19
public partial class SalesMaster {
    public string A_C_No { get; set; }   // SalesViewModel.PrintMaster.cs:47, SalesViewModel.PrintMaster.cs:197, SalesViewModel.PrintMaster.cs:197
    public decimal AddlTaxAmount { get; set; }   // SalesViewModel.PrintMaster.cs:313
    public string BankName { get; set; }   // SalesViewModel.PrintMaster.cs:46, SalesViewModel.PrintMaster.cs:196, SalesViewModel.PrintMaster.cs:196
    public dynamic BillDiscount { get; set; }   // SalesViewModel.PrintMaster.cs:27
    public string Branch { get; set; }   // SalesViewModel.PrintMaster.cs:48, SalesViewModel.PrintMaster.cs:200, SalesViewModel.PrintMaster.cs:200
    public string Branch1 { get; set; }   // SalesViewModel.PrintMaster.cs:49, SalesViewModel.PrintMaster.cs:201, SalesViewModel.PrintMaster.cs:201
    public decimal CESSAmount { get; set; }   // SalesViewModel.PrintMaster.cs:312, SalesViewModel.PrintMaster.cs:367, SalesViewModel.PrintMaster.cs:378
    public string CESSName { get; set; }   // SalesViewModel.PrintMaster.cs:375, SalesViewModel.PrintMaster.cs:376, SalesViewModel.PrintMaster.cs:378
    public decimal CGSTAmount { get; set; }   // SalesViewModel.PrintMaster.cs:309, SalesViewModel.PrintMaster.cs:317, SalesViewModel.PrintMaster.cs:326
    public string CGSTName { get; set; }   // SalesViewModel.PrintMaster.cs:323, SalesViewModel.PrintMaster.cs:324, SalesViewModel.PrintMaster.cs:326
    public Business.Data.company_Info CompanyInfo { get; set; }   // PurchaseViewModel.TaxSummary.cs:25, SalesViewModel.PrintMaster.cs:50
    public dynamic Concession { get; set; }   // SalesViewModel.PrintMaster.cs:40
    public decimal? DiscountAmountFromConcession { get; set; }   // SalesViewModel.PrintMaster.cs:37, SalesViewModel.PrintMaster.cs:40
    public string GetHsnTaxInformationsText() => default;   // PurchaseViewModel.TaxSummary.cs:338
    public dynamic GetTaxInformationsText() => default;   // PurchaseViewModel.TaxSummary.cs:175, PurchaseViewModel.TaxSummary.cs:189, PurchaseViewModel.TaxSummary.cs:191
    public GetTaxTypeCessGroup GetTaxTypeCess() => new GetTaxTypeCessGroup();   // PurchaseViewModel.TaxSummary.cs:223, PurchaseViewModel.TaxSummary.cs:225
    public partial class GetTaxTypeCessGroup {
        public bool IsNullOrEmpty() => default;
    }
    public GetTaxTypeIGSTGroup GetTaxTypeIGST() => new GetTaxTypeIGSTGroup();   // PurchaseViewModel.TaxSummary.cs:207, PurchaseViewModel.TaxSummary.cs:209
    public partial class GetTaxTypeIGSTGroup {
        public bool IsNullOrEmpty() => default;
    }
    public GetTaxTypeSTGroup GetTaxTypeST() => new GetTaxTypeSTGroup();   // PurchaseViewModel.TaxSummary.cs:185, PurchaseViewModel.TaxSummary.cs:193
    public partial class GetTaxTypeSTGroup {
        public bool IsNullOrEmpty() => default;
    }
    public GetTaxTypeVATGroup GetTaxTypeVAT() => new GetTaxTypeVATGroup();   // PurchaseViewModel.TaxSummary.cs:173, PurchaseViewModel.TaxSummary.cs:175
    public partial class GetTaxTypeVATGroup {
        public bool IsNullOrEmpty() => default;
    }
    public string HSNSummary { get; set; }   // SalesViewModel.PrintMaster.cs:207, SalesViewModel.PrintMaster.cs:304, SalesViewModel.PrintMaster.cs:304
    public decimal IGSTAmount { get; set; }   // SalesViewModel.PrintMaster.cs:311, SalesViewModel.PrintMaster.cs:349, SalesViewModel.PrintMaster.cs:362
    public string IGSTName { get; set; }   // SalesViewModel.PrintMaster.cs:359, SalesViewModel.PrintMaster.cs:360, SalesViewModel.PrintMaster.cs:362
    public bool IsEdit { get; set; }   // SalesViewModel.PrintMaster.cs:24
    public string QRCodeData { get; set; }   // SalesViewModel.PrintMaster.cs:391
    public void SetHsnTaxInformationsText(dynamic arg0) { }   // PurchaseViewModel.TaxSummary.cs:234, PurchaseViewModel.TaxSummary.cs:338
    public void SetTaxInformationsText(dynamic arg0) { }   // PurchaseViewModel.TaxSummary.cs:163, PurchaseViewModel.TaxSummary.cs:175, PurchaseViewModel.TaxSummary.cs:191
    public void SetTaxSummary(System.Collections.Generic.List<Business.Data.SalesTaxSummary> taxSummaries) { }   // PurchaseViewModel.TaxSummary.cs:149
    public void SetTaxTypeCess(dynamic arg0) { }   // PurchaseViewModel.TaxSummary.cs:222
    public void SetTaxTypeIGST(dynamic arg0) { }   // PurchaseViewModel.TaxSummary.cs:206
    public void SetTaxTypeST(string arg0) { }   // PurchaseViewModel.TaxSummary.cs:184
    public void SetTaxTypeVAT(string arg0) { }   // PurchaseViewModel.TaxSummary.cs:172
    public decimal SGSTAmount { get; set; }   // SalesViewModel.PrintMaster.cs:310, SalesViewModel.PrintMaster.cs:331, SalesViewModel.PrintMaster.cs:344
    public string SGSTName { get; set; }   // SalesViewModel.PrintMaster.cs:335, SalesViewModel.PrintMaster.cs:336, SalesViewModel.PrintMaster.cs:344
    public string TaxDetails { get; set; }   // SalesViewModel.PrintMaster.cs:315, SalesViewModel.PrintMaster.cs:326, SalesViewModel.PrintMaster.cs:326
    public System.Collections.Generic.List<Business.Data.SalesTaxSummary> TaxSummary { get; set; }   // SalesViewModel.PrintMaster.cs:202
    public string TaxSummaryPrintText { get; set; }   // PurchaseViewModel.TaxSummary.cs:23, PurchaseViewModel.TaxSummary.cs:147, PurchaseViewModel.TaxSummary.cs:147
    public string TaxSummaryShortText { get; set; }   // PurchaseViewModel.TaxSummary.cs:24, PurchaseViewModel.TaxSummary.cs:148, PurchaseViewModel.TaxSummary.cs:148
    public string TaxSummaryText { get; set; }   // PurchaseViewModel.TaxSummary.cs:22, PurchaseViewModel.TaxSummary.cs:146, PurchaseViewModel.TaxSummary.cs:146
    public decimal TotalAmountSummaryAdditionalCess { get; set; }   // PurchaseViewModel.TaxSummary.cs:157
    public decimal TotalAmountSummaryCess { get; set; }   // PurchaseViewModel.TaxSummary.cs:156, PurchaseViewModel.TaxSummary.cs:214, PurchaseViewModel.TaxSummary.cs:225
    public decimal TotalAmountSummaryIGST { get; set; }   // PurchaseViewModel.TaxSummary.cs:155, PurchaseViewModel.TaxSummary.cs:198, PurchaseViewModel.TaxSummary.cs:209
    public decimal TotalAmountSummaryST { get; set; }   // PurchaseViewModel.TaxSummary.cs:154, PurchaseViewModel.TaxSummary.cs:180, PurchaseViewModel.TaxSummary.cs:193
    public decimal TotalAmountSummaryVAT { get; set; }   // PurchaseViewModel.TaxSummary.cs:153, PurchaseViewModel.TaxSummary.cs:165, PurchaseViewModel.TaxSummary.cs:175
    public dynamic UserName { get; set; }   // PurchaseViewModel.TaxSummary.cs:21, SalesViewModel.PrintMaster.cs:26
    public string WaterMark { get; set; }   // PurchaseViewModel.TaxSummary.cs:20, SalesViewModel.PrintMaster.cs:25
}
// SAVEACTION   sites: BrokerageDlg.xaml.cs:135, BrokerageDlg.xaml.cs:177, BrokerageDlg.xaml.cs:198
public static partial class SAVEACTION {
    public static int DELETED { get; set; }   // BrokerageDlg.xaml.cs:135
    public static int SAVED { get; set; }   // BrokerageDlg.xaml.cs:198, BrokerageDlg.xaml.cs:222
    public static int UPDATED { get; set; }   // BrokerageDlg.xaml.cs:177
}
// SaveModes   sites: Purchase.Delete.xaml.cs:98
public static partial class SaveModes {
    public static int InvoiceView { get; set; }   // Purchase.Delete.xaml.cs:98
}
// SaveType   sites: DiscountViewModel.cs:225, DiscountViewModel.cs:286
public enum SaveType { New = 1, Update = 2 }
// ScheduleConstantsDiamondType   sites: WorkOrderViewModel.cs:424
public static partial class ScheduleConstantsDiamondType {
    public static dynamic Center { get; set; }   // WorkOrderViewModel.cs:424
}
// ScheduleStatus   sites: ProcessReportDelivery.cs:56, ProcessReportDelivery.cs:75
public static partial class ScheduleStatus {
    public static string Failed { get; set; }   // ProcessReportDelivery.cs:56, ProcessReportDelivery.cs:75
}
// ScreenKeyToken   sites: MainViewModel.Properties.cs:139, MainViewModel.Properties.cs:344, MainViewModel.Properties.cs:344
// page / menu keys (the screen dictionaries and the page switch key on them; a key is its name)
public static partial class ScreenKeyToken {
    public const string Backup_Startup = "Backup_Startup";   // MainViewModel.Properties.cs:139
    public const string BackupPanelAvailable = "BackupPanelAvailable";   // MainViewModel.Properties.cs:378, MainViewModel.Properties.cs:378
    public const string CompanyInfoScreen = "CompanyInfoScreen";   // MainViewModel.Properties.cs:344, MainViewModel.Properties.cs:344
    public const string PurchaseDetail = "PurchaseDetail";   // MainViewModel.Properties.cs:372, MainViewModel.Properties.cs:372
    public const string SalesInvoices = "SalesInvoices";   // MainViewModel.Properties.cs:345, MainViewModel.Properties.cs:345, MainViewModel.Properties.cs:355
    public const string SalesReport = "SalesReport";   // MainViewModel.Properties.cs:371, MainViewModel.Properties.cs:371
}
// ScreenMenues   sites: PersonIncharge.xaml.cs:70, PersonIncharge.xaml.cs:72, PersonIncharge.xaml.cs:318
public enum ScreenMenues { DueDateReport, DueDateReportDetailed }
// ScreensList   sites: RepositoryService.WorkOrdersAndBrokerage.cs:37, RepositoryService.WorkOrdersAndBrokerage.cs:162, RepositoryService.WorkOrdersAndBrokerage.cs:167
public static partial class ScreensList {
    public static Material_In_MainGroup Material_In_Main { get; set; } = new Material_In_MainGroup();   // RepositoryService.WorkOrdersAndBrokerage.cs:162
    public partial class Material_In_MainGroup {
        public dynamic ID { get; set; }
    }
    public static Material_Out_MainGroup Material_Out_Main { get; set; } = new Material_Out_MainGroup();   // RepositoryService.WorkOrdersAndBrokerage.cs:167, RepositoryService.WorkOrdersAndBrokerage.cs:195
    public partial class Material_Out_MainGroup {
        public dynamic ID { get; set; }
    }
    public static WorkOrders_Material_ProductionGroup WorkOrders_Material_Production { get; set; } = new WorkOrders_Material_ProductionGroup();   // RepositoryService.WorkOrdersAndBrokerage.cs:37
    public partial class WorkOrders_Material_ProductionGroup {
        public dynamic ID { get; set; }
    }
}
// ScriptPermissionManager   sites: App.xaml.cs:301, App.xaml.cs:301
public partial class ScriptPermissionManager {
    public ScriptPermissionManager(dynamic deny) { }
    public static dynamic GlobalInstance { get; set; }   // App.xaml.cs:301
}
// SearchHelper   sites: InventoryService.TermSearch.cs:52, InventoryService.TermSearch.cs:91, InventoryService.TermSearch.cs:126
public static partial class SearchHelper {
    public static dynamic MatchesSearchTerm(dynamic item, string searchTerm) => default;   // InventoryService.TermSearch.cs:52, InventoryService.TermSearch.cs:91, InventoryService.TermSearch.cs:126
}
// Security   sites: LoginWindow.xaml.cs:72, LoginWindow.xaml.cs:72, LoginWindow.xaml.cs:223
public partial class Security {
    public static Security Instance { get; set; } = new Security();
    public CompanyInformationGroup CompanyInformation { get; set; } = new CompanyInformationGroup();   // LoginWindow.xaml.cs:72, LoginWindow.xaml.cs:72, LoginWindow.xaml.cs:235
    public partial class CompanyInformationGroup {
        public System.DateTime? FinancialYear { get; set; }
    }
    public long LocationId { get; set; }   // LoginWindow.xaml.cs:223, LoginWindow.xaml.cs:228, LoginWindow.xaml.cs:231
    public string Printer { get; set; }   // LoginWindow.xaml.cs:224
    public static SecurityTokenGroup SecurityToken { get; set; } = new SecurityTokenGroup();   // SalesDetails.xaml.cs:90, SalesDetails.xaml.cs:204
    public partial class SecurityTokenGroup {
        public string WalkInCustomerName { get; set; }
    }
}
// SecurityStuffs   sites: VoucherViewModel.Print.cs:65, VoucherViewModel.Print.cs:65, VoucherViewModel.Print.cs:128
public static partial class SecurityStuffs {
    public static long GetCompanyId() => default;   // VoucherViewModel.Print.cs:197, VoucherViewModel.Print.cs:211, VoucherViewModel.Print.cs:229
    public static dynamic GetUserId() => default;   // VoucherViewModel.Print.cs:65, VoucherViewModel.Print.cs:128
    public static string GetUserName(dynamic arg0) => default;   // VoucherViewModel.Print.cs:65, VoucherViewModel.Print.cs:128
}
// SelectItemType   sites: CouponMasterDlg.xaml.cs:167, CouponMasterDlg.xaml.cs:180, CouponMasterDlg.xaml.cs:190
public static partial class SelectItemType {
    public static decimal? Amount { get; set; }   // CouponMasterDlg.xaml.cs:291
    public static decimal? Department { get; set; }   // CouponMasterDlg.xaml.cs:180, CouponMasterDlg.xaml.cs:280, CouponMasterDlg.xaml.cs:350
    public static decimal? Item { get; set; }   // CouponMasterDlg.xaml.cs:190, CouponMasterDlg.xaml.cs:363
    public static decimal? Percent { get; set; }   // CouponMasterDlg.xaml.cs:167, CouponMasterDlg.xaml.cs:203, CouponMasterDlg.xaml.cs:376
}
// SeparatorProvider   sites: Estimation.xaml.cs:1113, Estimation.xaml.cs:1149
public static partial class SeparatorProvider {
    public static string ztu() => default;   // Estimation.xaml.cs:1113, Estimation.xaml.cs:1149
}
// SeperateInventoryFlag   sites: MaterialInRegister.xaml.cs:117, MaterialInRegister.xaml.cs:143, MaterialInRegister.xaml.cs:157
public enum SeperateInventoryFlag { Batch, Location, None }
// SerializeAndDeserializer   sites: ProcessReportDelivery.cs:118, ProcessReportDelivery.cs:142
public static partial class SerializeAndDeserializer {
    public static DevExpress.XtraReports.UI.XtraReport GetDeserializeObject(string arg0) => default;   // ProcessReportDelivery.cs:118, ProcessReportDelivery.cs:142
}
// SeriesFor   sites: CallSiteHolder.SyncData.cs:199
public enum SeriesFor { StockIn }
// ServerDateTime   sites: LocationsViewModel.cs:211, LocationsViewModel.cs:234, LocationsViewModel.cs:263
public static partial class ServerDateTime {
    public static System.DateTime Now => System.DateTime.Now;   // the program runs beside its database: the server time is this machine's; LocationsViewModel.cs:211, LocationsViewModel.cs:234, LocationsViewModel.cs:263
}
// ServicePriority   sites: EstimationItem.xaml.cs:73, EstimationItem.xaml.cs:74, EstimationItem.xaml.cs:75
public enum ServicePriority { High, Low, Medium, Urgent }
// Services   sites: 
public partial class Services {
    public ConfigurationsGroup Configurations { get; set; } = new ConfigurationsGroup();   // Utility.cs:232
    public partial class ConfigurationsGroup {
        public SettingsGroup Settings { get; set; } = new SettingsGroup();
        public partial class SettingsGroup {
            public InstanceGroup Instance { get; set; } = new InstanceGroup();
            public partial class InstanceGroup {
                public System.Collections.Generic.List<dynamic> ServiceEndPoints { get; set; }
            }
        }
    }
}
// SH   sites: Estimation_Options.xaml.cs:63, Estimation_Options.xaml.cs:71, Estimation_Options.xaml.cs:83
public static partial class SH {
    public static string OM_ESTIMATION_OPTIONS_SAVED { get; set; }   // Estimation_Options.xaml.cs:71, Estimation_Options.xaml.cs:88
    public static string OM_SURE_TO_RENAME_ESTIMATION { get; set; }   // Estimation_Options.xaml.cs:83
    public static string OM_SURE_TO_SET_ESTIMATION_OPTIONS { get; set; }   // Estimation_Options.xaml.cs:63
}
// SharedData   sites: EstimationViewModel.cs:105, EstimationViewModel.cs:189, EstimationViewModel.cs:412
public partial class SharedData {
    public static SharedData Instance { get; set; } = new SharedData();
    public long ActiveEstimationModeId { get; set; }   // EstimationViewModel.cs:105, EstimationViewModel.cs:412, EstimationViewModel.cs:431
    public long CashCustomerLedgerId { get; set; }   // EstimationViewModel.cs:189, EstimationViewModel.cs:917, EstimationViewModel.cs:1263
    public CompanyInfoGroup CompanyInfo { get; set; } = new CompanyInfoGroup();   // EstimationViewModel.cs:1018, EstimationViewModel.cs:1265, EstimationViewModel.cs:1652
    public partial class CompanyInfoGroup {
        public int Decimal_Places { get; set; }
    }
    public System.Collections.Generic.List<dynamic> UnitTypes { get; set; }   // EstimationViewModel.cs:1281
}
// SingletonHolder108   sites: Estimation.xaml.cs:1110, Estimation.xaml.cs:1146
public static partial class SingletonHolder108 {
    public static string aenc() => default;   // Estimation.xaml.cs:1110, Estimation.xaml.cs:1146
}
// SingletonHolder115   sites: Estimation.xaml.cs:1104, Estimation.xaml.cs:1142, Estimation.xaml.cs:1165
public static partial class SingletonHolder115 {
    public static bool aenq(Business.Data.defaults arg0) => default;   // Estimation.xaml.cs:1104, Estimation.xaml.cs:1142, Estimation.xaml.cs:1165
}
// SingletonHolder19   sites: Estimation.xaml.cs:1228
public static partial class SingletonHolder19 {
    public static object aegg() => default;   // Estimation.xaml.cs:1228
}
// SingletonHolder193   sites: ReportsViewModel.cs:115
public static partial class SingletonHolder193 {
    public static string Get() => default;   // ReportsViewModel.cs:115
}
// SingletonHolder221   sites: Estimation.xaml.cs:1247
public static partial class SingletonHolder221 {
    public static object aevu() => default;   // Estimation.xaml.cs:1247
}
// SingletonHolder224   sites: Estimation.xaml.cs:1256
public static partial class SingletonHolder224 {
    public static object aewa() => default;   // Estimation.xaml.cs:1256
}
// SingletonHolder273   sites: SalesEntry.DeferredLoad.xaml.cs:35
public static partial class SingletonHolder273 {
    public static object aezu() => default;   // SalesEntry.DeferredLoad.xaml.cs:35
}
// SingletonHolder274   sites: SalesEntry.DeferredLoad.xaml.cs:64
public static partial class SingletonHolder274 {
    public static object aezw() => default;   // SalesEntry.DeferredLoad.xaml.cs:64
}
// SingletonHolder275   sites: SalesEntry.DeferredLoad.xaml.cs:67
public static partial class SingletonHolder275 {
    public static object aezy() => default;   // SalesEntry.DeferredLoad.xaml.cs:67
}
// SingletonHolder276   sites: SalesEntry.DeferredLoad.xaml.cs:68, SalesEntry.DeferredLoad.xaml.cs:69
public static partial class SingletonHolder276 {
    public static object afaa(dynamic currentIdentity) => default;   // SalesEntry.DeferredLoad.xaml.cs:68, SalesEntry.DeferredLoad.xaml.cs:69
}
// SingletonHolder278   sites: SalesEntry.DeferredLoad.xaml.cs:82
public static partial class SingletonHolder278 {
    public static System.Windows.Media.Effects.Effect afae() => default;   // SalesEntry.DeferredLoad.xaml.cs:82
}
// SingletonHolder317   sites: Estimation.xaml.cs:90, Estimation.xaml.cs:95
public static partial class SingletonHolder317 {
    public static string afde() => default;   // Estimation.xaml.cs:90, Estimation.xaml.cs:95
}
// SingletonHolder324   sites: Estimation.xaml.cs:364
public static partial class SingletonHolder324 {
    public static string afds() => default;   // Estimation.xaml.cs:364
}
// SingletonHolder393   sites: WhatsAppUtility.cs:209, WhatsAppUtility.cs:246, WhatsAppUtility.cs:286
public static partial class SingletonHolder393 {
    internal static dynamic afja(SessionState arg0) => default;   // WhatsAppUtility.cs:209, WhatsAppUtility.cs:246, WhatsAppUtility.cs:286
}
// SingletonHolder475   sites: InvoiceDetailsReport.xaml.cs:101, InvoiceDetailsReport.xaml.cs:103, MaterialMovementReport.xaml.cs:82
public static partial class SingletonHolder475 {
    public static void Apply(DevExpress.Xpf.Grid.GridControl grdInvoiceReport, DevExpress.Xpf.Grid.GridColumn arg1, bool arg2) { }   // InvoiceDetailsReport.xaml.cs:101, InvoiceDetailsReport.xaml.cs:103, StockJournalReport.xaml.cs:78
    public static void SetColumnVisible(DevExpress.Xpf.Grid.GridControl grdReportDetails, DevExpress.Xpf.Grid.GridColumn arg1, bool arg2) { }   // MaterialMovementReport.xaml.cs:82
}
// SingletonHolder476   sites: InvoiceDetailsReport.xaml.cs:214, InvoiceDetailsReport.xaml.cs:275
public static partial class SingletonHolder476 {
    public static void Apply(DevExpress.Xpf.Grid.GridControl grdInvoiceReport) { }   // InvoiceDetailsReport.xaml.cs:214, InvoiceDetailsReport.xaml.cs:275
}
// SingletonHolder536   sites: WhatsAppUtility.cs:238, WhatsAppUtility.cs:251
public static partial class SingletonHolder536 {
    public static long afua(dynamic arg0) => default;   // WhatsAppUtility.cs:238, WhatsAppUtility.cs:251
}
// SingletonHolder62   sites: Estimation.xaml.cs:89
public static partial class SingletonHolder62 {
    public static object aejo() => default;   // Estimation.xaml.cs:89
}
// SingletonHolder63   sites: Estimation.xaml.cs:94
public static partial class SingletonHolder63 {
    public static object aejq() => default;   // Estimation.xaml.cs:94
}
// SingletonHolder7   sites: StockbookViewModel.DelegatesAndUomMatchers.cs:433
public static partial class SingletonHolder7 {
    public static bool? GetFlag(Business.Data.Item_groups itemGroup) => default;   // StockbookViewModel.DelegatesAndUomMatchers.cs:433
}
// SingletonHolder8   sites: StockbookViewModel.DelegatesAndUomMatchers.cs:436
public static partial class SingletonHolder8 {
    public static void SetFlag(Business.Data.Items item, bool arg1) { }   // StockbookViewModel.DelegatesAndUomMatchers.cs:436
}
// SiteContext   sites: Purchase.ItemLookup.xaml.cs:340, Purchase.ItemLookup.xaml.cs:380, Purchase.ItemLookup.xaml.cs:394
public static partial class SiteContext {
    public static dynamic CurrentSite { get; set; }   // Purchase.ItemLookup.xaml.cs:340, Purchase.ItemLookup.xaml.cs:380, Purchase.ItemLookup.xaml.cs:394
}
// software_type   sites: CompanyCreate.xaml.cs:37, CompanyCreate.xaml.cs:37, CompanyCreate.xaml.cs:37
// the kinds of business a new company is made for (CompanyCreate's list); the chosen value is the Business_Type the
// company-creation steps switch on (MainViewModel.cs:73)
public enum software_type {
    WholeSaleandRetail = Business_Type.WholeSaleandRetail, ACandRefrigration = Business_Type.ACandRefrigration,
    AttractionsAndVenues = Business_Type.AttractionsAndVenues, AutomotiveService = Business_Type.AutomotiveService,
    Cmms = Business_Type.Cmms, GoodsTransport = Business_Type.GoodsTransport, RealEstate = Business_Type.RealEstate,
    Restaurant = Business_Type.Restaurant
}
// SoftwareSpecificConstant   sites: MaterialInRegister.xaml.cs:346, MaterialInRegister.xaml.cs:369, MaterialInRegister.xaml.cs:428
public static partial class SoftwareSpecificConstant {
    public static dynamic Inventoryplus { get; set; }   // MaterialInRegister.xaml.cs:346, MaterialInRegister.xaml.cs:369, MaterialInRegister.xaml.cs:428
    public static string MaterialMovementCost { get; set; }   // MaterialInRegister.xaml.cs:457
    public static string Quantity { get; set; }   // MaterialInRegister.xaml.cs:457
}
// Source   sites: RepositoryService.WorkOrdersAndBrokerage.cs:23, RepositoryService.WorkOrdersAndBrokerage.cs:37, RepositoryService.WorkOrdersAndBrokerage.cs:146
public static partial class Source {
    public static dynamic MainDatabase { get; set; }   // RepositoryService.WorkOrdersAndBrokerage.cs:23, RepositoryService.WorkOrdersAndBrokerage.cs:37, RepositoryService.WorkOrdersAndBrokerage.cs:146
}
// SpanMillisGetter   sites: MainViewModel.DashboardData.cs:267
public static partial class SpanMillisGetter {
    public static dynamic GetValue(ref System.TimeSpan remaining) => default;   // MainViewModel.DashboardData.cs:267
}
// Sql   sites: AnalysisViewModel.cs:125, AnalysisViewModel.cs:130, AnalysisViewModel.cs:137
// the analysis reports' queries, held by the provider's SQL helper (its Analyse*Report texts)
public static partial class Sql {
    public static string CustomerOrderReport() => BranchSqlHelper.Instance.AnalyseOrderReport;   // AnalysisViewModel.cs:130
    public static string ProductSalesOrderReport() => BranchSqlHelper.Instance.AnalyseProductReport;   // AnalysisViewModel.cs:137
    public static string SalesReport() => BranchSqlHelper.Instance.AnalyseCustomerReport;   // AnalysisViewModel.cs:125
}
// SqlHelpers   sites: VoucherTransaction.xaml.cs:67, VoucherTransaction.xaml.cs:77, VoucherTransaction.xaml.cs:84
public static partial class SqlHelpers {
    public const string AND = " AND ";   // VoucherTransaction.xaml.cs:77, VoucherTransaction.xaml.cs:84
    // "field BETWEEN 'from' AND 'to'" with the dates as SQL literals
    public static string BetweenClause(string field, System.DateTime from, System.DateTime to) => field + " BETWEEN " + from.SqlValue() + AND + to.SqlValue();   // VoucherTransaction.xaml.cs:67
    public const string EQUAL_TO = " = ";   // VoucherTransaction.xaml.cs:85
}
// SqlServerSqlHelper   sites: RepositoryService.Stock.cs:84, RepositoryService.Stock.cs:116, RepositoryService.Stock.cs:144
public static partial class SqlServerSqlHelper {
    public static dynamic ConfigureSqlServerGetDateFunction() => default;   // RepositoryService.Stock.cs:144, RepositoryService.Stock.cs:307
    public static dynamic ConfigureSQlServerIdentityInsert() => default;   // RepositoryService.Stock.cs:84, RepositoryService.Stock.cs:252
    public static dynamic ConfigureSQlServerIdentityInsertEnd() => default;   // RepositoryService.Stock.cs:116, RepositoryService.Stock.cs:284
}
// SQLUtility   sites: StockbookViewModel.cs:53
public static partial class SQLUtility {
    // the item groups the stock book lists (groups are not kept per location in this build: all of them)
    public static System.Collections.ObjectModel.ObservableCollection<Business.Data.Item_groups> GetItems_GroupAfterLoadingForAccessLocation(dynamic stockBookUser) => new System.Collections.ObjectModel.ObservableCollection<Business.Data.Item_groups>(InventoryPlus.Service.ServiceFactory.Inventory.GetItemsGroups());   // StockbookViewModel.cs:53
}
// StartupModeSwitch   sites: MainWindow.InitialLoading.cs:83
public static partial class StartupModeSwitch {
    public static void Set(bool arg0) { }   // MainWindow.InitialLoading.cs:83
}
// StateBankDetails   sites: SalesViewModel.BillPrintRows.cs:74, SalesViewModel.BillPrintRows.cs:74
public partial class StateBankDetails {
    public string Bank { get; set; }   // SalesViewModel.BillPrintRows.cs:97
    public string BankDetails { get; set; }   // SalesViewModel.BillPrintRows.cs:187
}
// StateManager   sites: SalesEntry.AddItems.xaml.cs:69, SalesEntry.AddItems.xaml.cs:85, SalesEntry.AddItems.xaml.cs:94
public static partial class StateManager {
    public static object BatchStockTitle { get; set; }   // SalesEntry.AddItems.xaml.cs:85
    public static string InventoryPlus { get; set; }   // SalesEntry.AddItems.xaml.cs:94
    public static string SelectBatch { get; set; }   // SalesEntry.AddItems.xaml.cs:94
    public static SessionGroup Session { get; set; } = new SessionGroup();   // SalesEntry.AddItems.xaml.cs:69
    public partial class SessionGroup {
        public long CompanyID { get; set; }
    }
}
// Statement   sites: FinancialReportViewModel.cs:76, FinancialReportViewModel.cs:77, FinancialReportViewModel.cs:581
// the financial reports' queries: the default settings row by @Id, all heads, all head groups
public static partial class Statement {
    public const string GetDefaultsDetails = "select * from defaults where ID = @Id";   // FinancialReportViewModel.cs:581, FinancialReportViewModel.cs:599, FinancialReportViewModel.cs:717
    public const string ListHeadsDapper = "select * from Heads";   // FinancialReportViewModel.cs:77
    public const string ListHeadsGroupsDapper = "select * from Heads_groups";   // FinancialReportViewModel.cs:76
}
// StaticHolder070   sites: NumberToWordsConverter.cs:50
public static partial class StaticHolder070 {
    internal static dynamic abbi(SessionState arg0) => default;   // NumberToWordsConverter.cs:50
}
// StaticHolder078   sites: WhatsAppUtility.cs:208, WhatsAppUtility.cs:245, WhatsAppUtility.cs:285
public static partial class StaticHolder078 {
    internal static string abby(SessionState arg0) => default;   // WhatsAppUtility.cs:208, WhatsAppUtility.cs:245, WhatsAppUtility.cs:285
}
// StaticHolder079   sites: Estimation.xaml.cs:56
public static partial class StaticHolder079 {
    internal static System.DateTime? abca(SessionState arg0) => default;   // Estimation.xaml.cs:56
}
// StaticHolder088   sites: ReportDataBinder.cs:172, ReportDataBinder.cs:425, ReportDataBinder.cs:653
public static partial class StaticHolder088 {
    public static dynamic abcs() => default;   // ReportDataBinder.cs:172, ReportDataBinder.cs:425, ReportDataBinder.cs:653
}
// StaticHolder150   sites: MainViewModel.DashboardData.cs:229
public static partial class StaticHolder150 {
    public static void SetValue(Business.Data.Heads head, dynamic arg1) { }   // MainViewModel.DashboardData.cs:229
}
// StaticHolder151   sites: MainViewModel.DashboardData.cs:230
public static partial class StaticHolder151 {
    public static void SetValue(Business.Data.Heads head, dynamic arg1) { }   // MainViewModel.DashboardData.cs:230
}
// StaticHolder152   sites: ReportDataBinder.cs:138
public static partial class StaticHolder152 {
    public static dynamic abhq(ref decimal? standardRate, int arg1) => default;   // ReportDataBinder.cs:138
}
// StaticHolder162   sites: MainViewModel.DashboardData.cs:241
public static partial class StaticHolder162 {
    public static decimal GetValue(ref decimal? balance) => default;   // MainViewModel.DashboardData.cs:241
}
// StaticHolder176   sites: 
public partial class StaticHolder176 {
    public static string GetPaymentType(Business.Data.Invoice_BillWise_payment s) => default;   // GeneralLedgerViewModel.PaymentDelegates.cs:19
}
// StaticHolder197   sites: Estimation.xaml.cs:386, Estimation.xaml.cs:392, Estimation.xaml.cs:850
public static partial class StaticHolder197 {
    public static string ablc() => default;   // Estimation.xaml.cs:386, Estimation.xaml.cs:392, Estimation.xaml.cs:850
}
// StaticHolder198   sites: Estimation.xaml.cs:386, Estimation.xaml.cs:392, Estimation.xaml.cs:850
public static partial class StaticHolder198 {
    public static string able() => default;   // Estimation.xaml.cs:386, Estimation.xaml.cs:392, Estimation.xaml.cs:850
}
// StaticHolder209   sites: SettingsSMS.xaml.cs:80
public static partial class StaticHolder209 {
    public static string GetMessage() => default;   // SettingsSMS.xaml.cs:80
}
// StaticHolder212   sites: Estimation.xaml.cs:395
public static partial class StaticHolder212 {
    public static string abmg() => default;   // Estimation.xaml.cs:395
}
// StaticHolder230   sites: NumberToWordsConverter.cs:50
public static partial class StaticHolder230 {
    public static bool abnq(dynamic arg0, string arg1, System.StringComparison arg2) => default;   // NumberToWordsConverter.cs:50
}
// StaticHolder231   sites: MainViewModel.DashboardData.cs:239
public static partial class StaticHolder231 {
    public static dynamic GetValue(Business.Data.Heads x) => default;   // MainViewModel.DashboardData.cs:239
}
// StaticHolder234   sites: Estimation.xaml.cs:416
public static partial class StaticHolder234 {
    public static string abny() => default;   // Estimation.xaml.cs:416
}
// StaticHolder237   sites: InvoiceDetailsReport.xaml.cs:136, InvoiceDetailsReport.xaml.cs:139, InvoiceDetailsReport.xaml.cs:152
public static partial class StaticHolder237 {
    public static void Apply(DevExpress.Xpf.Grid.GridColumn column, bool arg1) { }   // InvoiceDetailsReport.xaml.cs:136, InvoiceDetailsReport.xaml.cs:139, InvoiceDetailsReport.xaml.cs:152
}
// StaticHolder254   sites: StockbookViewModel.InvoiceSummary.cs:128
public static partial class StaticHolder254 {
    public static Business.Data.Heads CreateHead() => default;   // StockbookViewModel.InvoiceSummary.cs:128
}
// StaticHolder306   sites: PurchaseViewModel.Predicates.cs:62
public static partial class StaticHolder306 {
    public static dynamic GetId(Business.Data.Tax_Informations s) => default;   // PurchaseViewModel.Predicates.cs:62
}
// StaticHolder354   sites: ReportDataBinder.cs:45
public static partial class StaticHolder354 {
    public static dynamic abxe() => default;   // ReportDataBinder.cs:45
}
// StaticHolder405   sites: PurchaseViewModel.Predicates.cs:75, StockbookViewModel.DelegatesAndUomMatchers.cs:78, StockbookViewModel.DelegatesAndUomMatchers.cs:314
public static partial class StaticHolder405 {
    public static long GetId(Business.Data.Item_groups s) => default;   // PurchaseViewModel.Predicates.cs:75, StockbookViewModel.DelegatesAndUomMatchers.cs:78, StockbookViewModel.DelegatesAndUomMatchers.cs:314
}
// StaticHolder434   sites: InvoiceDetailsReport.xaml.cs:122, InvoiceDetailsReport.xaml.cs:226
public static partial class StaticHolder434 {
    internal static bool IsEnabled(CompanySettings arg0) => default;   // InvoiceDetailsReport.xaml.cs:122, InvoiceDetailsReport.xaml.cs:226
}
// StaticHolder452   sites: LabelWizards.xaml.cs:51
public static partial class StaticHolder452 {
    public static dynamic aces(dynamic arg0, string arg1) => default;   // LabelWizards.xaml.cs:51
}
// StaticHolder453   sites: LabelWizards.xaml.cs:51
public static partial class StaticHolder453 {
    public static string aceu(dynamic arg0) => default;   // LabelWizards.xaml.cs:51
}
// StaticHolder454   sites: LabelWizards.xaml.cs:65
public static partial class StaticHolder454 {
    public static dynamic acew(string moreinfo) => default;   // LabelWizards.xaml.cs:65
}
// StaticHolder455   sites: LabelWizards.xaml.cs:65
public static partial class StaticHolder455 {
    public static void acey(Business.Data.Reports_Info_More selectedReportsMoreInfo, dynamic arg1) { }   // LabelWizards.xaml.cs:65
}
// StaticHolder457   sites: WhatsAppUtility.cs:52, WhatsAppUtility.cs:338
public static partial class StaticHolder457 {
    public static string acfc(ref decimal amount, string currency) => default;   // WhatsAppUtility.cs:52, WhatsAppUtility.cs:338
}
// StaticHolder547   sites: InvoiceDetailsReport.xaml.cs:107, InvoiceDetailsReport.xaml.cs:108
public static partial class StaticHolder547 {
    public static void Attach(DevExpress.Xpf.Grid.TableView view, System.Windows.RoutedEventHandler arg1) { }   // InvoiceDetailsReport.xaml.cs:107, InvoiceDetailsReport.xaml.cs:108
}
// StaticHolder550   sites: Estimation.xaml.cs:69, SalesEntry.DeferredLoad.xaml.cs:31
public static partial class StaticHolder550 {
    public static string acmg() => default;   // Estimation.xaml.cs:69, SalesEntry.DeferredLoad.xaml.cs:31
}
// StaticHolder553   sites: InvoiceDetailsReport.xaml.cs:207, InvoiceDetailsReport.xaml.cs:268
public static partial class StaticHolder553 {
    public static System.IO.Stream ToStream(string layout_Data) => default;   // InvoiceDetailsReport.xaml.cs:207, InvoiceDetailsReport.xaml.cs:268
}
// StaticHolder555   sites: Estimation.xaml.cs:81, Estimation.xaml.cs:736, Estimation.xaml.cs:1194
public static partial class StaticHolder555 {
    public static bool acmq(Business.Data.defaults defaultSettings) => default;   // Estimation.xaml.cs:81, Estimation.xaml.cs:736, Estimation.xaml.cs:1194
}
// StaticHolder565   sites: Estimation.xaml.cs:238, InvoiceDetailsReport.xaml.cs:779
public static partial class StaticHolder565 {
    public static string acnk() => default;   // Estimation.xaml.cs:238
    public static string GetResetLayoutMessage() => default;   // InvoiceDetailsReport.xaml.cs:779
}
// StaticMethods   sites: 
public partial class StaticMethods {
    public string GetInnerException(System.Exception ex) => default;   // ServiceCalendar.xaml.cs:75, ServiceCalendar.xaml.cs:77, ServiceCalendar.xaml.cs:98
}
// Statics   sites: SettingsDlg.xaml.cs:93, SettingsDlg.xaml.cs:106, SettingsDlg.xaml.cs:112
public static partial class Statics {
    public static string LITE_BROWSING => ResourceText.Get("Statics.LITE_BROWSING");   // SettingsDlg.xaml.cs:117
    public static string LITE_LOGGING => ResourceText.Get("Statics.LITE_LOGGING");   // SettingsDlg.xaml.cs:112
    public static string LOCAL_LITE_SERVER_MSG => ResourceText.Get("Statics.LOCAL_LITE_SERVER_MSG");   // SettingsDlg.xaml.cs:106
    public static string LOCAL_SERVER_MSG => ResourceText.Get("Statics.LOCAL_SERVER_MSG");   // SettingsDlg.xaml.cs:93
}
// StatusPattern   sites: AccountInfoViewModel.cs:125
public static partial class StatusPattern {
    public static dynamic DeletedStatus { get; set; }   // AccountInfoViewModel.cs:125
}
// StatusTypes   sites: ItemsDetail.xaml.cs:146, ItemsDetail.xaml.cs:247, ItemsDetail.xaml.cs:311
public enum StatusTypes { Save = 1, Update = 2, Delete = 3 }
// StockClosingValueType   sites: ItemsOptions.xaml.cs:44, ItemsOptions.xaml.cs:44
// how the closing stock is valued (ItemsOptions lists every member; defaults.UseLastPurchaseCost picks the second)
public enum StockClosingValueType { AverageCost, LastPurchaseCost }
// StockFigureReaderA   sites: StockbookViewModel.DelegatesAndUomMatchers.cs:115
public static partial class StockFigureReaderA {
    public static dynamic GetValue(Business.Data.Items_StockReports s) => default;   // StockbookViewModel.DelegatesAndUomMatchers.cs:115
}
// StockFigureReaderB   sites: StockbookViewModel.DelegatesAndUomMatchers.cs:115
public static partial class StockFigureReaderB {
    public static dynamic GetValue(Business.Data.Items_StockReports s) => default;   // StockbookViewModel.DelegatesAndUomMatchers.cs:115
}
// StockFigureReaderC   sites: StockbookViewModel.DelegatesAndUomMatchers.cs:120
public static partial class StockFigureReaderC {
    public static decimal GetValue(Business.Data.Items_StockReports s) => default;   // StockbookViewModel.DelegatesAndUomMatchers.cs:120
}
// StockFigureReaderD   sites: StockbookViewModel.DelegatesAndUomMatchers.cs:121
public static partial class StockFigureReaderD {
    public static decimal GetValue(Business.Data.Items_StockReports s) => default;   // StockbookViewModel.DelegatesAndUomMatchers.cs:121
}
// StockFigureReaderE   sites: StockbookViewModel.DelegatesAndUomMatchers.cs:122
public static partial class StockFigureReaderE {
    public static decimal GetValue(Business.Data.Items_StockReports s) => default;   // StockbookViewModel.DelegatesAndUomMatchers.cs:122
}
// StockFigureReaderF   sites: StockbookViewModel.DelegatesAndUomMatchers.cs:123
public static partial class StockFigureReaderF {
    public static decimal GetValue(Business.Data.Items_StockReports s) => default;   // StockbookViewModel.DelegatesAndUomMatchers.cs:123
}
// StockManager   sites: RepositoryService.cs:257, RepositoryService.cs:275, RepositoryService.cs:288
public static partial class StockManager {
    public static System.Collections.Generic.List<Business.Data.Sales_Ledger> GetBatchInSalesInvoice(IDBProvider.ISqlHelper _classInstance, Business.Data.Items selectedItem) => _classInstance.getBatchInSalesInvoice(selectedItem);   // RepositoryService.cs:288
    public static dynamic GetStockByBatch(dynamic _classInstance, Business.Data.Items selectedItem, System.Collections.Generic.List<Business.Data.Sales_Ledger> selectedSalesItems, string purchaseWhere, string salesWhere, string limit, string options) => default;   // RepositoryService.cs:257
    public static dynamic GetStockByQty(dynamic _classInstance, Business.Data.Items selectedItem, string options) => default;   // RepositoryService.cs:275
}
// StockReportGroupWriter   sites: StockbookViewModel.DelegatesAndUomMatchers.cs:447, StockbookViewModel.DelegatesAndUomMatchers.cs:487
public static partial class StockReportGroupWriter {
    public static void SetGroupName(Business.Data.Items_StockReports stockReport, dynamic arg1) { }   // StockbookViewModel.DelegatesAndUomMatchers.cs:447, StockbookViewModel.DelegatesAndUomMatchers.cs:487
}
// StockReportUnitCodeWriter   sites: StockbookViewModel.DelegatesAndUomMatchers.cs:455, StockbookViewModel.DelegatesAndUomMatchers.cs:460
public static partial class StockReportUnitCodeWriter {
    public static void SetUnitCode(Business.Data.Items_StockReports stockReport, dynamic arg1) { }   // StockbookViewModel.DelegatesAndUomMatchers.cs:455, StockbookViewModel.DelegatesAndUomMatchers.cs:460
}
// StockReportUnitDescriptionWriter   sites: StockbookViewModel.DelegatesAndUomMatchers.cs:456, StockbookViewModel.DelegatesAndUomMatchers.cs:461
public static partial class StockReportUnitDescriptionWriter {
    public static void SetUnitDescription(Business.Data.Items_StockReports stockReport, dynamic arg1) { }   // StockbookViewModel.DelegatesAndUomMatchers.cs:456, StockbookViewModel.DelegatesAndUomMatchers.cs:461
}
// StockReportUnitNameWriter   sites: StockbookViewModel.DelegatesAndUomMatchers.cs:448
public static partial class StockReportUnitNameWriter {
    public static void SetUnitName(Business.Data.Items_StockReports stockReport, string arg1) { }   // StockbookViewModel.DelegatesAndUomMatchers.cs:448
}
// StockReportUnitReader   sites: StockbookViewModel.DelegatesAndUomMatchers.cs:98, StockbookViewModel.DelegatesAndUomMatchers.cs:108, StockbookViewModel.DelegatesAndUomMatchers.cs:448
public static partial class StockReportUnitReader {
    public static long GetUnitId(Business.Data.Items_StockReports s) => s.Unit_Id;   // StockbookViewModel.DelegatesAndUomMatchers.cs:98, StockbookViewModel.DelegatesAndUomMatchers.cs:108, StockbookViewModel.DelegatesAndUomMatchers.cs:448
}
// StockVerificationResources   sites: PhysicalStock.xaml.cs:156
public static partial class StockVerificationResources {
    public static string Cap_Batch => ResourceText.Get("StockVerificationResources.Cap_Batch");   // PhysicalStock.xaml.cs:156
}
// StoredProcedureHelperClass   sites: MainViewModel.cs:165, MainViewModel.cs:195
public static partial class StoredProcedureHelperClass {
    // the branches of the open company
    public static System.Collections.Generic.List<Business.Data.Branch_Info> get_all_Branch() =>   // MainViewModel.cs:165, MainViewModel.cs:195
        System.Linq.Enumerable.ToList(Dapper.SqlMapper.Query<Business.Data.Branch_Info>(InvPlusDbHelper.Instance.connection, "select * from Branch_Info"));
}
// StreamTextReader   sites: InvoiceDetailsReport.xaml.cs:583
public static partial class StreamTextReader {
    public static string ReadAll(System.IO.Stream reportStream) => ResourceText.Format("StreamTextReader.ReadAll", reportStream);   // InvoiceDetailsReport.xaml.cs:583
}
// StringCipher   sites: Utility.CustomFields.cs:367, Utility.CustomFields.cs:368
public static partial class StringCipher {
    public static GetInstanceGroup GetInstance() => new GetInstanceGroup();   // Utility.CustomFields.cs:367, Utility.CustomFields.cs:368
    public partial class GetInstanceGroup {
        public dynamic ConvertToLocalUSCulture(decimal p0) => default;
        public string StringHash(string p0, string p1) => ResourceText.Get("GetInstanceGroup.StringHash");
    }
}
// StringExtension   sites: LocationsViewModel.cs:265, LocationsViewModel.cs:317
public static partial class StringExtension {
    public static object GetDifferences(string oocString) => default;   // LocationsViewModel.cs:265, LocationsViewModel.cs:317
}
// StringHelper   sites: SalesItem.xaml.cs:57, SalesItem.xaml.cs:105, SalesItem.xaml.cs:117
// text helpers of the sales item dialog: values compared and read as their text
public static partial class StringHelper {
    public static new bool Equals(object value, object other) => string.Equals(value?.ToString(), other?.ToString(), System.StringComparison.Ordinal);   // SalesItem.xaml.cs:105, SalesItem.xaml.cs:117, SalesItem.xaml.cs:156
    public static bool IsNullOrWhitespace(object value) => string.IsNullOrWhiteSpace(System.Convert.ToString(value));   // SalesItem.xaml.cs:57
    public static int ToInteger(object value) => int.TryParse(System.Convert.ToString(value, System.Globalization.CultureInfo.InvariantCulture), System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture, out int number) ? number : 0;   // SalesItem.xaml.cs:195, SalesItem.xaml.cs:210, SalesItem.xaml.cs:246
    public static string Trim(object value) => System.Convert.ToString(value)?.Trim();   // SalesItem.xaml.cs:156, SalesItem.xaml.cs:156, SalesItem.xaml.cs:306
}
// StringJoiner   sites: NumberToWordsConverter.cs:27, UserAuthenticator.cs:19
public static partial class StringJoiner {
    // the roles of the listed users (ids of the users' key, arg0, comma-separated), with any further condition after
    public static string UsersRoleWhere(string arg0, string userIds, string condition) => "SELECT * FROM UsersRole WHERE UserID IN (" + (string.IsNullOrEmpty(userIds) ? "0" : userIds) + ") " + condition;   // UserAuthenticator.cs:19
}
// Strings   sites: SalesViewModel.FromEstimateOrWorkOrder.cs:144, SalesViewModel.FromEstimateOrWorkOrder.cs:157, SalesViewModel.FromEstimateOrWorkOrder.cs:208
public static partial class Strings {
    public static string AlphaNumeric => ResourceText.Get("Strings.AlphaNumeric");   // UCCustomFields.xaml.cs:162
    public static string CashSales => ResourceText.Get("Strings.CashSales");   // SalesViewModel.FromEstimateOrWorkOrder.cs:157, SalesViewModel.FromEstimateOrWorkOrder.cs:208, SalesViewModel.FromEstimateOrWorkOrder.cs:226
    public const string CommandSeperator = ";";   // UCCustomFields.xaml.cs:136 (a second separator the user may type; turned into commas)
    public const string CommaSeparator = ",";   // UCCustomFields.xaml.cs:106, UCCustomFields.xaml.cs:136, UCCustomFields.xaml.cs:136
    public static string ConfirmSave => ResourceText.Get("Strings.ConfirmSave");   // UCCustomFields.xaml.cs:74
    public static string CustomValueText => ResourceText.Get("Strings.CustomValueText");   // UCCustomFields.xaml.cs:109, UCCustomFields.xaml.cs:143, UCCustomFields.xaml.cs:145
    public static string EditComboValues => ResourceText.Get("Strings.EditComboValues");   // UCCustomFields.xaml.cs:111
    public static string EditCustomFieldsValues => ResourceText.Get("Strings.EditCustomFieldsValues");   // UCCustomFields.xaml.cs:82
    public static string Empty => ResourceText.Get("Strings.Empty");   // UCCustomFields.xaml.cs:147, UCCustomFields.xaml.cs:157, UCCustomFields.xaml.cs:166
    public static string NonstockAvailability => ResourceText.Get("Strings.NonstockAvailability");   // SalesViewModel.FromEstimateOrWorkOrder.cs:144
    public static string SavedSuccessfully => ResourceText.Get("Strings.SavedSuccessfully");   // UCCustomFields.xaml.cs:77
    public static string VoucherNoText => ResourceText.Get("Strings.VoucherNoText");   // UCCustomFields.xaml.cs:153
}
// StringTrimmer   sites: NumberToWordsConverter.cs:155
public static partial class StringTrimmer {
    public static string agfe(dynamic arg0, char[] arg1) => ResourceText.Format("StringTrimmer.agfe", arg0, arg1);   // NumberToWordsConverter.cs:155
}
// StringUtils   sites: StockJournal.xaml.cs:102, StockJournal.xaml.cs:129, StockJournal.xaml.cs:449
public static partial class StringUtils {
    // the editor's date (StockJournal.xaml.cs:495 passes it to FindJournal(long, DateTime))
    public static System.DateTime cStrDate(DevExpress.Xpf.Editors.DateEdit txtDate) => txtDate.DateTime;
    // as Visual Basic's Val: the whole number the text starts with (sign and digits after leading blanks), 0 where there is none
    public static long Val(object editValue) {   // StockJournal.xaml.cs:102, StockJournal.xaml.cs:129, StockJournal.xaml.cs:449
        string text = (System.Convert.ToString(editValue, System.Globalization.CultureInfo.InvariantCulture) ?? "").TrimStart();
        int end = text.Length > 0 && (text[0] == '-' || text[0] == '+') ? 1 : 0;
        while (end < text.Length && char.IsDigit(text[end])) end++;
        return long.TryParse(text.Substring(0, end), System.Globalization.NumberStyles.AllowLeadingSign, System.Globalization.CultureInfo.InvariantCulture, out long value) ? value : 0;
    }
}
// SubscriptionType   sites: MainWindow.MenuValidation.xaml.cs:144
public enum SubscriptionType { Laundry }
// SuperIcon   sites: InventoryService.TermSearch.cs:62, InventoryService.TermSearch.cs:101, InventoryService.TermSearch.cs:136
public static partial class SuperIcon {
    public static string SearchProblem { get; set; }   // InventoryService.TermSearch.cs:62, InventoryService.TermSearch.cs:101, InventoryService.TermSearch.cs:136
}
// TableConstants   sites: WorkOrderViewModel.cs:242, WorkOrderViewModel.cs:595
public static partial class TableConstants {
    public static dynamic ledgerSundryDebtor { get; set; }   // WorkOrderViewModel.cs:242, WorkOrderViewModel.cs:595
}
// TableKeyToken   sites: MainViewModel.Properties.cs:491, MainViewModel.Properties.cs:494, MainViewModel.Properties.cs:507
public static partial class TableKeyToken {
    public static System.Xml.Linq.XName RecentCompannies { get; set; }   // MainViewModel.Properties.cs:491, MainViewModel.Properties.cs:494
    public static string XmlFileRecentComapnies { get; set; }   // MainViewModel.Properties.cs:507
}
// TableName   sites: PurchaseItem.xaml.cs:175
public static partial class TableName {
    public static dynamic Items { get; set; }   // PurchaseItem.xaml.cs:175
}
// TaggedText`2   sites: MainViewModel.DashboardData.cs:208, MainViewModel.DashboardData.cs:267, MainViewModel.DashboardData.cs:281
public partial class TaggedText<T0,T1> {
    public TaggedText(object name, int count) { }
}
// TaskHelper   sites: RepositoryService.ItemsAndPurchases.cs:353
public static partial class TaskHelper {
    public static void RunTaskWithoutWait(System.Action arg0) { }   // RepositoryService.ItemsAndPurchases.cs:353
}
// TaxCategory   sites: Purchase.xaml.cs:148, Purchase.xaml.cs:150, Purchase.xaml.cs:155
public static partial class TaxCategory {
    public static decimal? ATV { get; set; }   // Purchase.xaml.cs:163
    public static decimal? ExciseDuty { get; set; }   // Purchase.xaml.cs:155
    public static decimal? GST { get; set; }   // Purchase.xaml.cs:172
    public static decimal? VAT { get; set; }   // Purchase.xaml.cs:148, Purchase.xaml.cs:150
}
// TaxvaluationType   sites: SettingsViewModel.cs:304, SettingsViewModel.cs:304
public enum TaxvaluationType { }   // SettingsViewModel.cs:304 lists its members (none is named in the code)
// TCPMessageType   sites: RepositoryService.EstimationsHeadsOrders.cs:170
public enum TCPMessageType { DataChanged }
// TextResources   sites: DateTimeExtensions.cs:15, DateTimeExtensions.cs:26
public static partial class TextResources {
    // the statements' null, as the date texts (DBDateString, DBDateTimeString) put it in place of a missing date
    public static string NullString => "NULL";   // DateTimeExtensions.cs:15, DateTimeExtensions.cs:26
}
// Texts   sites: UCInvoiceParameters.xaml.cs:30, UCInvoiceParameters.xaml.cs:38, UCInvoiceParameters.xaml.cs:51
public static partial class Texts {
    public static string Invoice => ResourceText.Get("Texts.Invoice");   // UCInvoiceParameters.xaml.cs:30
    public static string purchase => ResourceText.Get("Texts.purchase");   // UCInvoiceParameters.xaml.cs:38
    public static string purchaseReturn => ResourceText.Get("Texts.purchaseReturn");   // UCInvoiceParameters.xaml.cs:51
    public static string sale => ResourceText.Get("Texts.sale");   // UCInvoiceParameters.xaml.cs:61
    public static string saleReturn => ResourceText.Get("Texts.saleReturn");   // UCInvoiceParameters.xaml.cs:71
}
// TitleBarComFunction   sites: GSTExtract.xaml.cs:55
public static partial class TitleBarComFunction {
    public static string QCLocation => ResourceText.Get("TitleBarComFunction.QCLocation");   // GSTExtract.xaml.cs:55
}
// Tools   sites: StockbookReport.xaml.cs:107
public static partial class Tools {
    public static ExtensionsGroup Extensions { get; set; } = new ExtensionsGroup();   // StockbookReport.xaml.cs:107
    public partial class ExtensionsGroup {
        public ExtensionMethodsGroup ExtensionMethods { get; set; } = new ExtensionMethodsGroup();
        public partial class ExtensionMethodsGroup {
            public byte[] ReadFully(System.IO.Stream p0) => default;
        }
    }
}
// TraderBranchResolver   sites: StockbookViewModel.DelegatesAndUomMatchers.cs:23
public static partial class TraderBranchResolver {
    internal static long GetCode(SessionState arg0) => default;   // StockbookViewModel.DelegatesAndUomMatchers.cs:23
}
// Transaction_Head   sites: VoucherViewModel.cs:287
public static partial class Transaction_Head {
    public static object Voucher { get; set; }   // VoucherViewModel.cs:287
}
// TransactionTitle   sites: TradersViewModel.cs:158
public static partial class TransactionTitle {
    public static string Broker => ResourceText.Get("TransactionTitle.Broker");   // TradersViewModel.cs:158
}
// TransactionType   sites: PurchaseItem.xaml.cs:175
public static partial class TransactionType {
    public static PurchaseGroup Purchase { get; set; } = new PurchaseGroup();   // PurchaseItem.xaml.cs:175
    public partial class PurchaseGroup {
        public dynamic ToInt() => default;
    }
}
// TweakManager   sites: SendEmailDlg.Send.xaml.cs:125
public static partial class TweakManager {
    public static long MAX_ZIPFILE_SIZE { get; set; }   // SendEmailDlg.Send.xaml.cs:125
}
// TypeOfVoucher   sites: AccountInfoViewModel.cs:125
public static partial class TypeOfVoucher {
    public static dynamic Ledger { get; set; }   // AccountInfoViewModel.cs:125
}
// UI   sites: UCBackup.xaml.cs:279, UCBackup.xaml.cs:282, UCBackup.xaml.cs:291
public partial class UI {
    public static UI Instance { get; set; } = new UI();
    public string DoYouWanttoSaveTheBackupDetails { get; set; }   // UCBackup.xaml.cs:282
    // the Drive button's caption while it starts the backup tool (UCBackup.xaml shows it at first)
    public string DriveBackUp => ResourceText.Get("UI.DriveBackUp");   // UCBackup.xaml.cs:320, UCBackup.xaml.cs:360, UCBackup.xaml.cs:382
    public string MessageBackupDetailsSaved { get; set; }   // UCBackup.xaml.cs:291
    public string MessageBackUpPathIsInvalidPleaseSelectVaildPath { get; set; }   // UCBackup.xaml.cs:279
    public string MessageBackUpScheduleCreated { get; set; }   // UCBackup.xaml.cs:448
    public string MessageBackupScheduleRemoved { get; set; }   // UCBackup.xaml.cs:528
}
// UIHelper   sites: StockbookReport.xaml.cs:104, StockbookReport.xaml.cs:484
public static partial class UIHelper {
    public static Business.Data.Layout_Info GetNewLayout() => default;   // StockbookReport.xaml.cs:104, StockbookReport.xaml.cs:484
}
// UnitTypeDescriptionProvider   sites: StockbookViewModel.DelegatesAndUomMatchers.cs:133, StockbookViewModel.DelegatesAndUomMatchers.cs:143, StockbookViewModel.DelegatesAndUomMatchers.cs:153
public static partial class UnitTypeDescriptionProvider {
    public static string GetDescription(dynamic s) => default;   // StockbookViewModel.DelegatesAndUomMatchers.cs:133, StockbookViewModel.DelegatesAndUomMatchers.cs:143, StockbookViewModel.DelegatesAndUomMatchers.cs:153
}
// UnitTypeNameProvider   sites: InventoryService.UnitAndQuicklinkCache.cs:56, InventoryService.UnitAndQuicklinkCache.cs:61, InventoryService.UnitAndQuicklinkCache.cs:74
public static partial class UnitTypeNameProvider {
    // the unit type's name (the name the inventory service searches unit types by)
    public static string GetName(Business.Data.Unit_type unitType) => unitType?.TypeName;   // InventoryService.UnitAndQuicklinkCache.cs:56, InventoryService.UnitAndQuicklinkCache.cs:61, InventoryService.UnitAndQuicklinkCache.cs:74
}
// UnLicense   sites: Utility.Reports.cs:103
public partial class UnLicense {
    public dynamic ShowDialog() => default;   // Utility.Reports.cs:104
}
// UomCodeSelector   sites: StockbookViewModel.DelegatesAndUomMatchers.cs:525, StockbookViewModel.DelegatesAndUomMatchers.cs:530, StockbookViewModel.DelegatesAndUomMatchers.cs:535
public static partial class UomCodeSelector {
    public static long GetUomCode(Business.Data.Item_uom altUnitMatch) => default;   // StockbookViewModel.DelegatesAndUomMatchers.cs:525, StockbookViewModel.DelegatesAndUomMatchers.cs:530, StockbookViewModel.DelegatesAndUomMatchers.cs:535
}
// UpdateTypeEnum   sites: UnitViewModel.cs:133, UnitViewModel.cs:164, UnitViewModel.cs:186
public enum UpdateTypeEnum { Add = 1, Update = 2, Delete = 3 }
// UploadIdGetter   sites: PurchaseViewModel.Predicates.cs:111, PurchaseViewModel.Predicates.cs:116
public static partial class UploadIdGetter {
    public static int GetRowNo(Business.Data.UploadDataContract s) => s.RowNo;   // PurchaseViewModel.Predicates.cs:111, PurchaseViewModel.Predicates.cs:116
}
// UploadValueGetter   sites: PurchaseViewModel.Predicates.cs:132, PurchaseViewModel.Predicates.cs:139, PurchaseViewModel.Predicates.cs:146
public static partial class UploadValueGetter {
    // the value the uploaded sheet holds in that column
    public static string GetValue(Business.Data.UploadDataContract columnSelected) => columnSelected?.ColumnValue;   // PurchaseViewModel.Predicates.cs:132, PurchaseViewModel.Predicates.cs:139, PurchaseViewModel.Predicates.cs:146
}
// UserAccessIds   sites: ReportsViewModel.cs:81, ReportsViewModel.cs:164
public enum UserAccessIds { Approve_Sales_Invoice }   // ReportsViewModel.cs:81, ReportsViewModel.cs:164
// UserHelper   sites: UsersViewModel.cs:351
public static partial class UserHelper {
    // gives the role to the user of that id (the save then writes it under the user)
    public static Business.Data.UsersRole UpdateUserRole(Business.Data.UsersRole s, long id) { s.Users_ID = id; return s; }   // UsersViewModel.cs:351
}
// UserMessages   sites: SalesDetails.xaml.cs:260, SalesDetails.xaml.cs:260, SalesDetails.xaml.cs:272
public static partial class UserMessages {
    public static string COUPON_APPLIED => ResourceText.Get("UserMessages.COUPON_APPLIED");   // SalesDetails.xaml.cs:428
    public static string COUPON_NOT_APPLIED => ResourceText.Get("UserMessages.COUPON_NOT_APPLIED");   // SalesDetails.xaml.cs:433
    public static string IMPORT_SUCCESS => ResourceText.Get("UserMessages.IMPORT_SUCCESS");   // SalesDetails.xaml.cs:458, SalesDetails.xaml.cs:471
    public static string InfoMessage => ResourceText.Get("UserMessages.InfoMessage");   // SalesDetails.xaml.cs:260, SalesDetails.xaml.cs:272, SalesDetails.xaml.cs:278
    public static string OPERATION_CANCEL => ResourceText.Get("UserMessages.OPERATION_CANCEL");   // SalesDetails.xaml.cs:260, SalesDetails.xaml.cs:278
    public static string PRINT_CANCEL => ResourceText.Get("UserMessages.PRINT_CANCEL");   // SalesDetails.xaml.cs:317
}
// UserRights   sites: StockbookReport.xaml.cs:70, StockbookReport.xaml.cs:202, StockbookReport.xaml.cs:203
public static partial class UserRights {
    public static bool OptionAutoCorrectStock() => default;   // StockbookReport.xaml.cs:202
    public static bool OptionDisplayLocationForAll() => default;   // StockbookReport.xaml.cs:70, StockbookReport.xaml.cs:424
    public static bool OptionUpdateStockInRealTime() => default;   // StockbookReport.xaml.cs:203
}
// UserRightsParent   sites: StockSummaryReport.xaml.cs:47, StockSummaryReport.xaml.cs:49, StockSummaryReport.xaml.cs:356
public static partial class UserRightsParent {
    public static bool RolePermission(dynamic uSR__REPORT_STOCK_SUMMARY, dynamic uSR_ADDITIONAL_STOCK_SUMMARY__HIDE_VALUE_IN_REPORT) => default;   // StockSummaryReport.xaml.cs:47, StockSummaryReport.xaml.cs:49, StockSummaryReport.xaml.cs:356
}
// Utilities   sites: InventoryService.GettersAndSearch.cs:25, InventoryService.GettersAndSearch.cs:40, InventoryService.GettersAndSearch.cs:51
public static partial class Utilities {
    // runs the operation while holding the gate; an operation started inside another one on the same gate (a search that
    // reads the cached list) runs straight away instead of waiting for itself
    public static async System.Threading.Tasks.Task<T> ExecuteLockedOperationAsync<T>(System.Threading.SemaphoreSlim gate, System.Func<System.Threading.Tasks.Task<T>> operation, string operationName) {   // InventoryService.GettersAndSearch.cs:25, InventoryService.GettersAndSearch.cs:40, InventoryService.GettersAndSearch.cs:51
        for (var held = heldGates.Value; held != null; held = held.Outer)
            if (held.Gate == gate) return await operation();
        await gate.WaitAsync();
        var outer = heldGates.Value;
        heldGates.Value = new HeldGate { Gate = gate, Outer = outer };
        try { return await operation(); }
        finally { heldGates.Value = outer; gate.Release(); }
    }
    private sealed class HeldGate { public System.Threading.SemaphoreSlim Gate; public HeldGate Outer; }
    private static readonly System.Threading.AsyncLocal<HeldGate> heldGates = new System.Threading.AsyncLocal<HeldGate>();
    public static string GetTitle(dynamic physicalStock) => default;   // PhysicalStock.xaml.cs:29
    public static GlobalGroup Global { get; set; } = new GlobalGroup();   // FinancialReportViewModel.cs:97
    public partial class GlobalGroup {
        // the signed-in user's branch
        public long CurrentBranchId => ((System.Threading.Thread.CurrentPrincipal as CustomPrincipal)?.Identity as CustomIdentity)?.BranchId ?? 0;
    }
    public static GlobalPropertyGroup GlobalProperty { get; set; } = new GlobalPropertyGroup();   // FinancialReportViewModel.cs:153, FinancialReportViewModel.cs:581, FinancialReportViewModel.cs:581
    public partial class GlobalPropertyGroup {
        // the open company's settings: its defaults row (ID = the row's id)
        public GetAppSettingGroup GetAppSetting() => appSetting;
        private readonly GetAppSettingGroup appSetting = new GetAppSettingGroup();
        public partial class GetAppSettingGroup {
            // the company's defaults as the master data holds them, unless a report has read them afresh
            public Business.Data.defaults Defaults { get => defaults ?? InventoryPlus.Service.ServiceFactory.MasterData.GetDefaultSettings(); set => defaults = value; }
            private Business.Data.defaults defaults;
            public long ID => Dapper.SqlMapper.ExecuteScalar<long>(InvPlusDbHelper.Instance.connection, "select ID from defaults order by ID limit 1");
        }
    }
    public static MessageBoxGroup MessageBox { get; set; } = new MessageBoxGroup();   // SalesEntry.SearchKeys.xaml.cs:173, SalesEntry.SearchKeys.xaml.cs:189, SalesEntry.SearchKeys.xaml.cs:263
    public partial class MessageBoxGroup {
        public void ShowError(dynamic p0, dynamic p1) { }
    }
    public static void SetListBoxSelectedItemByIndex(DevExpress.Xpf.Editors.ListBoxEdit lstAvailableFields, int arg1) { }   // FileTemplateDlg.xaml.cs:170, FileTemplateDlg.xaml.cs:182
}
// UtilityFunctions   sites: SendEmailDlg.DiagnosticsAndSizes.xaml.cs:129, SendEmailDlg.DiagnosticsAndSizes.xaml.cs:172, SendEmailDlg.DiagnosticsAndSizes.xaml.cs:173
public static partial class UtilityFunctions {
    // the message of the exception and of its inner exceptions, one a line
    public static string GetExtendedMessage(System.Exception ex) {   // SendEmailDlg.DiagnosticsAndSizes.xaml.cs:129, SendEmailDlg.DiagnosticsAndSizes.xaml.cs:378
        var text = new System.Text.StringBuilder();
        for (var e = ex; e != null; e = e.InnerException) text.AppendLine(e.Message);
        return text.ToString().TrimEnd();
    }
    public static byte[] GetFileBytes(string fullName) => System.IO.File.ReadAllBytes(fullName);   // SendEmailDlg.DiagnosticsAndSizes.xaml.cs:205, SendEmailDlg.DiagnosticsAndSizes.xaml.cs:358
    public static System.IO.FileInfo GetFileInfo(string f) => new System.IO.FileInfo(f);   // SendEmailDlg.DiagnosticsAndSizes.xaml.cs:172, SendEmailDlg.DiagnosticsAndSizes.xaml.cs:173, SendEmailDlg.DiagnosticsAndSizes.xaml.cs:305
}
// UtilityMessage   sites: MaterialOutRegister.xaml.cs:189, MaterialOutRegister.xaml.cs:227, MaterialOutRegister.xaml.cs:348
public static partial class UtilityMessage {
    public static string BatchSelectionTitle => ResourceText.Get("UtilityMessage.BatchSelectionTitle");   // MaterialOutRegister.xaml.cs:227
    public static string DeletedMessage => ResourceText.Get("UtilityMessage.DeletedMessage");   // MaterialOutRegister.xaml.cs:460
    public static string DeleteQuestionMessage => ResourceText.Get("UtilityMessage.DeleteQuestionMessage");   // MaterialOutRegister.xaml.cs:453
    public static string InformationMessageTitle => ResourceText.Get("UtilityMessage.InformationMessageTitle");   // MaterialOutRegister.xaml.cs:361, MaterialOutRegister.xaml.cs:380, MaterialOutRegister.xaml.cs:460
    public static string OperationWarningTitle => ResourceText.Get("UtilityMessage.OperationWarningTitle");   // MaterialOutRegister.xaml.cs:348, MaterialOutRegister.xaml.cs:367, MaterialOutRegister.xaml.cs:448
    public static string QuestionMessage5 => ResourceText.Get("UtilityMessage.QuestionMessage5");   // MaterialOutRegister.xaml.cs:353
    public static string QuestionMessage6 => ResourceText.Get("UtilityMessage.QuestionMessage6");   // MaterialOutRegister.xaml.cs:372
    public static string QuestionMessage9 => ResourceText.Get("UtilityMessage.QuestionMessage9");   // MaterialOutRegister.xaml.cs:429
    public static string QuestionMessageTitle => ResourceText.Get("UtilityMessage.QuestionMessageTitle");   // MaterialOutRegister.xaml.cs:353, MaterialOutRegister.xaml.cs:372, MaterialOutRegister.xaml.cs:430
    public static string SavedMessage => ResourceText.Get("UtilityMessage.SavedMessage");   // MaterialOutRegister.xaml.cs:380
    public static string StockNotAvailableMessage => ResourceText.Get("UtilityMessage.StockNotAvailableMessage");   // MaterialOutRegister.xaml.cs:189
    public static string UpdatedMessage => ResourceText.Get("UtilityMessage.UpdatedMessage");   // MaterialOutRegister.xaml.cs:361
    public static string WarningMessage5 => ResourceText.Get("UtilityMessage.WarningMessage5");   // MaterialOutRegister.xaml.cs:348, MaterialOutRegister.xaml.cs:367, MaterialOutRegister.xaml.cs:448
    public static string WarningMessageTitle => ResourceText.Get("UtilityMessage.WarningMessageTitle");   // MaterialOutRegister.xaml.cs:454
}
// Utils   sites: AccountInfoViewModel.cs:96, AccountInfoViewModel.cs:125, AccountInfoViewModel.cs:125
public static partial class Utils {
    public static TextUtilsGroup TextUtils { get; set; } = new TextUtilsGroup();   // ItemBundleDlg.xaml.cs:86, ItemBundleDlg.xaml.cs:109, ItemBundleDlg.xaml.cs:133
    public partial class TextUtilsGroup {
        public string GetInterpolatedResource(string p0, string p1) => default;
    }
    // a flag as the number text the heads keep (IncludeFC: "1" or "0")
    public static string ToInt(bool value) => value ? "1" : "0";   // AccountInfoViewModel.cs:196, AccountInfoViewModel.cs:227
    // a value as a number (none: 0)
    public static long ToLong(object value) => value == null ? 0 : value.ToLong();   // AccountInfoViewModel.cs:96, AccountInfoViewModel.cs:125, AccountInfoViewModel.cs:125
}
// UtilsManager   sites: RepositoryService.BranchesAndReports.cs:205
public partial class UtilsManager {
    public static UtilsManager Instance { get; set; } = new UtilsManager();
    public dynamic ApplicationAccessLevel { get; set; }   // RepositoryService.BranchesAndReports.cs:205
}
// V1Crypto   sites: VoucherViewModel.DeleteAndLayout.cs:35
public partial class V1Crypto {
    public static V1Crypto Instance { get; set; } = new V1Crypto();
    public object Encrypt(string jString) => default;   // VoucherViewModel.DeleteAndLayout.cs:35
}
// Validations   sites: Purchase.ToolbarHandlers.xaml.cs:50
public static partial class Validations {
    public static string InvalidPermission { get; set; }   // Purchase.ToolbarHandlers.xaml.cs:50
}
// ValueLabel   sites: SalesEntry.Save.xaml.cs:76
public enum ValueLabel { YES }
// Variables   sites: RepositoryService.BranchesAndReports.cs:77, RepositoryService.BranchesAndReports.cs:176, RepositoryService.BranchesAndReports.cs:186
public static partial class Variables {
    public static dynamic TBL_defaults { get; set; }   // RepositoryService.BranchesAndReports.cs:77
    public static string TBL_Reports { get; set; }   // RepositoryService.BranchesAndReports.cs:176, RepositoryService.BranchesAndReports.cs:186, RepositoryService.BranchesAndReports.cs:207
}
// VarSession   sites: GeneralLedgerViewModel.TaxAndBrokerageReports.cs:27, GeneralLedgerViewModel.TaxAndBrokerageReports.cs:29, GeneralLedgerViewModel.TaxAndBrokerageReports.cs:33
public static partial class VarSession {
    public static DefaultsGroup Defaults { get; set; } = new DefaultsGroup();   // GeneralLedgerViewModel.TaxAndBrokerageReports.cs:27, GeneralLedgerViewModel.TaxAndBrokerageReports.cs:29, GeneralLedgerViewModel.TaxAndBrokerageReports.cs:33
    public partial class DefaultsGroup {
        public string HSNCodePrefix { get; set; }
    }
    public static UserGroup User { get; set; } = new UserGroup();   // GeneralLedgerViewModel.TaxAndBrokerageReports.cs:98, GeneralLedgerViewModel.TaxAndBrokerageReports.cs:237, GeneralLedgerViewModel.TaxAndBrokerageReports.cs:353
    public partial class UserGroup {
        public long ActiveTenantId { get; set; }
    }
}
// Verbiages   sites: Purchase.ToolbarHandlers.xaml.cs:50, Purchase.ToolbarHandlers.xaml.cs:214, Purchase.ToolbarHandlers.xaml.cs:214
public static partial class Verbiages {
    public static string Calculated => ResourceText.Get("Verbiages.Calculated");   // Purchase.ToolbarHandlers.xaml.cs:214
    public static string Discount => ResourceText.Get("Verbiages.Discount");   // Purchase.ToolbarHandlers.xaml.cs:214
    public static string InvalidPermission => ResourceText.Get("Verbiages.InvalidPermission");   // Purchase.ToolbarHandlers.xaml.cs:50
}
// ViewHelper   sites: SalesItem.xaml.cs:160
public static partial class ViewHelper {
    public static bool IsTransactionNew(Business.Data.Sales_Ledger salesLedger) => default;   // SalesItem.xaml.cs:160
}
// ViewModelBinder   sites: MaterialMovementReport.xaml.cs:32
public static partial class ViewModelBinder {
    public static void Bind(InventoryPlus.Views.Reports.MaterialMovementReport arg0, InventoryPlus.ViewModel.MaterialMovementViewModel viewModel2) { }   // MaterialMovementReport.xaml.cs:32
}
// ViewNav   sites: Purchase.SaveLoadImport.xaml.cs:114
// a dialog shown over the program's main window until it is closed
public static partial class ViewNav {
    public static void OpenDialog(InventoryPlus.Views.PurchaseImport dlg) {   // Purchase.SaveLoadImport.xaml.cs:114
        dlg.Owner = System.Windows.Application.Current?.MainWindow;
        dlg.ShowDialog();
    }
}
// VocSeries   sites: PurchaseViewModel.LineItemAndSave.cs:505
public partial class VocSeries {
    public static VocSeriesCollectionGroup VocSeriesCollection { get; set; } = new VocSeriesCollectionGroup();   // PurchaseViewModel.LineItemAndSave.cs:419, PurchaseViewModel.LineItemAndSave.cs:419, PurchaseViewModel.LineItemAndSave.cs:419
    public partial class VocSeriesCollectionGroup {
        public InstanceGroup Instance { get; set; } = new InstanceGroup();
        public partial class InstanceGroup {
            public dynamic GetValMaster(string p0) => default;
        }
    }
}
// Voucher_Type   sites: VoucherViewModel.cs:375
public static partial class Voucher_Type {
    public static object Payment { get; set; }   // VoucherViewModel.cs:375
}
// VoucherSource   sites: TaxReport.xaml.cs:175, TaxReport.xaml.cs:183, TaxReport.xaml.cs:191
public static partial class VoucherSource {
    public static dynamic PURCHASE_INVOICE { get; set; }   // TaxReport.xaml.cs:175, TaxReport.xaml.cs:301
    public static dynamic PURCHASE_RETURN_INVOICE { get; set; }   // TaxReport.xaml.cs:183, TaxReport.xaml.cs:304
    public static dynamic SALES_INVOICE { get; set; }   // TaxReport.xaml.cs:191, TaxReport.xaml.cs:307
    public static dynamic SALES_RETURN_INVOICE { get; set; }   // TaxReport.xaml.cs:200, TaxReport.xaml.cs:310
}
// Where   sites: EstimationTransaction.xaml.cs:104, EstimationTransaction.xaml.cs:105, EstimationTransaction.xaml.cs:117
public static partial class Where {
    public static string ShowCriteria(dynamic moreEqual, string arg1, dynamic dateTime, string iNVENTORY_DATE_FORMAT = default, string arg4 = default, string searchCriteria = default) => default;   // EstimationTransaction.xaml.cs:104, EstimationTransaction.xaml.cs:105, EstimationTransaction.xaml.cs:117
}
// WindowActivator   sites: MainWindow.InitialLoading.cs:85
public static partial class WindowActivator {
    public static void Activate(InventoryPlus.MainWindow window) => window?.Activate();   // MainWindow.InitialLoading.cs:85
}
// WindowManager   sites: GSTExtract.xaml.cs:70
public static partial class WindowManager {
    public static void CloseActiveWindow(InventoryPlus.Views.Others.GSTExtract arg0) { }   // GSTExtract.xaml.cs:70
}
// WindowPresenter   sites: MainWindow.cs:34, MainWindow.cs:37
public static partial class WindowPresenter {
    public static void Present(System.Windows.Window salesDialog) => salesDialog.Show();   // MainWindow.cs:34, MainWindow.cs:37
}
// Windows   sites: SendEmailDlg.xaml.cs:105, SendEmailDlg.xaml.cs:106, SendEmailDlg.xaml.cs:115
public static partial class Windows {
    public static CommonGroup Common { get; set; } = new CommonGroup();   // SendEmailDlg.xaml.cs:105, SendEmailDlg.xaml.cs:106, SendEmailDlg.xaml.cs:115
    public partial class CommonGroup {
        public GlobalManagerGroup GlobalManager { get; set; } = new GlobalManagerGroup();
        public partial class GlobalManagerGroup {
            public InstanceGroup Instance { get; set; } = new InstanceGroup();
            public partial class InstanceGroup {
                public GlobalPropertyGroup GlobalProperty { get; set; } = new GlobalPropertyGroup();
                public partial class GlobalPropertyGroup {
                    // the open company (its master data) and its id
                    public Business.Data.company company => InventoryPlus.Service.ServiceFactory.MasterData.GetCompanySettings();
                    public dynamic company_id => Business.Data.Common.GlobalProperty.CompanyId;
                }
            }
        }
    }
}
// WorkOrderValueTypes   sites: WorkOrderManagement.xaml.cs:826, WorkOrderManagement.xaml.cs:838
public enum WorkOrderValueTypes { Item_Cost, Material_Cost }
// WPF   sites: 
public partial class WPF {
    public dynamic MessageBoxWindow { get; set; }   // ServiceCalendar.xaml.cs:76, ServiceCalendar.xaml.cs:100, ServiceCalendar.xaml.cs:244
}
// XRTool   sites: 
public partial class XRTool {
    public void LoadLayoutFromXmlStream(DevExpress.XtraReports.UI.XtraReport _materialOutNote, System.IO.Stream layout) { }   // MaterialMovementViewModel.cs:191, MaterialMovementViewModel.cs:212
}
