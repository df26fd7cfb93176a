// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.ViewModel.MainViewModel.ReportBuilder2   sites: 
namespace InventoryPlus.ViewModel {
partial class MainViewModel {
partial class ReportBuilder2 {
    public string dateString { get; set; }   // MainViewModel.DashboardReaders.cs:100, MainViewModel.DashboardSummaries.cs:60, MainViewModel.DashboardSummaries.cs:68
    public System.DateTime loginDate { get; set; }   // MainViewModel.DashboardReaders.cs:100, MainViewModel.DashboardReaders.cs:100, MainViewModel.DashboardReaders.cs:111
    public BackupRefreshContext Parent { get; set; }   // MainViewModel.DashboardReaders.cs:36, MainViewModel.DashboardSummaries.cs:46
    public System.Text.StringBuilder query { get; set; }   // MainViewModel.DashboardReaders.cs:41, MainViewModel.DashboardSummaries.cs:65, MainViewModel.DashboardSummaries.cs:67
}
}
}
