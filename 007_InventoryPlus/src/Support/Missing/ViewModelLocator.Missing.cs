// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.ViewModel.ViewModelLocator   sites: 
namespace InventoryPlus.ViewModel {
partial class ViewModelLocator {
    internal static dynamic AppState { get; set; }   // ViewModelLocator.cs:547
    internal static InstanceGroup Instance { get; set; } = new InstanceGroup();   // SalesPaymentDlg.xaml.cs:29, SelectItemSalesRate.xaml.cs:26
    public partial class InstanceGroup {
        public MainGroup Main { get; set; } = new MainGroup();
        public partial class MainGroup {
            public object SalesViewModel { get; set; }
        }
    }
}
}
