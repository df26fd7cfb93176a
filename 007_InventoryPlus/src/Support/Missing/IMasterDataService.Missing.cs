// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Service.IMasterDataService   sites: 
namespace InventoryPlus.Service {
partial interface IMasterDataService {
    System.Collections.Generic.List<dynamic> GetBranch();   // ItemsImport.xaml.cs:306
    Business.Data.Heads GetTempHead();   // SalesViewModel.BillPrintRows.cs:27
    dynamic GetTransactionTitle(dynamic broker);   // TradersViewModel.cs:158
    System.Collections.Generic.List<dynamic> GetWorkOrder_Settings();   // MaterialMovementViewModel.cs:224
    System.Collections.Generic.IEnumerable<string> JobWork_PurchaseOrder { get; set; }   // SettingsViewModel.cs:440
    System.Collections.Generic.IEnumerable<string> JobWork_WorkOrder { get; set; }   // SettingsViewModel.cs:447
    System.Collections.Generic.IEnumerable<string> Logistics_ServiceBooking { get; set; }   // SettingsViewModel.cs:439
    System.Collections.Generic.IEnumerable<string> Logistics_WorkOrder { get; set; }   // SettingsViewModel.cs:446
    dynamic lstSystemParameter { get; set; }   // RepositoryService.CompanySettings.cs:236, RepositoryService.CompanySettings.cs:247
    string PriceInformations { get; set; }   // RepositoryService.CompanySettings.cs:323, RepositoryService.CompanySettings.cs:328, RepositoryService.CompanySettings.cs:333
    System.Collections.Generic.IEnumerable<string> PurchaseReturn_ServiceBooking { get; set; }   // SettingsViewModel.cs:442
    System.Collections.Generic.IEnumerable<string> SalesReturn_ServiceBooking { get; set; }   // SettingsViewModel.cs:441
    System.Collections.Generic.IEnumerable<string> SalesReturn_WorkOrder { get; set; }   // SettingsViewModel.cs:445
    Business.Data.General_Ledger UpdateBalance(Business.Data.General_Ledger updateBalance);   // SalesViewModel.BillPrintRows.cs:45
}
}
