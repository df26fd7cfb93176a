// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Views.ItemsOptions   sites: 
namespace InventoryPlus.Views {
partial class ItemsOptions {
    internal string QuestionMessage { get; set; }   // ItemsOptions.xaml.cs:66, ItemsOptions.xaml.cs:85
    internal string ShowMessage(string arg0) => default;   // ItemsOptions.xaml.cs:66, ItemsOptions.xaml.cs:85
}
}
