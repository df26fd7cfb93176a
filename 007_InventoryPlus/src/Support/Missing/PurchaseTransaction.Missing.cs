// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Views.Sales.PurchaseTransaction   sites: 
namespace InventoryPlus.Views.Sales {
partial class PurchaseTransaction {
    // the buttons of the purchase list (PurchaseTransaction.xaml), told apart by their text: Search runs the search, a row's
    // View loads that purchase into the shared PurchaseViewModel (the callers read it after ShowDialog) and closes; the view
    // model has no print or delete of listed purchases, so Print and Delete Selected do nothing here
    void On_Click(object sender, System.Windows.RoutedEventArgs e) {   // PurchaseTransaction.g.cs:209, PurchaseTransaction.g.cs:218, PurchaseTransaction.g.cs:229
        string action = System.Convert.ToString((sender as System.Windows.Controls.Button)?.Content);
        if (action == "Search") { SearchInvoices(); return; }
        if (action != "View" || !(sender.RowOf() is Business.Data.InvoiceSummaryReport row)) return;
        Vm.SelectedPurchaseHeader = new Business.Data.Purchase_header { transaction_id = row.InvoiceId };
        Vm.loadPurchase();
        Close();
    }
}
}
