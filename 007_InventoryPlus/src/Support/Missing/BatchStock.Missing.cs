// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Views.Sales.BatchStock   sites: 
namespace InventoryPlus.Views.Sales {
partial class BatchStock {
    // the caption callers give the batch list (MaterialOutRegister sets Title the same way)
    internal string LabelText { get => Title; set => Title = value; }   // StockJournal.xaml.cs:289
    // the dialog's view model under the name SalesEntry.PageKeysAndLoad uses (Vm)
    internal InventoryPlus.ViewModel.SalesViewModel ViewModel { get => Vm; set => Vm = value; }   // SalesEntry.PageKeysAndLoad.xaml.cs:284
}
}
