// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Views.Reports.BarcodeLabelPrintingReport   sites: 
namespace InventoryPlus.Views.Reports {
partial class BarcodeLabelPrintingReport {
    // the row buttons of grdBarcode (BarcodeLabelPrintingReport.xaml): Edit focuses the row and opens the item editor, as AddNewRow does
    void btnEditRow_Click(object sender, System.Windows.RoutedEventArgs e) {   // BarcodeLabelPrintingReport.g.cs:223
        int index = ObjbarcodeReportList.IndexOf(sender.RowOf() as Business.Data.BarcodeReportList);
        if (index < 0) return;
        grdBarcode.View.FocusedRowHandle = index;
        grdBarcode.CurrentColumn = grdBarcode.Columns[1];
        grdBarcode.View.ShowEditor(true);
    }
    // Remove drops the row; Print stays enabled only while rows remain
    void btnRemoveRow_Click(object sender, System.Windows.RoutedEventArgs e) {   // BarcodeLabelPrintingReport.g.cs:231
        if (!ObjbarcodeReportList.Remove(sender.RowOf() as Business.Data.BarcodeReportList)) return;
        grdBarcode.RefreshData();
        btnPrint.IsEnabled = ObjbarcodeReportList.Count > 0;
    }
    // the label printing window, shown modally from the menu
    internal void ShowPreviewDialog() => ShowDialog();   // MainWindow.DialogHandlers.xaml.cs:185
}
}
