// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.ViewModel.StockbookViewModel.DelegateCache   sites: 
namespace InventoryPlus.ViewModel {
partial class StockbookViewModel {
partial class DelegateCache {
    public System.Action<Business.Data.InvoiceSummaryReport> InvoiceSummaryFlagAction { get; set; }   // StockbookViewModel.7.cs:271, StockbookViewModel.7.cs:274, StockbookViewModel.7.cs:280
    public System.Action<Business.Data.InvoiceSummaryReport> InvoiceSummaryResetAction { get; set; }   // StockbookViewModel.7.cs:253, StockbookViewModel.7.cs:254, StockbookViewModel.7.cs:255
    public System.Action<Business.Data.InvoiceSummaryReport> InvoiceSummaryRowAction { get; set; }   // StockbookViewModel.7.cs:265, StockbookViewModel.7.cs:266, StockbookViewModel.7.cs:267
    public System.Action<Business.Data.InvoiceSummaryReport> InvoiceSummaryStatusAction { get; set; }   // StockbookViewModel.7.cs:284, StockbookViewModel.7.cs:286, StockbookViewModel.7.cs:296
    public System.Action<Business.Data.InvoiceSummaryReport> InvoiceSummaryTotalAction { get; set; }   // StockbookViewModel.7.cs:259, StockbookViewModel.7.cs:260, StockbookViewModel.7.cs:261
    public System.Func<Business.Data.Unit_type, string> UnitTypeDescriptionSelector { get; set; }   // StockbookViewModel.7.cs:198, StockbookViewModel.7.cs:199, StockbookViewModel.7.cs:203
}
}
}
