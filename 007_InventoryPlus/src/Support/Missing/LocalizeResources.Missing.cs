// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:LocalResources.LocalizeResources   sites: 
namespace LocalResources {
partial class LocalizeResources {
    public static string NetAmount => ResourceText.Get("LocalizeResources.NetAmount");   // SalesViewModel.Totals.cs:177
    public static string Payment => ResourceText.Get("LocalizeResources.Payment");   // SalesViewModel.Totals.cs:177
    public static string Total => ResourceText.Get("LocalizeResources.Total");   // SalesViewModel.Totals.cs:141
}
}
