// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Views.Purchase   sites: 
namespace InventoryPlus.Views {
partial class Purchase {
    internal dynamic _errMsgClear { get; set; }   // Purchase.2.xaml.cs:229
    internal object _errMsgRemoveInvoice { get; set; }   // Purchase.2.xaml.cs:199
    internal dynamic _errMsgSaveLayoutChanges { get; set; }   // Purchase.2.xaml.cs:66
    internal dynamic _infoQuestionTitle { get; set; }   // Purchase.2.xaml.cs:66, Purchase.2.xaml.cs:199, Purchase.2.xaml.cs:229
    internal void AfterSave() { }   // Purchase.9.xaml.cs:100
    internal dynamic ApplyControlSettings() => default;   // Purchase.8.xaml.cs:65, Purchase.8.xaml.cs:155
    internal void ApplyItemDetails(Business.Data.Purchase_invoice selectedPurchaseSav) { }   // Purchase.4.xaml.cs:105, Purchase.4.xaml.cs:310, Purchase.4.xaml.cs:321
    internal dynamic btnChangeExpDate_Click { get; set; }   // Purchase.7.xaml.cs:344
    internal dynamic btnDelete_Click { get; set; }   // Purchase.7.xaml.cs:199
    internal dynamic btnExtraDiscount_Click { get; set; }   // Purchase.7.xaml.cs:350
    internal dynamic btnRefresh_Click { get; set; }   // Purchase.7.xaml.cs:215
    internal void gridControl1_CellValueChange(Business.Data.Purchase_invoice item) { }   // Purchase.6.xaml.cs:178
    internal dynamic HandleDropAsync { get; set; }   // Purchase.xaml.cs:102, Purchase.xaml.cs:113
    internal dynamic loadCompleted { get; set; }   // Purchase.8.xaml.cs:87
    internal dynamic LoadPurchaseAsync { get; set; }   // Purchase.7.xaml.cs:207
    internal dynamic OnPageLoaded { get; set; }   // Purchase.xaml.cs:92
    internal System.Windows.Input.KeyEventHandler PageKeyDown { get; set; }   // Purchase.xaml.cs:101, Purchase.xaml.cs:110
    internal void PrepareNextEntry() { }   // Purchase.8.xaml.cs:40, Purchase.8.xaml.cs:156
    internal void RefreshInvoiceRow(Business.Data.Purchase_invoice selectedPurchaseItm) { }   // Purchase.5.xaml.cs:275
    internal void RefreshPurchaseInvoiceLayout() { }   // Purchase.5.xaml.cs:385, Purchase.5.xaml.cs:396
    internal void ResetErrorHighlight(DevExpress.Xpf.Grid.GridControl grdPurchase) { }   // Purchase.9.xaml.cs:34
    internal void UpdateNetAmount(Business.Data.Purchase_invoice selectedInvoice) { }   // Purchase.3.xaml.cs:53, Purchase.3.xaml.cs:70, Purchase.3.xaml.cs:97
}
}
