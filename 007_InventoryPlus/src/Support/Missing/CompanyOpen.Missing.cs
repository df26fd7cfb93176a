// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Views.Accounts.CompanyOpen   sites: 
namespace InventoryPlus.Views.Accounts {
partial class CompanyOpen {
    // MainWindow.InitialLoading.cs:57 reads the company picked in this dialog as cboCompanyName.EditValue (a combo of another version of the
    // dialog); here the pick is the grid row's company file, CompanyFullPath (Button_Click sets it)
    internal PickedCompany cboCompanyName => new PickedCompany { EditValue = CompanyFullPath };   // MainWindow.InitialLoading.cs:57
    internal sealed class PickedCompany {
        public object EditValue { get; set; }
    }
}
}
