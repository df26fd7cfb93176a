// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Views.PurchaseOrderAutoGenerate   sites: 
namespace InventoryPlus.Views {
partial class PurchaseOrderAutoGenerate {
    // the two row buttons of grdPurchase (PurchaseOrderAutoGenerate.xaml): the row button deletes the line (as Delete does),
    // the option button opens the line's item details (as the details key does)
    void btnGridRow_Click(object sender, System.Windows.RoutedEventArgs e) {   // PurchaseOrderAutoGenerate.g.cs:255
        if (SelectRowOf(sender)) DeleteSelectedItem();
    }
    void btnGridRowOption_Click(object sender, System.Windows.RoutedEventArgs e) {   // PurchaseOrderAutoGenerate.g.cs:263
        if (SelectRowOf(sender)) ShowItemDetails(Vm.PurchaseInvoice[Vm.SelectedIndex]);
    }
    bool SelectRowOf(object sender) {
        int index = Vm.PurchaseInvoice.IndexOf(sender.RowOf() as Business.Data.PO_invoice);
        if (index < 0) return false;
        Vm.SelectedIndex = index;
        return true;
    }
}
}
