// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Converters.Util   sites: 
namespace InventoryPlus.Converters {
partial class Util {
    // the sales page's End-key state: an inherited attached flag, so the page's grid and editors read what is set on the page
    static readonly System.Windows.DependencyProperty EndKeyStateProperty = System.Windows.DependencyProperty.RegisterAttached("EndKeyState", typeof(bool), typeof(Util),
        new System.Windows.FrameworkPropertyMetadata(false, System.Windows.FrameworkPropertyMetadataOptions.Inherits));
    internal static bool GetEndKeyState(System.Windows.DependencyObject element) => element != null && (bool)element.GetValue(EndKeyStateProperty);   // SalesEntry.PageKeysAndLoad.xaml.cs:42
    internal static void SetEndKeyState(System.Windows.DependencyObject element, bool state) => element?.SetValue(EndKeyStateProperty, state);   // SalesEntry.PageKeysAndLoad.xaml.cs:42, SalesEntry.MenuButtons.xaml.cs:234
}
}
