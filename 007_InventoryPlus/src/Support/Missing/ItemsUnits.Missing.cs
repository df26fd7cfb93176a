// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Views.ItemsUnits   sites: 
namespace InventoryPlus.Views {
partial class ItemsUnits {
    // ItemsUnits.xaml.cs:108, ItemsUnits.xaml.cs:137, ItemsUnits.xaml.cs:167: the save kinds UnitViewModel.SaveUnit reads
    internal static class ViewModel2 {
        internal enum SaveStatus { CREATE = UpdateTypeEnum.Add, UPDATE = UpdateTypeEnum.Update, DELETE = UpdateTypeEnum.Delete }
    }
}
}
