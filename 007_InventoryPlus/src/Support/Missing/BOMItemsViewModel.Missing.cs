// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.ViewModel.BOMItemsViewModel   sites: 
namespace InventoryPlus.ViewModel {
partial class BOMItemsViewModel {
    internal BOMFromDetailsParamObjectGroup BOMFromDetailsParamObject { get; set; } = new BOMFromDetailsParamObjectGroup();   // ItemsBOM.xaml.cs:172, ItemsBOM.xaml.cs:176
    public partial class BOMFromDetailsParamObjectGroup {
        public dynamic IsBOMReceipt { get; set; }
    }
}
}
