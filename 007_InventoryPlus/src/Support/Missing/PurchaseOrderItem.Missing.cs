// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Views.PurchaseOrderItem   sites: 
namespace InventoryPlus.Views {
partial class PurchaseOrderItem {
    // the dialog's button and the transactions' row button (PurchaseOrderItem.xaml): the line's edits are bound to it, the dialog closes
    void Button_Click(object sender, System.Windows.RoutedEventArgs e) => Close();   // PurchaseOrderItem.g.cs:287, PurchaseOrderItem.g.cs:314
}
}
