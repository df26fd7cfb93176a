// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Views.Home   sites: 
namespace InventoryPlus.Views {
partial class Home {
    internal cancellationTokenSourceGroup cancellationTokenSource { get; set; } = new cancellationTokenSourceGroup();   // Home.5.xaml.cs:88, Home.5.xaml.cs:88, Home.5.xaml.cs:90
    public partial class cancellationTokenSourceGroup {
        public bool IsCancellationRequested { get; set; }
        public dynamic Token { get; set; }
    }
    internal void CancelPendingWorkAsync(dynamic token) { }   // Home.xaml.cs:79
    internal bool CanLoadDashboard() => default;   // Home.5.xaml.cs:115
    internal dynamic CheckApplicationUpdateAsync(System.Threading.CancellationToken cancellationToken) => default;   // Home.5.xaml.cs:114
    internal dynamic DBConnectionName { get; set; }   // Home.2.xaml.cs:30, Home.2.xaml.cs:33
    internal bool isContentLoaded { get; set; }   // Home.3.xaml.cs:25, Home.3.xaml.cs:26, Home.3.xaml.cs:200
    internal bool isDesignMode { get; set; }   // Home.2.xaml.cs:20, Home.4.xaml.cs:41, Home.4.xaml.cs:51
    internal bool isDisposed { get; set; }   // Home.3.xaml.cs:210, Home.3.xaml.cs:214, Home.3.xaml.cs:234
    internal System.Threading.Tasks.Task LoadBackupStatusAsync(System.Threading.CancellationToken cancellationToken) => System.Threading.Tasks.Task.CompletedTask;   // Home.5.xaml.cs:120
    internal dynamic LoadDashboardAsync() => default;   // Home.6.xaml.cs:184
    internal dynamic LoadDataAsync(System.Threading.CancellationToken cancellationToken) => default;   // Home.5.xaml.cs:160
    internal void LoadImage(System.Windows.Media.Animation.ColorAnimation animation) { }   // Home.5.xaml.cs:196
    internal dynamic OnTileClicked { get; set; }   // Home.3.xaml.cs:80, Home.3.xaml.cs:122, Home.3.xaml.cs:125
    internal dynamic ProcessMenuAction() => default;   // Home.5.xaml.cs:155
    internal dynamic RefreshDashboardAsync() => default;   // Home.6.xaml.cs:180
    internal void ReleaseResources() { }   // Home.3.xaml.cs:212
    internal void SetLoginInformation() { }   // Home.5.xaml.cs:105
    internal dynamic SetWaitIndicator() => default;   // Home.5.xaml.cs:149
    internal void ShowWaitIndicator(string arg0) { }   // Home.5.xaml.cs:104
    internal object syncRoot { get; set; }   // Home.5.xaml.cs:77, Home.6.xaml.cs:170, Home.xaml.cs:74
    internal void UpdateSalesData(dynamic arg0) { }   // Home.4.xaml.cs:276
    internal ViewModel2Group ViewModel2 { get; set; } = new ViewModel2Group();   // Home.3.xaml.cs:484
    public partial class ViewModel2Group {
        public dynamic BackupStatus { get; set; }
    }
    internal dynamic Vm { get; set; }   // Home.5.xaml.cs:51, Home.5.xaml.cs:73, Home.5.xaml.cs:139
}
}
