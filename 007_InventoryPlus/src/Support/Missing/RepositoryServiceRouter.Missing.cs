// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:RepositoryServiceRouter   sites: 
partial class RepositoryServiceRouter {
    public dynamic CheckExistsSDP(System.Collections.ObjectModel.ObservableCollection<Business.Data.Purchase_invoice> purchaseInvoice) => default;   // PurchaseViewModel.2.cs:71, PurchaseViewModel.2.cs:77, PurchaseViewModel.2.cs:79
    public void SaveBomDetails(Business.Data.BOM_Header selectedBOMItem, System.Collections.Generic.List<Business.Data.BOM_Details> arg1) { }   // BOMItemsViewModel.cs:178, BOMItemsViewModel.cs:179, BOMItemsViewModel.cs:209
}
