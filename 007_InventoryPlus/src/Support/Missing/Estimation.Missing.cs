// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Views.Estimation   sites: 
namespace InventoryPlus.Views {
partial class Estimation {
    internal dynamic cos { get; set; }   // Estimation.xaml.cs:354
    internal dynamic cou { get; set; }   // Estimation.xaml.cs:369
    internal dynamic RowActionButton_Click { get; set; }   // Estimation.g.cs:614
    internal dynamic RowSecondActionButton_Click { get; set; }   // Estimation.g.cs:622
}
}
