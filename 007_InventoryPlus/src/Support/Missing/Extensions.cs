// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// EXT   sites: 
internal static partial class MissingExtensions {
    // an enum value's [Description] text, else its name (CompanyCreate.xaml.cs:38)
    public static string GetDescriptionOrValue(this System.Enum value) {
        var field = value.GetType().GetField(value.ToString());
        var attr = field == null ? null : (System.ComponentModel.DescriptionAttribute)System.Attribute.GetCustomAttribute(field, typeof(System.ComponentModel.DescriptionAttribute));
        return attr?.Description ?? value.ToString();
    }
    public static string GetDisplayText(this System.Enum value) => GetDescriptionOrValue(value);   // WorkOrderViewModel.cs:273
    // a text builder starting with the text (MainViewModel.RegistrationAndBackup.cs:201)
    public static System.Text.StringBuilder Sb(this string value) => new System.Text.StringBuilder(value);
    // a text, or the given default where it is empty (CallSiteHolder.SyncData.cs:320)
    public static string DefaultIfEmpty(this string value, string defaultValue) => string.IsNullOrEmpty(value) ? defaultValue : value;
    public static void AddDesignerParameters(this DevExpress.XtraReports.UI.XtraReport value, string reportName) { }   // ReportBuilder.xaml.cs:142
    public static void AddItems(this System.Collections.Generic.List<Business.Data.Items_StockReports> value, System.Collections.Generic.List<Business.Data.Items_StockReports> items) { if (items != null) value.AddRange(items); }   // ProcessReportDelivery.cs:86
    // fills the list and selects its first entry
    public static void AddItemsAndSetSelectedItem(this DevExpress.Xpf.Editors.ComboBoxEdit value, dynamic langColl) { value.ItemsSource = (System.Collections.IEnumerable)langColl; value.SelectedIndex = 0; }   // frmUsers.xaml.cs:53, frmUsers.xaml.cs:54, frmUsers.xaml.cs:55
    // the table's rows
    public static System.Collections.Generic.List<dynamic> AsEnumerable(this System.Data.DataTable value) => System.Linq.Enumerable.ToList(System.Linq.Enumerable.Cast<dynamic>(value.Rows));   // Dashboard.xaml.cs:242, Dashboard.xaml.cs:305
    // the items in runs of at most size, in order (120 items by 50: 50, 50, 20)   StockbookReport.xaml.cs:297, GledgerReport.xaml.cs:503, FinancialReportViewModel.cs:805
    public static System.Collections.Generic.IEnumerable<System.Collections.Generic.List<T>> Batch<T>(this System.Collections.Generic.IEnumerable<T> value, int size) {
        var run = new System.Collections.Generic.List<T>(size);
        foreach (T item in value) { run.Add(item); if (run.Count == size) { yield return run; run = new System.Collections.Generic.List<T>(size); } }
        if (run.Count > 0) yield return run;
    }
    public static void Clear(this string value) { }   // SalesViewModel.FindSale.cs:139
    // whether the theme map names the theme (as key or as value)   LoginWindow.xaml.cs:284
    public static bool Contains(this System.Collections.Generic.Dictionary<string, string> value, string selectedTheme) => value != null && selectedTheme != null && (value.ContainsKey(selectedTheme) || value.ContainsValue(selectedTheme));
    public static decimal ConvertStringToDecimal_Type(this decimal? value) => value ?? 0m;   // StockbookViewModel.ItemWiseStock.cs:119, StockbookViewModel.ItemWiseStock.cs:149, StockbookViewModel.ItemWiseStock.cs:180
    public static decimal ConvertStringToDecimal_Type(this long value) => value;   // StockbookViewModel.ItemWiseStock.cs:119, StockbookViewModel.ItemWiseStock.cs:149, StockbookViewModel.ItemWiseStock.cs:180
    public static string ConvertToString(this System.Text.StringBuilder value) => value?.ToString() ?? string.Empty;   // DiscountViewModel.cs:358, DiscountViewModel.cs:358
    public static int Count(this long value) => default;   // RepositoryService.ItemsAndPurchases.cs:295
    public static System.Collections.Generic.List<Business.Data.Custom_field_master> CustomQuerySingle(this System.Collections.Generic.List<Business.Data.Custom_field_master> value, string arg0) => default;   // SalesViewModel.FromEstimateOrWorkOrder.cs:56, SalesViewModel.FromEstimateOrWorkOrder.cs:133, SalesViewModel.FromEstimateOrWorkOrder.cs:177
    public static void DebugThis(this NLog.Logger value, string message) => value.Debug(message);   // AppStartup.PluginLoading.cs:138, AppStartup.PluginLoading.cs:148, AppStartup.PluginLoading.cs:149
    public static string Description(this Business.Data.Constants.SyncModule value) => GetDescriptionOrValue(value);   // LocationsViewModel.cs:455
    public static string DescriptiveName(this Business.Data.Constants.BrokerageType value) => GetDescriptionOrValue(value);   // SalesViewModel.OnLoad.cs:46
    // drops the loaded rates
    public static void Dispose(this System.Collections.Generic.List<Business.Data.Item_rates> value) => value.Clear();   // ViewModelFactory.cs:350
    // the value's text equals the other's, letter case aside   SalesEntry.xaml.cs:69, SalesEntry.xaml.cs:71
    public static bool EqualsEx(this object value, object item) => string.Equals(value?.ToString(), item?.ToString(), System.StringComparison.OrdinalIgnoreCase);
    public static void ErrorThis(this NLog.Logger value, System.Exception ex, string message) => value.Error(ex, message);   // AppStartup.PluginLoading.cs:114, AppStartup.PluginLoading.cs:126, AppStartup.PluginLoading.cs:156
    public static System.Collections.Generic.List<Business.Data.Custom_field_master> Filter(this System.Collections.Generic.List<Business.Data.Custom_field_master> value, int arg0, int arg1) => default;   // PurchaseViewModel.LoadAndClear.cs:153, PurchaseViewModel.LoadAndClear.cs:154
    public static System.Collections.Generic.List<Business.Data.Custom_field_master> FilterCustomFields(this System.Collections.Generic.List<Business.Data.Custom_field_master> value, int arg0, int arg1, int arg2) => default;   // EstimationViewModel.cs:616, EstimationViewModel.cs:618
    // the company header (company_Info row) of the open company
    public static Business.Data.company_Info FirstOrDefault(this Business.Data.company value) => RepositoryServiceRouter.Instance.GetCompanyHeader("select * from company_Info");   // Utility.Reports.cs:174
    public static string fix_any1ReportWhareClause(this string value, string arg0 = default) => default;   // AnalysisViewModel.cs:124, AnalysisViewModel.cs:129, AnalysisViewModel.cs:136
    // the text with the id in its {0}
    public static string FormatString(this string value, long id) => string.Format(System.Globalization.CultureInfo.InvariantCulture, value, id);   // DiscountViewModel.cs:103, DiscountViewModel.cs:296
    public static dynamic Get(this DevExpress.Xpf.Editors.DateEdit value) => default;   // GSTExtract.HsnSection.xaml.cs:28, GSTExtract.HsnSection.xaml.cs:28
    public static dynamic GetAuditDataOnUpate(this System.Text.StringBuilder value, string old, Business.Data.Heads selectedItem) => default;   // AccountInfoViewModel.cs:261, AccountInfoViewModel.cs:308
    public static long GetColumnNameFromFriendlyName(this Business.Data.Custom_field_master value) => default;   // SalesDetails.xaml.cs:205
    public static System.Collections.Generic.List<Business.Data.Custom_field_master> GetCustomFieldMasterHeader(this System.Collections.Generic.List<Business.Data.Custom_field_master> value, int arg0, int arg1, int arg2) => default;   // WorkOrderViewModel.cs:338, WorkOrderViewModel.cs:341
    public static string GetDataForCustomModifyHistory(this System.Text.StringBuilder value) => default;   // BrokerageViewModel.cs:236, BrokerageViewModel.cs:276
    public static string GetDescription(this Business.Data.Constants.SyncModule value) => GetDescriptionOrValue(value);   // DBSync.cs:189
    public static string GetDescription(this Business.Data.Constants.SyncOperations value) => GetDescriptionOrValue(value);   // DBSync.cs:189
    public static dynamic GetDiscountValue(this Business.Data.Discount_Coupon value) => default;   // LoyaltyRedeem.xaml.cs:53, LoyaltyRedeem.xaml.cs:92
    public static dynamic GetEnumIndex(this System.Windows.Controls.Button value) => default;   // SalesEntry.SearchKeys.xaml.cs:30, SalesEntry.SearchKeys.xaml.cs:176, SalesEntry.SearchKeys.xaml.cs:194
    public static dynamic GetGridSetting(this DevExpress.Xpf.Grid.GridControl value, dynamic name) => default;   // PersonIncharge.xaml.cs:141, PersonIncharge.xaml.cs:147, PersonIncharge.xaml.cs:253
    public static dynamic GetGuid(this System.Reflection.Assembly value) => default;   // SingleInstanceGuard.cs:15
    // the id of the security question chosen at this list position (the question lists are numbered from 1), as the
    // user record keeps it
    public static object GetIndex(this int value) => (value + 1).ToString();   // UsersForgetPassword.xaml.cs:99, UsersForgetPassword.xaml.cs:100, UsersForgetPassword.xaml.cs:107
    public static Business.Data.Purchase_invoice GetItemAt(this System.Collections.ObjectModel.ObservableCollection<Business.Data.Purchase_invoice> value, int selectedIndex) => default;   // PurchaseViewModel.LineItemAndSave.cs:317
    public static dynamic GetItemSearchFieldValue(this Business.Data.Items value, Business.Data.Constants.ItemSearchField fieldValue) => default;   // InventoryService.GettersAndSearch.cs:183, InventoryService.GettersAndSearch.cs:199, InventoryService.GettersAndSearch.cs:200
    public static object GetLoyaltyBalance(this Business.Data.Heads value) => default;   // LoyaltyRedeem.xaml.cs:44, LoyaltyRedeem.xaml.cs:67
    public static dynamic GetLoyaltyRedeemAmount(this Business.Data.Sales_header value) => default;   // LoyaltyRedeem.xaml.cs:67, LoyaltyRedeem.xaml.cs:76
    // a message of the language's table by key; the tables are not in the repository, so the key (as ResourceText gives it)
    public static string GetMessage(this System.Windows.Markup.XmlLanguage value, string key) => ResourceText.Get(key);   // Home.Loading.xaml.cs:104
    // the text itself ("" for none)
    public static string GetString(this string value) => value ?? string.Empty;   // UsersForgetPassword.xaml.cs:41, UsersForgetPassword.xaml.cs:45, UsersForgetPassword.xaml.cs:45
    // the text trimmed ("" for none)
    public static string GetTrimmedIfNoString(this string value) => value?.Trim() ?? string.Empty;   // Purchase.Delete.xaml.cs:64
    public static dynamic GetValidationExceptions(this System.Exception value) => default;   // SalesViewModel.ShareInvoice.cs:139
    public static dynamic GetValueOrDefault(this string value, dynamic today = default) => default;   // GeneralLedgerViewModel.BrokerLedgerRows.cs:23, SalesViewModel.AddressCheckAndPrintCopies.cs:80, SalesViewModel.AddressCheckAndPrintCopies.cs:82
    public static void HandleExceptions(this NLog.Logger value, System.Exception ex, string message) => value.Error(ex, message);   // MasterDataService.ListCacheAddRemove.cs:55, MasterDataService.ListCacheAddRemove.cs:87, MasterDataService.ListCacheAddRemove.cs:116
    public static bool IsCash(this Business.Data.Heads value) => default;   // LoyaltyRedeem.xaml.cs:73
    // a value is still required: the text is empty
    public static bool IsRequired(this string value) => string.IsNullOrWhiteSpace(value);   // SettingsViewModel.cs:336, SettingsViewModel.cs:350, SettingsViewModel.cs:361
    // the amount rounded to the configured number of decimals
    public static decimal? IsRounding(this decimal value, dynamic decimals) => System.Math.Round(value, (int)System.Convert.ToInt32(decimals));   // GeneralLedgerViewModel.BrokerLedgerRows.cs:93
    public static dynamic LanguageString(this long value) => default;   // PurchaseItem.xaml.cs:120
    public static void LoadLayoutFromStream(this DevExpress.XtraReports.UI.XtraReport value, System.IO.Stream stream) => StaticHolder356.LoadLayout(value, stream);   // ServiceReport.xaml.cs:309
    public static dynamic QueryParser(this string value, string arg0) => default;   // MaterialMovementViewModel.cs:859
    public static void RefreshSplFieldsValue(this System.Windows.Controls.ContentControl value, Business.Data.Purchase_invoice selectedPurchaseInvoice) { }   // PurchaseItem.xaml.cs:168, PurchaseItem.xaml.cs:169, PurchaseItem.xaml.cs:170
    public static void ResetSerial(this System.Collections.ObjectModel.ObservableCollection<Business.Data.Heads> value, int arg0, Business.Data.Heads arg1) { }   // BrokerageViewModel.cs:130, BrokerageViewModel.cs:141
    public static void SetDiscountValue(this Business.Data.Discount_Coupon value, decimal arg0) { }   // LoyaltyRedeem.xaml.cs:55
    public static void SetIsActive(this Business.Data.SMS_Settings value, bool arg0) { }   // SettingsSMS.xaml.cs:44
    public static void SetPrinterDistanceLeftToRight(this DevExpress.Xpf.PivotGrid.PivotGridControl value, System.Windows.Window arg0) { }   // Dashboard.xaml.cs:403, Dashboard.xaml.cs:408, Dashboard.xaml.cs:413
    public static void SetReportLayoutType(this DevExpress.Xpf.PivotGrid.PivotGridControl value, bool arg0, bool arg1) { }   // Dashboard.xaml.cs:402, Dashboard.xaml.cs:407, Dashboard.xaml.cs:412
    public static void SqliteTableFix(this System.Data.IDbConnection value) { }   // RepositoryService.EstimationsHeadsOrders.cs:20, RepositoryService.EstimationsHeadsOrders.cs:107, RepositoryService.EstimationsHeadsOrders.cs:184
    // the text of an enum value: its [Description], else its name (SettingsViewModel.cs:301, 305, 397)
    public static string StringValueOf(this System.Enum value) => GetDescriptionOrValue(value);
    // the text as a field inside a quoted SQL literal (quotes doubled), as Utility.EscapeQuotes writes it
    public static string ToDbField(this string value) => value?.Replace("'", "''");   // WorkOrderViewModel.cs:659, WorkOrderViewModel.cs:701, WorkOrderViewModel.cs:705
    public static System.Collections.Generic.List<dynamic> ToList(this Business.Data.Item_Bundle value) => default;   // PurchaseOrderAutoGenerate.xaml.cs:550
    public static System.Collections.Generic.List<dynamic> ToList(this long value) => default;   // RepositoryService.ItemsAndPurchases.cs:262
    public static dynamic ToList<T0>(this System.Collections.Generic.IEnumerable<Business.Data.Sales_Ledger> value) => default;   // SalesViewModel.Search.cs:47, SalesViewModel.Search.cs:74
    public static System.Collections.Generic.List<Business.Data.Sales_invoice> ToList<T0>(this System.Collections.ObjectModel.ObservableCollection<Business.Data.Sales_Ledger> value) => default;   // SalesViewModel.FindSale.cs:244
    public static System.Collections.Generic.List<Business.Data.Stock_register> ToList<T0>(this System.Collections.ObjectModel.ObservableCollection<Business.Data.Stock_Register_Ledger> value) => default;   // StockJournalViewModel.cs:211, StockJournalViewModel.cs:231, StockJournalViewModel.cs:301
    public static System.Collections.Generic.List<Business.Data.Custom_field_master> ToListCustomFieldMaster(this System.Collections.Generic.List<Business.Data.Custom_field_master> value, int arg0, int arg1, int arg2) => default;   // StockJournalViewModel.cs:150, StockJournalViewModel.cs:151
    // the query in SQLite's words on a SQLite company (T-SQL's @@IDENTITY is last_insert_rowid()), else as it is
    public static string ToSqliteQuery(this string value) =>   // RepositoryService.ItemsAndPurchases.cs:134, RepositoryService.ItemsAndPurchases.cs:146, RepositoryService.ItemsAndPurchases.cs:248
        value == null || InvPlusDbHelper.Instance.DatabaseType != Business.Data.Constants.DataBaseType.SQLite ? value
            : System.Text.RegularExpressions.Regex.Replace(value, "@@IDENTITY", "last_insert_rowid()", System.Text.RegularExpressions.RegexOptions.IgnoreCase);
    public static System.Exception ToValidationException(this System.Exception value) => default;   // RepositoryService.BranchesAndReports.cs:114
    public static void UpdateChangeAmount(this Business.Data.Sales_payment value, decimal? total_amount) { }   // SalesEntry.Toolbar.xaml.cs:132
    public static string Value(this Business.Data.Constants.InventoryType value) => GetDescriptionOrValue(value);   // Utility.cs:275
    public static System.Collections.Generic.List<dynamic> Where(this Business.Data.MasterDataSet value, System.Func<dynamic,dynamic> arg0) => default;   // Utility.Reports.cs:133
    public static string WorkOrderConsumption(this Business.Data.Constants.AccessRights value) => default;   // SalesDetails.xaml.cs:165
    public static string WorkOrderProduction(this Business.Data.Constants.AccessRights value) => default;   // SalesDetails.xaml.cs:172
    public static void WriteToCSV(this System.Collections.Generic.List<Business.Data.Items_StockReports> value, System.Collections.Concurrent.ConcurrentBag<Business.Data.Items_StockReports> concurrentResults) { }   // StockbookViewModel.cs:308
}
internal static partial class ResourceDictionaryTexts {
    extension(System.Windows.ResourceDictionary resources) {
        public string AccessDenied => ResourceText.Lookup(resources, "AccessDenied");
        public string AccessDeniedMessage => ResourceText.Lookup(resources, "AccessDeniedMessage");
        public string AccessDeniedTitle => ResourceText.Lookup(resources, "AccessDeniedTitle");
        public string ApplicationTitle => ResourceText.Lookup(resources, "ApplicationTitle");
        public string AppTitle => ResourceText.Lookup(resources, "AppTitle");
        public string bConfrimCreateNewRecord => ResourceText.Lookup(resources, "bConfrimCreateNewRecord");
        public string bConfrimUpdateRecord => ResourceText.Lookup(resources, "bConfrimUpdateRecord");
        public string bDuplicate => ResourceText.Lookup(resources, "bDuplicate");
        public string bKeyAlreadyExist => ResourceText.Lookup(resources, "bKeyAlreadyExist");
        public string bRecordCreated => ResourceText.Lookup(resources, "bRecordCreated");
        public string bRecordDeleted => ResourceText.Lookup(resources, "bRecordDeleted");
        public string bRecordUpdated => ResourceText.Lookup(resources, "bRecordUpdated");
        public string bSuccess => ResourceText.Lookup(resources, "bSuccess");
        public string Confirm => ResourceText.Lookup(resources, "Confirm");
        public string DebitCreditMismatchMessage => ResourceText.Lookup(resources, "DebitCreditMismatchMessage");
        public string DeleteVoucherConfirm => ResourceText.Lookup(resources, "DeleteVoucherConfirm");
        public string DoYouWantDeleteThisRecords => ResourceText.Lookup(resources, "DoYouWantDeleteThisRecords");
        public string DueCustomerLabel => ResourceText.Lookup(resources, "DueCustomerLabel");
        public string DueVendorLabel => ResourceText.Lookup(resources, "DueVendorLabel");
        public string Information => ResourceText.Lookup(resources, "Information");
        public string JournalHeader => ResourceText.Lookup(resources, "JournalHeader");
        public string JournalVoucherName => ResourceText.Lookup(resources, "JournalVoucherName");
        public string JournalVoucherTitle => ResourceText.Lookup(resources, "JournalVoucherTitle");
        public string LedgerRequiredMessage => ResourceText.Lookup(resources, "LedgerRequiredMessage");
        public string MessageBox_Question => ResourceText.Lookup(resources, "MessageBox_Question");
        public string MSG_SendEmailFailed => ResourceText.Lookup(resources, "MSG_SendEmailFailed");
        public string NeedToFillPassword => ResourceText.Lookup(resources, "NeedToFillPassword");
        public string NeedToFillUsername => ResourceText.Lookup(resources, "NeedToFillUsername");
        public string NewFinancialYearMessage => ResourceText.Lookup(resources, "NewFinancialYearMessage");
        public string NoAmountMessage => ResourceText.Lookup(resources, "NoAmountMessage");
        public string PaidToLabel => ResourceText.Lookup(resources, "PaidToLabel");
        public string PaymentHeader => ResourceText.Lookup(resources, "PaymentHeader");
        public string PaymentVoucherName => ResourceText.Lookup(resources, "PaymentVoucherName");
        public string PaymentVoucherTitle => ResourceText.Lookup(resources, "PaymentVoucherTitle");
        public string PleaseConfirmMsg => ResourceText.Lookup(resources, "PleaseConfirmMsg");
        public string PleaseenterValidteEmailAddress => ResourceText.Lookup(resources, "PleaseenterValidteEmailAddress");
        public string Pleaseselectatleast1Rolefortheuser => ResourceText.Lookup(resources, "Pleaseselectatleast1Rolefortheuser");
        public string ReceiptHeader => ResourceText.Lookup(resources, "ReceiptHeader");
        public string ReceiptVoucherName => ResourceText.Lookup(resources, "ReceiptVoucherName");
        public string ReceiptVoucherTitle => ResourceText.Lookup(resources, "ReceiptVoucherTitle");
        public string ReceivedFromLabel => ResourceText.Lookup(resources, "ReceivedFromLabel");
        public string RefreshAccountsConfirm => ResourceText.Lookup(resources, "RefreshAccountsConfirm");
        public string RestartToApplyLanguage => ResourceText.Lookup(resources, "RestartToApplyLanguage");
        public string SaveSuccessMsg => ResourceText.Lookup(resources, "SaveSuccessMsg");
        public string SaveVoucherConfirm => ResourceText.Lookup(resources, "SaveVoucherConfirm");
        public string sYouAreNotAllowedToAddNewRecords => ResourceText.Lookup(resources, "sYouAreNotAllowedToAddNewRecords");
        public string TXT_SupportLimit => ResourceText.Lookup(resources, "TXT_SupportLimit");
        public string TXT_SupportNo => ResourceText.Lookup(resources, "TXT_SupportNo");
        public string TXT_SupportPro1 => ResourceText.Lookup(resources, "TXT_SupportPro1");
        public string TXT_SupportPro2 => ResourceText.Lookup(resources, "TXT_SupportPro2");
        public string TXT_SupportPro3 => ResourceText.Lookup(resources, "TXT_SupportPro3");
        public string TXT_SupportProInf1 => ResourceText.Lookup(resources, "TXT_SupportProInf1");
        public string TXT_SupportProInf2 => ResourceText.Lookup(resources, "TXT_SupportProInf2");
        public string UpdateVoucherConfirm => ResourceText.Lookup(resources, "UpdateVoucherConfirm");
        public string vEmailRegEx => ResourceText.Lookup(resources, "vEmailRegEx");
        public string VoucherCaption => ResourceText.Lookup(resources, "VoucherCaption");
        public string VoucherHeaderSuffix => ResourceText.Lookup(resources, "VoucherHeaderSuffix");
        public string YouCantDelete => ResourceText.Lookup(resources, "YouCantDelete");
    }
}
