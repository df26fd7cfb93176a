// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Views.AboutUSDlg   sites: 
namespace InventoryPlus.Views {
partial class AboutUSDlg {
    internal void SetOwner(InventoryPlus.Views.LoginWindow owner) => Owner = owner;   // LoginWindow.xaml.cs:195
}
}
