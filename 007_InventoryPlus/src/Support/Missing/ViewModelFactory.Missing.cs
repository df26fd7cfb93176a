// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.ViewModel.ViewModelFactory   sites: 
namespace InventoryPlus.ViewModel {
partial class ViewModelFactory {
    internal static dynamic CompanyId { get; set; }   // SalesViewModel.PaymentButtonsAndEstimate.cs:237, SalesViewModel.PaymentButtonsAndEstimate.cs:308
    internal static MenuBarCommandGroup MenuBarCommand { get; set; } = new MenuBarCommandGroup();   // BrokerageViewModel.cs:229, BrokerageViewModel.cs:268
    public partial class MenuBarCommandGroup {
        public dynamic BranchCurrentlyLoggedInAsMessage() => default;
    }
}
}
