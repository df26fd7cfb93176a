// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.ViewModel.GeneralLedgerViewModel.DelegateCache   sites: 
namespace InventoryPlus.ViewModel {
partial class GeneralLedgerViewModel {
partial class DelegateCache {
    public dynamic AuditTrailSuffixProvider { get; set; }   // GeneralLedgerViewModel.7.cs:27
    public dynamic GstAmountCalculator { get; set; }   // GeneralLedgerViewModel.9.cs:21
    public dynamic Ledger2 { get; set; }   // GeneralLedgerViewModel.7.cs:27
    public dynamic StaticHolder176 { get; set; }   // GeneralLedgerViewModel.7.cs:19
    public dynamic StaticHolder341 { get; set; }   // GeneralLedgerViewModel.9.cs:24
}
}
}
// OWN:InventoryPlus.ViewModel.StockbookViewModel.DelegateCache   sites: 
namespace InventoryPlus.ViewModel {
partial class StockbookViewModel {
partial class DelegateCache {
    public dynamic InvoiceSummaryFlagAction { get; set; }   // StockbookViewModel.7.cs:271, StockbookViewModel.7.cs:274, StockbookViewModel.7.cs:280
    public dynamic InvoiceSummaryResetAction { get; set; }   // StockbookViewModel.7.cs:253, StockbookViewModel.7.cs:254, StockbookViewModel.7.cs:255
    public dynamic InvoiceSummaryRowAction { get; set; }   // StockbookViewModel.7.cs:265, StockbookViewModel.7.cs:266, StockbookViewModel.7.cs:267
    public dynamic InvoiceSummaryStatusAction { get; set; }   // StockbookViewModel.7.cs:284, StockbookViewModel.7.cs:286, StockbookViewModel.7.cs:296
    public dynamic InvoiceSummaryTotalAction { get; set; }   // StockbookViewModel.7.cs:259, StockbookViewModel.7.cs:260, StockbookViewModel.7.cs:261
    public System.Func<dynamic,dynamic> UnitTypeDescriptionSelector { get; set; }   // StockbookViewModel.7.cs:198, StockbookViewModel.7.cs:199, StockbookViewModel.7.cs:203
}
}
}
