// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Views.CustomControl.UCItemDetailsExtra   sites: 
namespace InventoryPlus.Views.CustomControl {
partial class UCItemDetailsExtra {
    internal dynamic Button_Click { get; set; }   // UCItemDetailsExtra.g.cs:172, UCItemDetailsExtra.g.cs:184, UCItemDetailsExtra.g.cs:193
    internal dynamic DatabaseCode { get; set; }   // UCItemDetailsExtra.xaml.cs:29, UCItemDetailsExtra.xaml.cs:34
}
}
