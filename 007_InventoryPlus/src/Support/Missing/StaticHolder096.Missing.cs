// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:StaticHolder096   sites: 
partial class StaticHolder096 {
    // the head's ledger id (the one SingletonHolder468.SetAccountingHeadId sets), and its id
    public static long GetAccountingHeadId(Business.Data.Heads h) => h.ledger_id;   // StockbookViewModel.InvoiceSummary.cs:72, StockbookViewModel.InvoiceSummary.cs:125, StockbookViewModel.InvoiceSummary.cs:131
    public static long GetId(Business.Data.Heads s) => s.ID;   // PurchaseViewModel.Predicates.cs:82, StockbookViewModel.DelegatesAndUomMatchers.cs:168, StockbookViewModel.DelegatesAndUomMatchers.cs:213
}
