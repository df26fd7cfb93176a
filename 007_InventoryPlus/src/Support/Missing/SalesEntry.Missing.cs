// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Views.SalesEntry   sites: 
namespace InventoryPlus.Views {
partial class SalesEntry {
    internal void AddItemPopUp() { }   // SalesEntry.3.xaml.cs:38
    internal bool AddOtherItem(Business.Data.Items selectedItem) => default;   // SalesEntry.5.xaml.cs:57
    internal bjwGroup bjw { get; set; } = new bjwGroup();   // SalesEntry.10.xaml.cs:74, SalesEntry.10.xaml.cs:77
    public partial class bjwGroup {
        internal dynamic aaeq(SessionState p0) => default;
    }
    // runs the work on the page's UI thread: at once when already there, else queued to it
    internal void CheckBeginInvokeOnUI(System.Action arg0) { if (Dispatcher.CheckAccess()) arg0(); else Dispatcher.BeginInvoke(arg0); }   // SalesEntry.9.xaml.cs:220
    internal dbProviderFactoryGroup dbProviderFactory { get; set; } = new dbProviderFactoryGroup();   // SalesEntry.4.xaml.cs:198, SalesEntry.4.xaml.cs:211
    public partial class dbProviderFactoryGroup {
        public dynamic MethodByName(string p0, dynamic p1, dynamic p2, string p3 = default) => default;
    }
    internal decimal? GetDefaultTaxFromDB() => default;   // SalesEntry.3.xaml.cs:166
    // the page's start: its view model (made where the page has none), report layout, sales data and customer (SalesEntry.12)
    internal void InitializeAsync() => StartGetDataBatches();   // AppStartup.4.cs:178, SalesEntry.xaml.cs:41
    internal void InitilizeEvent() { }   // SalesEntry.xaml.cs:128
    // the totals can be worked out once the page has its view model and invoice lines
    internal bool IsReady() => Vm?.SalesInvoice != null;   // SalesEntry.9.xaml.cs:48
    // the page's LoadCompletedEvent, raised when a load has finished (GledgerReport and InvoiceDetailsReport listen to it)
    internal LoadCompleted loadCompletedHandler => LoadCompletedEvent;   // SalesEntry.13.xaml.cs:291, SalesEntry.13.xaml.cs:292
    internal System.Threading.Tasks.Task LoadDataAsync() => System.Threading.Tasks.Task.CompletedTask;   // SalesEntry.11.xaml.cs:51, SalesEntry.13.xaml.cs:109, SalesEntry.13.xaml.cs:124
    internal dynamic OpenItemSearchForm() => default;   // SalesEntry.3.xaml.cs:33
    internal void PerformButtonAction() { }   // SalesEntry.6.xaml.cs:303
    internal System.Threading.Tasks.Task RefreshScreen() => System.Threading.Tasks.Task.CompletedTask;   // SalesEntry.11.xaml.cs:61, SalesEntry.13.xaml.cs:97
    internal string ReplaceForDisplayText(dynamic manufacturer) => default;   // SalesEntry.3.xaml.cs:88, SalesEntry.3.xaml.cs:89, SalesEntry.3.xaml.cs:90
    internal System.Threading.Tasks.Task ResetSalesState() => System.Threading.Tasks.Task.CompletedTask;   // SalesEntry.2.xaml.cs:49
    internal void ShowItemInformation() { }   // SalesEntry.13.xaml.cs:69
    // the page's sales view model (the pieces SalesEntry.13/14 name it ViewModel2)
    internal InventoryPlus.ViewModel.SalesViewModel ViewModel2 => Vm;   // SalesEntry.13.xaml.cs:35, SalesEntry.13.xaml.cs:77, SalesEntry.13.xaml.cs:78
}
}
