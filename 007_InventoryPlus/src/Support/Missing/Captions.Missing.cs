// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.LocalResources.Captions   sites: 
namespace InventoryPlus {
partial class LocalResources {
partial class Captions {
    public static string Delete => ResourceText.Get("Captions.Delete");   // ItemBundleDlg.xaml.cs:134
    public static string Information => ResourceText.Get("Captions.Information");   // ItemBundleDlg.xaml.cs:75, ItemBundleDlg.xaml.cs:127
    public static string Save => ResourceText.Get("Captions.Save");   // ItemBundleDlg.xaml.cs:87, ItemBundleDlg.xaml.cs:110
}
}
}
