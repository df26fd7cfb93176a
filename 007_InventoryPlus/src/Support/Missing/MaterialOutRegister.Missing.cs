// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Views.Inventory.MaterialOutRegister   sites: 
namespace InventoryPlus.Views.Inventory {
partial class MaterialOutRegister {
    // the row's "..." (MaterialOutRegister.xaml): another batch of the row's item is picked, taken over as when the item is added
    void GridRowButton_Click(object sender, System.Windows.RoutedEventArgs e) {   // MaterialOutRegister.g.cs:488
        if (!(sender.RowOf() is Business.Data.Stock_Register_Ledger row) || row.Item == null) return;
        var batch = BatchEntry(row.Item);
        if (batch == null) return;
        row.reference = batch.reference;
        row.location = batch.location;
        row.sub_location = batch.sub_location;
        row.cost_rate = batch.cost_rate;
        row.rate = batch.rate;
        row.batch = batch.batch;
        row.current_stock = batch.stock_qty;
        row.weight_kgs = batch.weight_kgs;
        row.qty_out_kgs_mtrs_nos = batch.stock_qty;
        row.part_no = batch.part_no;
        grdSource.RefreshData();
    }
    // the row's "X": the line is dropped
    void GridRowSecondButton_Click(object sender, System.Windows.RoutedEventArgs e) {   // MaterialOutRegister.g.cs:496
        if (Vm.StockLedger.Remove(sender.RowOf() as Business.Data.Stock_Register_Ledger)) grdSource.RefreshData();
    }
}
}
