// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:StaticHolder133   sites: 
partial class StaticHolder133 {
    internal static string GetDatabaseName(InvPlusDbHelper instance) => default;   // StockbookViewModel.InvoiceSummary.cs:21
    internal static string GetPrefix(InvPlusDbHelper instance) => default;   // MainViewModel.DashboardSummaries.cs:59
    internal static string GetValue(InvPlusDbHelper instance) => default;   // MainViewModel.DashboardData.cs:24
}
