// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Views.ItemsDetail   sites: 
namespace InventoryPlus.Views {
partial class ItemsDetail {
    // the BOM / Taxation / Item Bundle tool buttons and the grid's "..." (ItemsDetail.xaml) share this handler: Item Bundle opens
    // the bundle dialog, BOM and the row button the bill-of-materials dialog, as Options/Categories open theirs; the repository
    // holds no taxation dialog, so Taxation opens nothing
    void btnBOM_Click(object sender, System.Windows.RoutedEventArgs e) {   // ItemsDetail.g.cs:629, ItemsDetail.g.cs:638, ItemsDetail.g.cs:647
        System.Windows.Window dialog = sender == btnItemBundle ? new ItemBundleDlg() : sender == btnTaxation ? null : (System.Windows.Window)new ItemsBOM();
        if (dialog == null) return;
        dialog.Owner = System.Windows.Window.GetWindow(this);
        dialog.ShowDialog();
    }
}
}
