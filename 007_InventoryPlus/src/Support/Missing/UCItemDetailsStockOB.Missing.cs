// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Views.CustomControl.UCItemDetailsStockOB   sites: 
namespace InventoryPlus.Views.CustomControl {
partial class UCItemDetailsStockOB {
    // the row's "..." (RowActionTemplate, UCItemDetailsStockOB.xaml): the opening-stock line opens for editing on its quantity
    // (or rate) cell, as btnAddOpeningBalance_Click opens a new line
    void btnRowAction_Click(object sender, System.Windows.RoutedEventArgs e) {   // UCItemDetailsStockOB.g.cs:152
        int index = ((System.Collections.IList)Vm.BatchWiseStock).IndexOf(sender.RowOf());
        if (index < 0) return;
        grdBatch.Focus();
        grdBatch.CurrentColumn = grdBatch.Columns["quantity"].Visible ? grdBatch.Columns["quantity"] : grdBatch.Columns["rate"];
        grdBatch.View.FocusedRowHandle = index;
        grdBatch.View.ShowEditor(true);
    }
}
}
