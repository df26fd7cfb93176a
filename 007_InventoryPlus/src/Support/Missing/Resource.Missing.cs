// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.LocalResources.Resource   sites: 
namespace InventoryPlus {
partial class LocalResources {
partial class Resource {
    public static string ErrorMessage => ResourceText.Get("Resource.ErrorMessage");   // UsersPassword_Change.xaml.cs:30, UsersPassword_Change.xaml.cs:37, UsersPassword_Change.xaml.cs:44
    public static string In_Search_Using => ResourceText.Get("Resource.In_Search_Using");   // SalesEntry.ItemSearch.xaml.cs:57, SalesEntry.ItemSearch.xaml.cs:68, SalesEntry.ItemSearch.xaml.cs:79
}
}
}
