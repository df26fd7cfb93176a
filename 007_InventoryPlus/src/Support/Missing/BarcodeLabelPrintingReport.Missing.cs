// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Views.Reports.BarcodeLabelPrintingReport   sites: 
namespace InventoryPlus.Views.Reports {
partial class BarcodeLabelPrintingReport {
    internal dynamic btnEditRow_Click { get; set; }   // BarcodeLabelPrintingReport.g.cs:223
    internal dynamic btnRemoveRow_Click { get; set; }   // BarcodeLabelPrintingReport.g.cs:231
    internal void ShowPreviewDialog() { }   // MainWindow.3.xaml.cs:185
}
}
