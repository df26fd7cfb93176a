// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.App.MessageBoxGroup   sites: 
namespace InventoryPlus {
partial class App {
partial class MessageBoxGroup {
    internal void Show(string message, string title, System.Windows.MessageBoxButton oK, System.Windows.MessageBoxImage error) => System.Windows.MessageBox.Show(message, title, oK, error);   // App.xaml.cs:117, App.xaml.cs:124, App.xaml.cs:225
}
}
}
