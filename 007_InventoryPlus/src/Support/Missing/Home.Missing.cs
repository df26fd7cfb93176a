// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Views.Home   sites: 
namespace InventoryPlus.Views {
partial class Home {
    // the page's constructor (no piece of the first commit holds one; MainWindow navigates to `new Home()`): the markup (Home.ConnectAndBackupStatus's
    // InitializeComponent), the main view model, and when the page is shown its own loads: the start sequence (update check, then
    // notifications and backup status), the picture fade and the company logo
    public Home() {
        InitializeComponent();
        Vm = InventoryPlus.ViewModel.ViewModelFactory.GetMainViewModel();
        DataContext = Vm;
        Loaded += (s, e) => { ShowSplashScreenAsync(); _ = LoadingImageSliderAsync(); _ = LoadBusinessLogoAsync(); };
    }
    internal System.Threading.CancellationTokenSource cancellationTokenSource { get; set; }   // Home.Loading.xaml.cs:88, Home.Loading.xaml.cs:88, Home.Loading.xaml.cs:90
    // a new company database was chosen: the loads still running for the old one stop
    internal void CancelPendingWorkAsync(System.Threading.CancellationToken token) => cancellationTokenSource?.Cancel();   // Home.xaml.cs:79
    // the dashboard loads once a company is open (as InitializeAsync tells it by the company name)
    internal bool CanLoadDashboard() => !isDesignMode && !string.IsNullOrEmpty(Vm?.CompanyName);   // Home.Loading.xaml.cs:115
    // the program's update check (Utility.CheckForUpdates: the app cast named in the configuration, a toast when newer)
    internal System.Threading.Tasks.Task<bool> CheckApplicationUpdateAsync(System.Threading.CancellationToken cancellationToken) => InventoryPlus.Library.Utility.Instance.CheckApplicationUpdateAsync();   // Home.Loading.xaml.cs:114
    internal bool isContentLoaded { get; set; }   // Home.ConnectAndBackupStatus.xaml.cs:25, Home.ConnectAndBackupStatus.xaml.cs:26, Home.ConnectAndBackupStatus.xaml.cs:200
    internal bool isDesignMode => System.ComponentModel.DesignerProperties.GetIsInDesignMode(this);   // Home.TileData.xaml.cs:20, Home.BackgroundImage.xaml.cs:41, Home.BackgroundImage.xaml.cs:51
    internal bool isDisposed { get; set; }   // Home.ConnectAndBackupStatus.xaml.cs:210, Home.ConnectAndBackupStatus.xaml.cs:214, Home.ConnectAndBackupStatus.xaml.cs:234
    internal System.Threading.Tasks.Task LoadBackupStatusAsync(System.Threading.CancellationToken cancellationToken) => System.Threading.Tasks.Task.CompletedTask;   // Home.Loading.xaml.cs:120
    internal dynamic LoadDashboardAsync() => default;   // Home.Dashboard.xaml.cs:184
    internal dynamic LoadDataAsync(System.Threading.CancellationToken cancellationToken) => default;   // Home.Loading.xaml.cs:160
    internal void LoadImage(System.Windows.Media.Animation.ColorAnimation animation) { }   // Home.Loading.xaml.cs:196
    // the dashboard tiles (Home.xaml Click="OnTileClicked", connected in Home.ConnectAndBackupStatus.xaml.cs:80/122/125/128) act by their Tag
    internal void OnTileClicked(object sender, System.EventArgs e) => BtnTile_OnTile_Click(sender, e as System.Windows.RoutedEventArgs);
    internal dynamic ProcessMenuAction() => default;   // Home.Loading.xaml.cs:155
    internal dynamic RefreshDashboardAsync() => default;   // Home.Dashboard.xaml.cs:180
    // stops the page's loads and frees their token source
    internal void ReleaseResources() { lock (syncRoot) { cancellationTokenSource?.Cancel(); cancellationTokenSource?.Dispose(); cancellationTokenSource = null; } }   // Home.ConnectAndBackupStatus.xaml.cs:212
    // the login date the page shows (grpLogin)
    internal void SetLoginInformation() => txtLoginDate.EditValue = InventoryPlus.Library.Utility.Instance.LoginDate;   // Home.Loading.xaml.cs:105
    internal dynamic SetWaitIndicator() => default;   // Home.Loading.xaml.cs:149
    internal void ShowWaitIndicator(string text) { dxWait.Content = text; dxWait.DeferedVisibility = true; }   // Home.Loading.xaml.cs:104
    internal readonly object syncRoot = new object();   // guards cancellationTokenSource   // Home.Loading.xaml.cs:77, Home.Dashboard.xaml.cs:170, Home.xaml.cs:74
    internal void UpdateSalesData(dynamic arg0) { }   // Home.BackgroundImage.xaml.cs:276
    internal ViewModel2Group ViewModel2 { get; set; } = new ViewModel2Group();   // Home.ConnectAndBackupStatus.xaml.cs:484
    public partial class ViewModel2Group {
        public dynamic BackupStatus { get; set; }
    }
    internal InventoryPlus.ViewModel.MainViewModel Vm { get; set; }   // Home.Loading.xaml.cs:51, Home.Loading.xaml.cs:73, Home.Loading.xaml.cs:139
}
}
