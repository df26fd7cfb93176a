// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Views.Purchase   sites: 
namespace InventoryPlus.Views {
partial class Purchase {
    internal dynamic _errMsgClear { get; set; }   // Purchase.NewAndDelete.xaml.cs:229
    internal object _errMsgRemoveInvoice { get; set; }   // Purchase.NewAndDelete.xaml.cs:199
    internal dynamic _errMsgSaveLayoutChanges { get; set; }   // Purchase.NewAndDelete.xaml.cs:66
    internal dynamic _infoQuestionTitle { get; set; }   // Purchase.NewAndDelete.xaml.cs:66, Purchase.NewAndDelete.xaml.cs:199, Purchase.NewAndDelete.xaml.cs:229
    internal void AfterSave() { }   // Purchase.Delete.xaml.cs:100
    internal void ApplyControlSettings() { }   // Purchase.SaveLoadImport.xaml.cs:65, Purchase.SaveLoadImport.xaml.cs:155
    internal void ApplyItemDetails(Business.Data.Purchase_invoice selectedPurchaseSav) { }   // Purchase.GridKeys.xaml.cs:105, Purchase.GridKeys.xaml.cs:310, Purchase.GridKeys.xaml.cs:321
    // handlers the hand-written connector (Purchase.BatchAndConnect.xaml.cs) names, joined to the page's own pieces:
    // the row template's expiry button opens the line's expiry date cell, the extra-discount button its special discount cell
    void btnChangeExpDate_Click(object sender, System.Windows.RoutedEventArgs e) => EditRowCell(sender, "DateofExpiry");   // Purchase.BatchAndConnect.xaml.cs:344
    void btnExtraDiscount_Click(object sender, System.Windows.RoutedEventArgs e) => EditRowCell(sender, "Spl_Disc_Rate");   // Purchase.BatchAndConnect.xaml.cs:350
    void EditRowCell(object sender, string fieldName) {
        int index = Vm.PurchaseInvoice.IndexOf(sender.RowOf() as Business.Data.Purchase_invoice);
        if (index >= 0) ExecuteGridAction(index, fieldName);
    }
    // Delete Row removes the focused line (Purchase.NewAndDelete's delete command), Refresh clears the page after asking (ClearPurchase)
    void btnDelete_Click(object sender, System.Windows.RoutedEventArgs e) => DeletePuchaseCommand_Executed(sender, e);   // Purchase.BatchAndConnect.xaml.cs:199
    void btnRefresh_Click(object sender, System.Windows.RoutedEventArgs e) => ClearPurchase();   // Purchase.BatchAndConnect.xaml.cs:215
    internal void gridControl1_CellValueChange(Business.Data.Purchase_invoice item) { }   // Purchase.ToolbarHandlers.xaml.cs:178
    // a file dropped on the page is imported as on the import button (btnImport_Drop)
    void HandleDropAsync(object sender, System.Windows.DragEventArgs e) => btnImport_Drop(sender, e);   // Purchase.xaml.cs:102, Purchase.xaml.cs:113
    // the page's LoadCompletedEvent, raised when a load has finished
    internal LoadCompleted loadCompleted => LoadCompletedEvent;   // Purchase.SaveLoadImport.xaml.cs:87
    // btnDeletePurchase's handler in the connector: loads the purchase of the entered number (LoadPurchase)
    void LoadPurchaseAsync(object sender, System.Windows.RoutedEventArgs e) => LoadPurchase();   // Purchase.BatchAndConnect.xaml.cs:207
    // the page's Loaded (Purchase.SaveLoadImport's Page_Loaded) and its key handling (Purchase.NewAndDelete's Window_PreviewKeyDown)
    void OnPageLoaded(object sender, System.Windows.RoutedEventArgs e) => Page_Loaded(sender, e);   // Purchase.xaml.cs:92
    void PageKeyDown(object sender, System.Windows.Input.KeyEventArgs e) => Window_PreviewKeyDown(sender, e);   // Purchase.xaml.cs:101, Purchase.xaml.cs:110
    internal void PrepareNextEntry() { }   // Purchase.SaveLoadImport.xaml.cs:40, Purchase.SaveLoadImport.xaml.cs:156
    internal void RefreshInvoiceRow(Business.Data.Purchase_invoice selectedPurchaseItm) { }   // Purchase.ItemLookup.xaml.cs:275
    internal void RefreshPurchaseInvoiceLayout() { }   // Purchase.ItemLookup.xaml.cs:385, Purchase.ItemLookup.xaml.cs:396
    internal void ResetErrorHighlight(DevExpress.Xpf.Grid.GridControl grdPurchase) { }   // Purchase.Delete.xaml.cs:34
    internal void UpdateNetAmount(Business.Data.Purchase_invoice selectedInvoice) { }   // Purchase.CellEditing.xaml.cs:53, Purchase.CellEditing.xaml.cs:70, Purchase.CellEditing.xaml.cs:97
}
}
