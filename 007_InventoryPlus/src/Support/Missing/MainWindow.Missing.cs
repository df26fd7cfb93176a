// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.MainWindow   sites: 
namespace InventoryPlus {
partial class MainWindow {
    internal void BackToItemsView(System.Action arg0) { }   // ItemsBOM.xaml.cs:154
    internal static InstanceGroup Instance { get; set; } = new InstanceGroup();   // UCDefaultsSettings.xaml.cs:45
    public partial class InstanceGroup {
        public dynamic LogedInType { get; set; }
    }
    internal static LoggedInTypeGroup LoggedInType { get; set; } = new LoggedInTypeGroup();   // UCDefaultsSettings.xaml.cs:45
    public partial class LoggedInTypeGroup {
        public dynamic None { get; set; }
    }
    internal static string mainWindow { get; set; }   // SalesEntry.DragDropAndDispose.xaml.cs:81
    internal void RefreshAfterResume() { }   // PowerEventManager.cs:184
}
}
