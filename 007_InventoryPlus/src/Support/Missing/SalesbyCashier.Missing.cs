// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Views.Reports.SalesbyCashier   sites: 
namespace InventoryPlus.Views.Reports {
partial class SalesbyCashier {
    // the menu's sales register by cashier: its lists read afresh, then the window shown (MainWindow sets its owner)
    internal void RefreshData() {   // MainWindow.NewCompanyAndMenuClicks.xaml.cs:131
        Vm.LoadContent();
        Show();
    }
}
}
