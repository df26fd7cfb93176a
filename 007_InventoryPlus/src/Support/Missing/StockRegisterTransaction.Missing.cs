// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Views.Inventory.StockRegisterTransaction   sites: 
namespace InventoryPlus.Views.Inventory {
partial class StockRegisterTransaction {
    // the buttons of the list (StockRegisterTransaction.xaml): Search runs btnSearch_Click; the repository holds no print of
    // this list or opening of a listed entry from here, so Print and the rows' open buttons do nothing
    void Button_Click(object sender, System.Windows.RoutedEventArgs e) {   // StockRegisterTransaction.g.cs:179, StockRegisterTransaction.g.cs:188, StockRegisterTransaction.g.cs:218
        if (sender == btnSearch) btnSearch_Click(sender, e);
    }
}
}
