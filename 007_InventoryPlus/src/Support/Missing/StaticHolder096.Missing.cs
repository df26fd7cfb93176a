// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:StaticHolder096   sites: 
partial class StaticHolder096 {
    public static GetAccountingHeadIdGroup GetAccountingHeadId(Business.Data.Heads h) => new GetAccountingHeadIdGroup();   // StockbookViewModel.4.cs:72, StockbookViewModel.4.cs:125, StockbookViewModel.4.cs:131
    public partial class GetAccountingHeadIdGroup {
        public dynamic CompareTo(dynamic p0) => default;
    }
    public static long GetId(Business.Data.Heads s) => default;   // PurchaseViewModel.8.cs:82, StockbookViewModel.7.cs:168, StockbookViewModel.7.cs:213
}
