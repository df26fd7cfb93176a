// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Service.MasterDataService   sites: 
namespace InventoryPlus.Service {
partial class MasterDataService {
    // the parts of the open company's master data, from the cached set (read again when it is not valid or on forceReload)
    public async System.Threading.Tasks.Task<Business.Data.Backup_details> GetBackupDetailsAsync(bool forceReload = false) => (await GetMasterDataSetAsync(forceReload)).Backup_details;   // implements IMasterDataService
    public async System.Threading.Tasks.Task<System.Collections.Generic.List<Business.Data.Custom_field_master>> GetCustomFieldMasterAsync(bool forceReload = false) => (await GetMasterDataSetAsync(forceReload)).Custom_field_master;   // implements IMasterDataService
    public async System.Threading.Tasks.Task<Business.Data.Email_Settings> GetEmailSettingsAsync(bool forceReload = false) => (await GetMasterDataSetAsync(forceReload)).Email_Settings;   // implements IMasterDataService
    public async System.Threading.Tasks.Task<System.Collections.Generic.List<Business.Data.Label_Info>> GetLabelInfoAsync(bool forceReload = false) => (await GetMasterDataSetAsync(forceReload)).Label_Info;   // implements IMasterDataService
    public async System.Threading.Tasks.Task<System.Collections.Generic.List<Business.Data.Layout_Info>> GetLayoutInfoAsync(bool forceReload = false) => (await GetMasterDataSetAsync(forceReload)).Layout_Info;   // implements IMasterDataService
    public async System.Threading.Tasks.Task<System.Collections.Generic.List<Business.Data.Price_Informations>> GetPriceInformationsAsync(bool forceReload = false) => (await GetMasterDataSetAsync(forceReload)).Price_Informations;   // implements IMasterDataService
    public async System.Threading.Tasks.Task<System.Collections.Generic.List<Business.Data.Reports_Info>> GetReportsInfoAsync(bool forceReload = false) => (await GetMasterDataSetAsync(forceReload)).Reports_Info;   // implements IMasterDataService
    public async System.Threading.Tasks.Task<Business.Data.SMS_Settings> GetSMSSettingsAsync(bool forceReload = false) => (await GetMasterDataSetAsync(forceReload)).SMS_Settings;   // implements IMasterDataService
    public System.Collections.Generic.List<dynamic> GetBranch() => default;   // ItemsImport.xaml.cs:306
    public Business.Data.Heads GetTempHead() => default;   // SalesViewModel.BillPrintRows.cs:27
    public dynamic GetTransactionTitle(dynamic broker) => default;   // TradersViewModel.cs:158
    public System.Collections.Generic.List<dynamic> GetWorkOrder_Settings() => default;   // MaterialMovementViewModel.cs:224
    public System.Collections.Generic.IEnumerable<string> JobWork_PurchaseOrder { get; set; }   // SettingsViewModel.cs:440
    public System.Collections.Generic.IEnumerable<string> JobWork_WorkOrder { get; set; }   // SettingsViewModel.cs:447
    public System.Collections.Generic.IEnumerable<string> Logistics_ServiceBooking { get; set; }   // SettingsViewModel.cs:439
    public System.Collections.Generic.IEnumerable<string> Logistics_WorkOrder { get; set; }   // SettingsViewModel.cs:446
    public dynamic lstSystemParameter { get; set; }   // RepositoryService.CompanySettings.cs:236, RepositoryService.CompanySettings.cs:247
    public string PriceInformations { get; set; }   // RepositoryService.CompanySettings.cs:323, RepositoryService.CompanySettings.cs:328, RepositoryService.CompanySettings.cs:333
    public System.Collections.Generic.IEnumerable<string> PurchaseReturn_ServiceBooking { get; set; }   // SettingsViewModel.cs:442
    public System.Collections.Generic.IEnumerable<string> SalesReturn_ServiceBooking { get; set; }   // SettingsViewModel.cs:441
    public System.Collections.Generic.IEnumerable<string> SalesReturn_WorkOrder { get; set; }   // SettingsViewModel.cs:445
    public Business.Data.General_Ledger UpdateBalance(Business.Data.General_Ledger updateBalance) => default;   // SalesViewModel.BillPrintRows.cs:45
}
}
