// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.LocalResources.Resources   sites: 
namespace InventoryPlus {
partial class LocalResources {
partial class Resources {
    internal static string AppTitle => ResourceText.Get("Resources.AppTitle");   // SalesbyCashier.xaml.cs:160
    internal static string MaterialTransferIn => ResourceText.Get("Resources.MaterialTransferIn");   // MaterialMovementViewModel.cs:833
    internal static string MaterialTransferOut => ResourceText.Get("Resources.MaterialTransferOut");   // MaterialMovementViewModel.cs:834
}
}
}
// OWN:InventoryPlus.Properties.Resources   sites: 
namespace InventoryPlus.Properties {
partial class Resources {
    internal static string ACCESS_DENIED_TXT => ResourceText.Get("Resources.ACCESS_DENIED_TXT");   // ItemsUnits.xaml.cs:95, ItemsUnits.xaml.cs:123
    internal static string AccessDeniedMsg => ResourceText.Get("Resources.AccessDeniedMsg");   // ItemsUnits.xaml.cs:95, ItemsUnits.xaml.cs:123
    internal static string AppTitle => ResourceText.Get("Resources.AppTitle");   // MainWindow.InitialLoading.cs:108, ItemsUnits.xaml.cs:132, ItemsUnits.xaml.cs:161
    internal static string CloseConfirmation => ResourceText.Get("Resources.CloseConfirmation");   // MainWindow.InitialLoading.cs:108
    internal static string Common_NoAccessRights => ResourceText.Get("Resources.Common_NoAccessRights");   // Purchase.SaveLoadImport.xaml.cs:33, Purchase.SaveLoadImport.xaml.cs:94
    internal static string Common_Title => ResourceText.Get("Resources.Common_Title");   // Purchase.SaveLoadImport.xaml.cs:33, Purchase.SaveLoadImport.xaml.cs:94
    internal static string Confirmation => ResourceText.Get("Resources.Confirmation");   // ItemsUnits.xaml.cs:102, PurchaseImport.xaml.cs:196
    internal static string ConfirmDelete => ResourceText.Get("Resources.ConfirmDelete");   // PurchaseImport.xaml.cs:196
    internal static string ConfirmSave => ResourceText.Get("Resources.ConfirmSave");   // PurchaseImport.xaml.cs:170
    internal static string csv => ResourceText.Get("Resources.csv");   // PurchaseImport.xaml.cs:49
    internal static string CSVHeaderMismatch => ResourceText.Get("Resources.CSVHeaderMismatch");   // PurchaseImport.xaml.cs:135
    internal static string DeleteCompany => ResourceText.Get("Resources.DeleteCompany");   // MainWindow.DialogHandlers.xaml.cs:151
    internal static string Exceptions => ResourceText.Get("Resources.Exceptions");   // PurchaseImport.xaml.cs:109
    internal static string ImportComplete => ResourceText.Get("Resources.ImportComplete");   // PurchaseImport.xaml.cs:80
    internal static string ImportError => ResourceText.Get("Resources.ImportError");   // PurchaseImport.xaml.cs:138
    internal static string ImportPurcahse => ResourceText.Get("Resources.ImportPurcahse");   // PurchaseImport.xaml.cs:38
    internal static string ImportStarted => ResourceText.Get("Resources.ImportStarted");   // PurchaseImport.xaml.cs:75
    internal static string Information => ResourceText.Get("Resources.Information");   // ItemsUnits.xaml.cs:110, ItemsUnits.xaml.cs:139, ItemsUnits.xaml.cs:169
    // the program's icon (the one of its exe), which the options dialogs take as their window icon
    internal static System.Drawing.Icon InventoryPlusIcon => System.Drawing.Icon.ExtractAssociatedIcon(System.Reflection.Assembly.GetExecutingAssembly().Location);   // PurchaseOrderAutoGenerateOptions.xaml.cs:37, PurchaseOrderOptions.xaml.cs:37
    internal static string LastSavedCompany => ResourceText.Get("Resources.LastSavedCompany");   // AppStartup.ProgressTipsAndPreload.cs:130
    internal static string LastSavedCompanyGroup => ResourceText.Get("Resources.LastSavedCompanyGroup");   // AppStartup.ProgressTipsAndPreload.cs:130
    internal static string Log => ResourceText.Get("Resources.Log");   // PurchaseImport.xaml.cs:81, PurchaseImport.xaml.cs:91
    internal static string Message => ResourceText.Get("Resources.Message");   // RenewalSubscription.xaml.cs:74
    internal static string MessageBox_DeleteCompany => ResourceText.Get("Resources.MessageBox_DeleteCompany");   // MainWindow.DialogHandlers.xaml.cs:150
    internal static string MessageBox_Master => ResourceText.Get("Resources.MessageBox_Master");   // MainWindow.DialogHandlers.xaml.cs:165
    internal static string MsgBox_ClearScreen => ResourceText.Get("Resources.MsgBox_ClearScreen");   // Purchase.SaveLoadImport.xaml.cs:150
    internal static string NoOfPurchaseInvoices => ResourceText.Get("Resources.NoOfPurchaseInvoices");   // PurchaseImport.xaml.cs:38
    internal static string NoRecords => ResourceText.Get("Resources.NoRecords");   // PurchaseImport.xaml.cs:166
    internal static string NoUnitItemsMsg => ResourceText.Get("Resources.NoUnitItemsMsg");   // ItemsUnits.xaml.cs:131
    internal static string OldLogMessage => ResourceText.Get("Resources.OldLogMessage");   // MainWindow.DialogHandlers.xaml.cs:284
    internal static string SelectFile => ResourceText.Get("Resources.SelectFile");   // PurchaseImport.xaml.cs:48
    internal static string String_InventoryPlus => ResourceText.Get("Resources.String_InventoryPlus");   // Purchase.SaveLoadImport.xaml.cs:36, Purchase.SaveLoadImport.xaml.cs:150
    internal static string String_Purchase => ResourceText.Get("Resources.String_Purchase");   // Purchase.SaveLoadImport.xaml.cs:36, Purchase.SaveLoadImport.xaml.cs:46
    internal static string String_Qty => ResourceText.Get("Resources.String_Qty");   // Purchase.SaveLoadImport.xaml.cs:58
    internal static string String_Total => ResourceText.Get("Resources.String_Total");   // Purchase.SaveLoadImport.xaml.cs:58
    internal static string String_Want_To_Save__ => ResourceText.Get("Resources.String_Want_To_Save__");   // Purchase.SaveLoadImport.xaml.cs:36
    internal static string TheSubscriptionIsExtended => ResourceText.Get("Resources.TheSubscriptionIsExtended");   // RenewalSubscription.xaml.cs:73
    internal static string UnitCreatedMsg => ResourceText.Get("Resources.UnitCreatedMsg");   // ItemsUnits.xaml.cs:139
    internal static string UnitDeleteConfirm => ResourceText.Get("Resources.UnitDeleteConfirm");   // ItemsUnits.xaml.cs:101
    internal static string UnitDeletedMsg => ResourceText.Get("Resources.UnitDeletedMsg");   // ItemsUnits.xaml.cs:110
    internal static string UnitName => ResourceText.Get("Resources.UnitName");   // ItemsUnits.xaml.cs:153
    internal static string UnitUpdateConfirm => ResourceText.Get("Resources.UnitUpdateConfirm");   // ItemsUnits.xaml.cs:160
    internal static string UnitUpdatedMsg => ResourceText.Get("Resources.UnitUpdatedMsg");   // ItemsUnits.xaml.cs:169
    internal static string Warning => ResourceText.Get("Resources.Warning");   // ItemsUnits.xaml.cs:153, PurchaseImport.xaml.cs:166
    internal static string Warnings => ResourceText.Get("Resources.Warnings");   // PurchaseImport.xaml.cs:102
}
}
// OWN:InventoryPlus.Resources.Language.Resources   sites: 
namespace InventoryPlus.Resources.Language {
partial class Resources {
    internal static string APP_confirm_delete_template => ResourceText.Get("Resources.APP_confirm_delete_template");   // FileTemplateDlg.xaml.cs:141
    internal static string APP_confirm_delete_title => ResourceText.Get("Resources.APP_confirm_delete_title");   // FileTemplateDlg.xaml.cs:141, FileTemplateDlg.xaml.cs:159
    internal static string APP_confirm_remove_field_template => ResourceText.Get("Resources.APP_confirm_remove_field_template");   // FileTemplateDlg.xaml.cs:159
    internal static string APP_confirm_save_template => ResourceText.Get("Resources.APP_confirm_save_template");   // FileTemplateDlg.xaml.cs:127
    internal static string APP_confirm_save_title => ResourceText.Get("Resources.APP_confirm_save_title");   // FileTemplateDlg.xaml.cs:127
}
}
// OWN:InventoryPlus.Resources.Resources   sites: 
namespace InventoryPlus.Resources {
partial class Resources {
    internal static string AccessFailed => ResourceText.Get("Resources.AccessFailed");   // RestoreBackup.xaml.cs:117
    internal static string AccessingCachedData => ResourceText.Get("Resources.AccessingCachedData");   // AccountingService.cs:454
    internal static string AccountCacheAdded => ResourceText.Get("Resources.AccountCacheAdded");   // AccountingService.cs:227
    internal static string AccountCacheAddError => ResourceText.Get("Resources.AccountCacheAddError");   // AccountingService.cs:232
    internal static string AccountCacheCleared => ResourceText.Get("Resources.AccountCacheCleared");   // AccountingService.cs:170
    internal static string AccountCacheRemoved => ResourceText.Get("Resources.AccountCacheRemoved");   // AccountingService.cs:401
    internal static string AccountCacheRemoveError => ResourceText.Get("Resources.AccountCacheRemoveError");   // AccountingService.cs:406
    internal static string AccountCacheUpdated => ResourceText.Get("Resources.AccountCacheUpdated");   // AccountingService.cs:331
    internal static string AccountCacheUpdateError => ResourceText.Get("Resources.AccountCacheUpdateError");   // AccountingService.cs:336
    internal static string AccountLoadingCancelled => ResourceText.Get("Resources.AccountLoadingCancelled");   // AccountingService.cs:502
    internal static string AccountsLoadedInTime => ResourceText.Get("Resources.AccountsLoadedInTime");   // AccountingService.cs:498
    internal static string BackupFile => ResourceText.Get("Resources.BackupFile");   // RestoreBackup.xaml.cs:151, RestoreBackup.xaml.cs:174, RestoreBackup.xaml.cs:187
    internal static string BackupFileNotSelected => ResourceText.Get("Resources.BackupFileNotSelected");   // RestoreBackup.xaml.cs:135
    internal static string BankAccountsLoaded => ResourceText.Get("Resources.BankAccountsLoaded");   // AccountingService.cs:672
    internal static string CashLedgersLoaded => ResourceText.Get("Resources.CashLedgersLoaded");   // AccountingService.cs:645
    internal static string ConfirmContinue => ResourceText.Get("Resources.ConfirmContinue");   // RestoreBackup.xaml.cs:234
    internal static string ConfirmOperation => ResourceText.Get("Resources.ConfirmOperation");   // RestoreBackup.xaml.cs:159, RestoreBackup.xaml.cs:178, RestoreBackup.xaml.cs:234
    internal static string CustomersLoaded => ResourceText.Get("Resources.CustomersLoaded");   // AccountingService.cs:616
    internal static string DBException => ResourceText.Get("Resources.DBException");   // RestoreBackup.xaml.cs:151, RestoreBackup.xaml.cs:174, RestoreBackup.xaml.cs:187
    internal static string Err_Error => ResourceText.Get("Resources.Err_Error");   // MasterDataService.CacheManagement.cs:142
    internal static string Err_Error_4 => ResourceText.Get("Resources.Err_Error_4");   // MasterDataService.CacheManagement.cs:184
    internal static string Err_Error_5 => ResourceText.Get("Resources.Err_Error_5");   // MasterDataService.CacheManagement.cs:220
    internal static string Err_Error_6 => ResourceText.Get("Resources.Err_Error_6");   // MasterDataService.CacheManagement.cs:256
    internal static string Err_Error_7 => ResourceText.Get("Resources.Err_Error_7");   // MasterDataService.CacheManagement.cs:288
    internal static string Err_Error_8 => ResourceText.Get("Resources.Err_Error_8");   // MasterDataService.CacheManagement.cs:317
    internal static string Error => ResourceText.Get("Resources.Error");   // RestoreBackup.xaml.cs:117
    internal static string ErrorFilteringBankAccounts => ResourceText.Get("Resources.ErrorFilteringBankAccounts");   // AccountingService.cs:680
    internal static string ErrorFilteringCashLedgers => ResourceText.Get("Resources.ErrorFilteringCashLedgers");   // AccountingService.cs:653
    internal static string ErrorFilteringCustomers => ResourceText.Get("Resources.ErrorFilteringCustomers");   // AccountingService.cs:624
    internal static string ErrorFilteringTraders => ResourceText.Get("Resources.ErrorFilteringTraders");   // AccountingService.cs:593
    internal static string ErrorLoadingAccounting => ResourceText.Get("Resources.ErrorLoadingAccounting");   // AccountingService.cs:507
    internal static string FileSelectionRequired => ResourceText.Get("Resources.FileSelectionRequired");   // RestoreBackup.xaml.cs:247
    internal static string Info_MasterDataAddedToCache => ResourceText.Get("Resources.Info_MasterDataAddedToCache");   // MasterDataService.CacheManagement.cs:249
    internal static string Info_MasterDataCacheRemoved => ResourceText.Get("Resources.Info_MasterDataCacheRemoved");   // MasterDataService.CacheManagement.cs:310
    internal static string Info_MasterDataUpdateInCache => ResourceText.Get("Resources.Info_MasterDataUpdateInCache");   // MasterDataService.CacheManagement.cs:281
    internal static string Info_ReportsInformationFromCacheDeleted => ResourceText.Get("Resources.Info_ReportsInformationFromCacheDeleted");   // MasterDataService.CacheManagement.cs:212
    internal static string Info_TaxInformationFromCache => ResourceText.Get("Resources.Info_TaxInformationFromCache");   // MasterDataService.CacheManagement.cs:134
    // a text of the .resx the repository lacks (not hidden): the heads as GetHeadsAsync maps them onto Heads
    internal static string LoadAccountingHeadsQuery => "select * from Heads";   // AccountingService.cs:479
    internal static string LoadingAccounts => ResourceText.Get("Resources.LoadingAccounts");   // AccountingService.cs:470
    internal static string MustSelectFile => ResourceText.Get("Resources.MustSelectFile");   // RestoreBackup.xaml.cs:247
    internal static string RestoreError => ResourceText.Get("Resources.RestoreError");   // RestoreBackup.xaml.cs:159, RestoreBackup.xaml.cs:178, RestoreBackup.xaml.cs:257
    internal static string SelectBackupFile => ResourceText.Get("Resources.SelectBackupFile");   // RestoreBackup.xaml.cs:135
    internal static string TradersLoaded => ResourceText.Get("Resources.TradersLoaded");   // AccountingService.cs:585
}
}
