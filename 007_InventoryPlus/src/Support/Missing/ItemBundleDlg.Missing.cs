// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Views.ItemBundleDlg   sites: 
namespace InventoryPlus.Views {
partial class ItemBundleDlg {
    // the row's "X" (ItemBundleDlg.xaml): the line leaves the bundle (BtnAddNewBundle_Click adds them)
    void BtnRemoveItem_Click(object sender, System.Windows.RoutedEventArgs e) {   // ItemBundleDlg.g.cs:258
        if (Vm.SelectedBundle?.Item_Bundle_Details?.Remove(sender.RowOf() as Business.Data.Item_Bundle_Details) == true)
            grdBundleItem.RefreshData();
    }
}
}
