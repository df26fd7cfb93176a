// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Views.DxPreview   sites: 
namespace InventoryPlus.Views {
partial class DxPreview {
    internal void BringToFront() { }   // TrialBalance.xaml.cs:84
    internal void Init() { }   // InvoiceDetailsReport.xaml.cs:515
    internal bool IsContentLoaded { get; set; }   // WorkOrderReport.xaml.cs:158
    internal bool IsPopupWindow { get; set; }   // GledgerReport.xaml.cs:264
    internal bool Landscape { get; set; }   // UiHelper.cs:225
    internal bool RunDesigner { get; set; }   // StockJournalReport.xaml.cs:112
    // shows the window on the report its preview control holds
    internal void Show(bool contentLoaded) { IsContentLoaded = contentLoaded; Show(); }   // InvoiceDetailsReport.xaml.cs:514, ServiceReport.xaml.cs:318
    internal void Show_DesignTab() { }   // Profit_loss_ac.xaml.cs:143
    internal void Show_PrintTab(bool arg0) { }   // Profit_loss_ac.xaml.cs:142
    internal bool ShowDialogBox { get; set; }   // EstimationViewModel.cs:1222
    internal bool ShowInTaskBar { get; set; }   // PersonIncharge.xaml.cs:345
    internal bool ShowMaximizeButton { get; set; }   // MaterialMovementReport.xaml.cs:120
    internal void ShowPreview(bool arg0 = default) { }   // SalesbyCashier.xaml.cs:221, StockMonthlyReport.xaml.cs:160, TrialBalance.xaml.cs:85
    internal bool ShowPreviewActivePage { get; set; }   // WorkOrderViewModel.cs:735
    internal void ShowPreviewDialog() { }   // SalesbyCashier.xaml.cs:222
    internal bool ShowPrintStatusDialog { get; set; }   // StockMonthlyReport.xaml.cs:159
    internal bool Value { get; set; }   // VoucherViewModel.Print.cs:167
    internal bool Visible { get; set; }   // BrokerageReport.xaml.cs:163
}
}
