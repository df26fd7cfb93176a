// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.ViewModel.ReportsViewModel   sites: 
namespace InventoryPlus.ViewModel {
partial class ReportsViewModel {
    internal int UserAccess { get; set; }   // ReportsViewModel.cs:81, ReportsViewModel.cs:164
    // the cashiers and payment modes SalesbyCashier.xaml lists (its combo boxes bind Users and PaymentModes)
    public System.Collections.Generic.List<Business.Data.Users> Users => UsersColl;
    public System.Collections.Generic.List<Business.Data.Payment_mode> PaymentModes => InventoryPlus.Service.ServiceFactory.MasterData.GetPaymentModes(false);
}
}
