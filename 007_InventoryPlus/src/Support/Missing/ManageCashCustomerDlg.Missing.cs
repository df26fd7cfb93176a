// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Views.Accounts.ManageCashCustomerDlg   sites: 
namespace InventoryPlus.Views.Accounts {
partial class ManageCashCustomerDlg {
    // the row's "..." (ManageCashCustomerDlg.xaml): the customer of the row is selected for editing, as a row focus does
    void btnGridAction_Click(object sender, System.Windows.RoutedEventArgs e) {   // ManageCashCustomerDlg.g.cs:548
        if (sender.RowOf() is Business.Data.Heads customer) SelectCustomer(customer);
    }
    internal void UpdateCashCarryActions() { }   // ManageCashCustomerDlg.cs:316
}
}
