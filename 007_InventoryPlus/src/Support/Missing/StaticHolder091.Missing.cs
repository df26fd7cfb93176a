// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:StaticHolder091   sites: 
partial class StaticHolder091 {
    public static dynamic abcy(dynamic head) => default;   // WhatsAppUtility.cs:207, WhatsAppUtility.cs:243
    public static string GetHeadLabel(Business.Data.Heads si) => default;   // GeneralLedgerViewModel.PaymentDelegates.cs:32
    public static dynamic GetValue(Business.Data.Heads x) => default;   // MainViewModel.DashboardData.cs:237, MainViewModel.DashboardData.cs:238
}
