// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.ViewModel.StockbookViewModel   sites: 
namespace InventoryPlus.ViewModel {
partial class StockbookViewModel {
    internal System.Action<Business.Data.Sales_Ledger> AssignUnitTypeNameToLedger { get; set; }   // StockbookViewModel.MonthlyStockAndInvoices.cs:281
    internal void Fill_Stockbook_Header(System.DateTime fromDate, System.DateTime toDate, System.Collections.Generic.List<Business.Data.Items> items) { }   // ProcessReportDelivery.cs:134
    internal void GetAllSubGroups() { }   // ProcessReportDelivery.cs:129
    internal System.Func<Business.Data.InvoiceSummaryReport, bool> IsInvoiceSummaryMatch { get; set; }   // StockbookViewModel.InvoiceSummary.cs:80
    internal System.Collections.IEnumerable itemgroupColl { get; set; }   // ExpiredItemsReport.xaml.cs:34
    internal System.Collections.IEnumerable LocationColl { get; set; }   // ExpiredItemsReport.xaml.cs:35
    internal object loginCredentials { get; set; }   // StockbookViewModel.StockSummary.cs:87, StockbookViewModel.StockSummary.cs:95
    internal System.Collections.Generic.Dictionary<long, Business.Data.Heads> partyLookup { get; set; }   // StockbookViewModel.StockSummary.cs:64
    internal dynamic RestockItemBalance(Business.Data.Sales_Ledger stockVal) => default;   // StockbookViewModel.StockSummary.cs:183
    internal void SetUnitType(Business.Data.Items_StockReports stks, System.Collections.Generic.List<Business.Data.Sales_Ledger> iStk_qty) { }   // StockbookViewModel.ItemWiseStock.cs:50, StockbookViewModel.ItemWiseStock.cs:60
    internal System.Collections.Generic.List<dynamic> StockReports { get; set; }   // ProcessReportDelivery.cs:85
}
}
