// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Views.Voucher   sites: 
namespace InventoryPlus.Views {
partial class Voucher {
    // the rows' "X" of the journal and voucher grids (Voucher.xaml): the line is dropped from its grid
    void GridRowButton_OnClick(object sender, System.Windows.RoutedEventArgs e) {   // Voucher.g.cs:609, Voucher.g.cs:617
        if (!(sender.RowOf() is Business.Data.General_Ledger line)) return;
        if (Vm.Adjustment.Remove(line)) grdJournal.RefreshData();
        else if (Vm.Voucher.Remove(line)) grdVoucher.RefreshData();
    }
}
}
