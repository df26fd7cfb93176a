// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.LocalResources.InventoryPlusStringResources   sites: 
namespace InventoryPlus {
partial class LocalResources {
partial class InventoryPlusStringResources {
    public static string CheckResult => ResourceText.Get("InventoryPlusStringResources.CheckResult");   // ItemsImport.xaml.cs:76
    public static string DoUwntToImportOtherItems => ResourceText.Get("InventoryPlusStringResources.DoUwntToImportOtherItems");   // ItemsImport.xaml.cs:787
    public static string DoYouWantToImportItems => ResourceText.Get("InventoryPlusStringResources.DoYouWantToImportItems");   // ItemsImport.xaml.cs:817
    public static string DoYouWantToRemoveTheItem => ResourceText.Get("InventoryPlusStringResources.DoYouWantToRemoveTheItem");   // ItemsImport.xaml.cs:893
    public static string Exceptions => ResourceText.Get("InventoryPlusStringResources.Exceptions");   // ItemsImport.xaml.cs:200
    public static string InvalidItemGroup => ResourceText.Get("InventoryPlusStringResources.InvalidItemGroup");   // ItemsImport.xaml.cs:796
    public static string InvalidItemUnit => ResourceText.Get("InventoryPlusStringResources.InvalidItemUnit");   // ItemsImport.xaml.cs:801
    public static string ItemAlreadyExists => ResourceText.Get("InventoryPlusStringResources.ItemAlreadyExists");   // ItemsImport.xaml.cs:787
    public static string ItemCodeAlreadyExists => ResourceText.Get("InventoryPlusStringResources.ItemCodeAlreadyExists");   // ItemsImport.xaml.cs:811
    public static string Itemnamecannotbeblank => ResourceText.Get("InventoryPlusStringResources.Itemnamecannotbeblank");   // ItemsImport.xaml.cs:773
    public static string Items => ResourceText.Get("InventoryPlusStringResources.Items");   // ItemsImport.xaml.cs:77
    public static string Log => ResourceText.Get("InventoryPlusStringResources.Log");   // ItemsImport.xaml.cs:175, ItemsImport.xaml.cs:186
    public static string Warnings => ResourceText.Get("InventoryPlusStringResources.Warnings");   // ItemsImport.xaml.cs:195
}
}
}
