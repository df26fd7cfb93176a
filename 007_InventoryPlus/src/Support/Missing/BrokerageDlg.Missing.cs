// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Views.BrokerageDlg   sites: 
namespace InventoryPlus.Views {
partial class BrokerageDlg {
    // the row's "..." button (Tag = the broker's ID): the broker becomes the one edited in the entry fields
    void btnEdit_Click(object sender, System.Windows.RoutedEventArgs e) {   // BrokerageDlg.g.cs:290
        long id = System.Convert.ToInt64((sender as System.Windows.FrameworkElement)?.Tag ?? 0L);
        var broker = Vm.BrokerColl?.Find(b => b.ID == id);
        if (broker == null) return;
        Vm.SelectedItem = broker;
        txtName.Focus();
    }
    // the Close button (btnClose_Click) closes the dialog
    internal void CloseDialog() => Close();   // BrokerageDlg.xaml.cs:229
}
}
