// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.ViewModel.MainViewModel   sites: 
namespace InventoryPlus.ViewModel {
partial class MainViewModel {
    internal _apiGroup _api { get; set; } = new _apiGroup();   // MainViewModel.RegistrationAndBackup.cs:71
    public partial class _apiGroup {
        public System.Threading.Tasks.Task<object> GetTotalSalesAsync(System.Threading.CancellationToken p0, bool p1) => System.Threading.Tasks.Task.FromResult<object>(null);
    }
    internal dynamic Fetch_short_access(dynamic selectedDbLibrary, dynamic tRANGUID) => default;   // MainViewModel.cs:180, MainViewModel.cs:180
    internal dynamic GetDashboardData(dynamic data) => default;   // Dashboard.xaml.cs:178
    // raises PropertyChanged for the property (BindableBase)
    internal void OnPropertyChanged(string propertyName) => RaisePropertyChanged(propertyName);   // MainViewModel.cs:182, MainViewModel.cs:210, MainViewModel.cs:211
    // the menu's manual sync: the file sync starts now (it imports the files waiting in this branch's folder and watches it)
    internal System.Threading.Tasks.Task SyncData() => System.Threading.Tasks.Task.Run(() => SyncService.Instance.StartSync(false));   // MainWindow.DialogHandlers.xaml.cs:25
    internal void UpdateDefaultLinetoXml() { }   // MainViewModel.Properties.cs:526
}
}
