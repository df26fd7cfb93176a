// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Views.Sales.SearchCustomer   sites: 
namespace InventoryPlus.Views.Sales {
partial class SearchCustomer {
    // the row's button (SearchCustomer.xaml): that customer is taken, as focusing the row does, and the dialog closes accepted
    void btnSelect_Click(object sender, System.Windows.RoutedEventArgs e) {   // SearchCustomer.g.cs:368
        if (!(sender.RowOf() is Business.Data.Heads customer)) return;
        RefereshCustomerInformation(customer);
        DialogResult = true;
    }
    // Escape: the dialog closes without a pick
    internal void CancelWindow() => DialogResult = false;   // SearchCustomer.xaml.cs:48
}
}
