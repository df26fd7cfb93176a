// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Views.Home.CancelContext   sites: 
namespace InventoryPlus.Views {
partial class Home {
partial class CancelContext {
    public cancellationTokenGroup cancellationToken { get; set; } = new cancellationTokenGroup();   // Home.BackgroundImage.xaml.cs:151, Home.BackgroundImage.xaml.cs:164, Home.BackgroundImage.xaml.cs:175
    public partial class cancellationTokenGroup {
        public bool IsCancellationRequested { get; set; }
    }
    public OwnerGroup Owner { get; set; } = new OwnerGroup();   // Home.BackgroundImage.xaml.cs:141, Home.BackgroundImage.xaml.cs:141, Home.BackgroundImage.xaml.cs:145
    public partial class OwnerGroup {
        public dynamic CancelPendingWorkAsync(dynamic p0) => default;
        public dxWaitGroup dxWait { get; set; } = new dxWaitGroup();
        public partial class dxWaitGroup {
            public bool DeferedVisibility { get; set; }
        }
        public dynamic InitializeAsync(dynamic p0) => default;
        public bool isDesignMode { get; set; }
        public bool IsLoading() => default;
        public void RefreshDashboard() { }
        public void ShowAppVersion() { }
        public void ShowBackupLocation() { }
        public void ShowStatusFileLocation() { }
    }
}
}
}
