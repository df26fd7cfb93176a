// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Views.Sales.BatchStock   sites: 
namespace InventoryPlus.Views.Sales {
partial class BatchStock {
    internal dynamic LabelText { get; set; }   // StockJournal.xaml.cs:289
    internal InventoryPlus.ViewModel.SalesViewModel ViewModel { get; set; }   // SalesEntry.13.xaml.cs:284
}
}
