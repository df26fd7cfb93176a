// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Views.Accounts.ManageCashCustomerDlg   sites: 
namespace InventoryPlus.Views.Accounts {
partial class ManageCashCustomerDlg {
    internal dynamic btnGridAction_Click { get; set; }   // ManageCashCustomerDlg.g.cs:548
    internal void UpdateCashCarryActions() { }   // ManageCashCustomerDlg.cs:316
}
}
