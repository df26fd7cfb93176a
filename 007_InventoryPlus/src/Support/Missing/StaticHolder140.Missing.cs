// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:StaticHolder140   sites: 
partial class StaticHolder140 {
    internal static string GetDateQualifier(InvPlusDbHelper instance) => default;   // InvoiceDetailsReport.xaml.cs:354, InvoiceDetailsReport.xaml.cs:356, InvoiceDetailsReport.xaml.cs:360
    internal static dynamic GetDateString(InvPlusDbHelper instance) => default;   // MainViewModel.DashboardSummaries.cs:60
    internal static string GetValue(InvPlusDbHelper instance) => default;   // MainViewModel.DashboardData.cs:25
}
