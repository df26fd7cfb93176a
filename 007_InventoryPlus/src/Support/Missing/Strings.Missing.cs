// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.LocalResources.Strings   sites: 
namespace InventoryPlus {
partial class LocalResources {
partial class Strings {
    public static string AccessDenied => ResourceText.Get("Strings.AccessDenied");   // SalesEntry.Toolbar.xaml.cs:312
    public static string DeleteSaleRecordWarningMessage => ResourceText.Get("Strings.DeleteSaleRecordWarningMessage");   // SalesEntry.Toolbar.xaml.cs:221
    public static string Inventory_App => ResourceText.Get("Strings.Inventory_App");   // LocationsViewModel.cs:140
    public static string Reference => ResourceText.Get("Strings.Reference");   // SalesEntry.Toolbar.xaml.cs:317
    public static string Sales => ResourceText.Get("Strings.Sales");   // SalesEntry.Toolbar.xaml.cs:317
    public static string SalesReferenceAlertDBMessage => ResourceText.Get("Strings.SalesReferenceAlertDBMessage");   // SalesEntry.Toolbar.xaml.cs:244, SalesEntry.Toolbar.xaml.cs:256, SalesEntry.Toolbar.xaml.cs:269
    public static string Warning => ResourceText.Get("Strings.Warning");   // SalesEntry.Toolbar.xaml.cs:318
    public static string YouDontHaveAccessRights => ResourceText.Get("Strings.YouDontHaveAccessRights");   // SalesEntry.Toolbar.xaml.cs:312
}
}
}
