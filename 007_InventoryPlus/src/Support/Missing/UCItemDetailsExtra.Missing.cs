// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Views.CustomControl.UCItemDetailsExtra   sites: 
namespace InventoryPlus.Views.CustomControl {
partial class UCItemDetailsExtra {
    // the buttons of the extra-details pane (UCItemDetailsExtra.xaml): Note edits the item's note in the note dialog (as the
    // options dialogs edit their texts), New adds a compound unit line for the item, Delete drops the focused one
    void Button_Click(object sender, System.Windows.RoutedEventArgs e) {   // UCItemDetailsExtra.g.cs:172, UCItemDetailsExtra.g.cs:184, UCItemDetailsExtra.g.cs:193
        if (sender == btnNote && Vm.SelectedItem != null) {
            var dlg = new InventoryPlus.Views.Others.NoteDlg { Owner = System.Windows.Window.GetWindow(this) };
            dlg.txtNote.Text = Vm.SelectedItem.Item_Notes;
            dlg.ShowDialog();
            Vm.SelectedItem.Item_Notes = dlg.txtNote.Text;
        }
        else if (sender == btnUOMNew && Vm.SelectedItem != null) {
            Vm.ItemUom.Add(new Business.Data.Item_uom { Item_Id = Vm.SelectedItem.Id });
            grdCompoundUnit.RefreshData();
        }
        else if (sender == btnUOMDelete && grdCompoundUnit.CurrentItem != null) {
            Vm.ItemUom.Remove(grdCompoundUnit.CurrentItem as Business.Data.Item_uom);
            grdCompoundUnit.RefreshData();
        }
    }
    internal dynamic DatabaseCode { get; set; }   // UCItemDetailsExtra.xaml.cs:29, UCItemDetailsExtra.xaml.cs:34
}
}
