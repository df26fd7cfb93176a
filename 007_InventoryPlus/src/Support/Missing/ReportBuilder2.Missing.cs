// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.ViewModel.MainViewModel.ReportBuilder2   sites: 
namespace InventoryPlus.ViewModel {
partial class MainViewModel {
partial class ReportBuilder2 {
    public string dateString { get; set; }   // MainViewModel.4.cs:106, MainViewModel.8.cs:60, MainViewModel.8.cs:68
    public System.DateTime loginDate { get; set; }   // MainViewModel.4.cs:106, MainViewModel.4.cs:106, MainViewModel.4.cs:117
    public ParentGroup Parent { get; set; } = new ParentGroup();   // MainViewModel.4.cs:36, MainViewModel.4.cs:37, MainViewModel.4.cs:58
    public partial class ParentGroup {
        public cancellationTokenGroup cancellationToken { get; set; } = new cancellationTokenGroup();
        public partial class cancellationTokenGroup {
            public bool IsCancellationRequested { get; set; }
        }
        public dynamic data { get; set; }
        public bool onlineReport { get; set; }
        public dynamic RunBackupRefresh { get; set; }
    }
    public dynamic query { get; set; }   // MainViewModel.4.cs:41, MainViewModel.8.cs:65, MainViewModel.8.cs:67
}
}
}
