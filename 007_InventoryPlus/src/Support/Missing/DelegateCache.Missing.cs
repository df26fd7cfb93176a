// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.ViewModel.StockbookViewModel.DelegateCache   sites: 
namespace InventoryPlus.ViewModel {
partial class StockbookViewModel {
partial class DelegateCache {
    public System.Action<Business.Data.InvoiceSummaryReport> InvoiceSummaryFlagAction { get; set; }   // StockbookViewModel.DelegatesAndUomMatchers.cs:271, StockbookViewModel.DelegatesAndUomMatchers.cs:274, StockbookViewModel.DelegatesAndUomMatchers.cs:280
    public System.Action<Business.Data.InvoiceSummaryReport> InvoiceSummaryResetAction { get; set; }   // StockbookViewModel.DelegatesAndUomMatchers.cs:253, StockbookViewModel.DelegatesAndUomMatchers.cs:254, StockbookViewModel.DelegatesAndUomMatchers.cs:255
    public System.Action<Business.Data.InvoiceSummaryReport> InvoiceSummaryRowAction { get; set; }   // StockbookViewModel.DelegatesAndUomMatchers.cs:265, StockbookViewModel.DelegatesAndUomMatchers.cs:266, StockbookViewModel.DelegatesAndUomMatchers.cs:267
    public System.Action<Business.Data.InvoiceSummaryReport> InvoiceSummaryStatusAction { get; set; }   // StockbookViewModel.DelegatesAndUomMatchers.cs:284, StockbookViewModel.DelegatesAndUomMatchers.cs:286, StockbookViewModel.DelegatesAndUomMatchers.cs:296
    public System.Action<Business.Data.InvoiceSummaryReport> InvoiceSummaryTotalAction { get; set; }   // StockbookViewModel.DelegatesAndUomMatchers.cs:259, StockbookViewModel.DelegatesAndUomMatchers.cs:260, StockbookViewModel.DelegatesAndUomMatchers.cs:261
    public System.Func<Business.Data.Unit_type, string> UnitTypeDescriptionSelector { get; set; }   // StockbookViewModel.DelegatesAndUomMatchers.cs:198, StockbookViewModel.DelegatesAndUomMatchers.cs:199, StockbookViewModel.DelegatesAndUomMatchers.cs:203
}
}
}
