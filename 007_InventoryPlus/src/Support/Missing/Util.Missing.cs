// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Converters.Util   sites: 
namespace InventoryPlus.Converters {
partial class Util {
    internal static bool GetEndKeyState(System.Windows.DependencyObject arg0) => default;   // SalesEntry.13.xaml.cs:42
    internal static void SetEndKeyState(InventoryPlus.Views.SalesEntry arg0, bool arg1) { }   // SalesEntry.13.xaml.cs:42
}
}
