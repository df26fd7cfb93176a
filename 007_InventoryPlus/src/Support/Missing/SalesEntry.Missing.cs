// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Views.SalesEntry   sites: 
namespace InventoryPlus.Views {
partial class SalesEntry {
    internal void AddItemPopUp() { }   // SalesEntry.ItemSearch.xaml.cs:38
    internal bool AddOtherItem(Business.Data.Items selectedItem) => default;   // SalesEntry.AddItems.xaml.cs:57
    internal bjwGroup bjw { get; set; } = new bjwGroup();   // SalesEntry.DeferredLoad.xaml.cs:74, SalesEntry.DeferredLoad.xaml.cs:77
    public partial class bjwGroup {
        internal dynamic aaeq(SessionState p0) => default;
    }
    // runs the work on the page's UI thread: at once when already there, else queued to it
    internal void CheckBeginInvokeOnUI(System.Action action) { if (Dispatcher.CheckAccess()) action(); else Dispatcher.BeginInvoke(action); }   // SalesEntry.DragDropAndDispose.xaml.cs:220
    internal dbProviderFactoryGroup dbProviderFactory { get; set; } = new dbProviderFactoryGroup();   // SalesEntry.SearchKeys.xaml.cs:198, SalesEntry.SearchKeys.xaml.cs:211
    public partial class dbProviderFactoryGroup {
        public dynamic MethodByName(string p0, dynamic p1, dynamic p2, string p3 = default) => default;
    }
    internal decimal? GetDefaultTaxFromDB() => default;   // SalesEntry.ItemSearch.xaml.cs:166
    // the page's start: its view model (made where the page has none), report layout, sales data and customer (SalesEntry.Refresh)
    internal void InitializeAsync() => StartGetDataBatches();   // AppStartup.ProgressTipsAndPreload.cs:178, SalesEntry.xaml.cs:41
    internal void InitilizeEvent() { }   // SalesEntry.xaml.cs:128
    // the totals can be worked out once the page has its view model and invoice lines
    internal bool IsReady() => Vm?.SalesInvoice != null;   // SalesEntry.DragDropAndDispose.xaml.cs:48
    // the page's LoadCompletedEvent, raised when a load has finished (GledgerReport and InvoiceDetailsReport listen to it)
    internal LoadCompleted loadCompletedHandler => LoadCompletedEvent;   // SalesEntry.PageKeysAndLoad.xaml.cs:291, SalesEntry.PageKeysAndLoad.xaml.cs:292
    internal System.Threading.Tasks.Task LoadDataAsync() => System.Threading.Tasks.Task.CompletedTask;   // SalesEntry.Toolbar.xaml.cs:51, SalesEntry.PageKeysAndLoad.xaml.cs:109, SalesEntry.PageKeysAndLoad.xaml.cs:124
    internal dynamic OpenItemSearchForm() => default;   // SalesEntry.ItemSearch.xaml.cs:33
    internal void PerformButtonAction() { }   // SalesEntry.MenuButtons.xaml.cs:303
    internal System.Threading.Tasks.Task RefreshScreen() => System.Threading.Tasks.Task.CompletedTask;   // SalesEntry.Toolbar.xaml.cs:61, SalesEntry.PageKeysAndLoad.xaml.cs:97
    internal string ReplaceForDisplayText(dynamic manufacturer) => default;   // SalesEntry.ItemSearch.xaml.cs:88, SalesEntry.ItemSearch.xaml.cs:89, SalesEntry.ItemSearch.xaml.cs:90
    internal System.Threading.Tasks.Task ResetSalesState() => System.Threading.Tasks.Task.CompletedTask;   // SalesEntry.LayoutAndRoles.xaml.cs:49
    internal void ShowItemInformation() { }   // SalesEntry.PageKeysAndLoad.xaml.cs:69
    // the page's sales view model (the pieces SalesEntry.PageKeysAndLoad/14 name it ViewModel2)
    internal InventoryPlus.ViewModel.SalesViewModel ViewModel2 => Vm;   // SalesEntry.PageKeysAndLoad.xaml.cs:35, SalesEntry.PageKeysAndLoad.xaml.cs:77, SalesEntry.PageKeysAndLoad.xaml.cs:78
}
}
