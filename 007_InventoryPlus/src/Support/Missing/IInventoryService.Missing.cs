// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Service.IInventoryService   sites: 
namespace InventoryPlus.Service {
partial interface IInventoryService {
    dynamic CreateStockRegisterLedger();   // MaterialInRegister.xaml.cs:212
    Business.Data.cashbook GetAccountOB(long accountId, System.DateTime fromDate);   // CallSiteHolder.SyncData.cs:44
    dynamic GetAverageItemTransactions(long item_id, long arg1, bool is_tax_inclusive, int arg3, int arg4, dynamic arg5, dynamic supplier_date);   // PurchaseViewModel.LineItemAndSave.cs:75
    System.Collections.Generic.List<dynamic> GetBranches();   // CallSiteHolder.SyncData.cs:206, CallSiteHolder.SyncData.cs:214, CallSiteHolder.SyncData.cs:254
    Business.Data.Items GetItem(object loginCredentials, long id);   // StockbookViewModel.StockSummary.cs:87
    dynamic GetItemBrandById(long brand);   // PurchaseViewModel.CsvImportAndBillRows.cs:149
    dynamic GetItemCategoryById(string category);   // PurchaseViewModel.CsvImportAndBillRows.cs:148
    dynamic GetItemStockAll(Business.Data.Items tempItem);   // StockbookViewModel.ExpiredStockAndEstimates.cs:32
    string GetPackingInfo(Business.Data.Sales_header selectedSalesHeader);   // SalesViewModel.BillPrintRows.cs:185
    Business.Data.Purchase_header GetPurchaseInvoiceHeader(System.DateTime? tdate, int voc_type, long veh_no);   // PurchaseViewModel.LineItemAndSave.cs:438
    Business.Data.Purchase_header GetPurchaseInvoiceHeaderAdditional(long arg0);   // PurchaseViewModel.LineItemAndSave.cs:416
    System.DateTime GetServerDate();   // StockbookReport.xaml.cs:56
    System.Collections.Generic.List<dynamic> GetStock_register_header(dynamic arg0, int arg1 = default, int arg2 = default);   // MaterialMovementViewModel.cs:261, MaterialMovementViewModel.cs:263, MaterialMovementViewModel.cs:285
    dynamic GetStock_Register_Ledger(dynamic arg0, bool arg1, dynamic locationId);   // MaterialMovementViewModel.cs:263, MaterialMovementViewModel.cs:287
    dynamic GetUnitRow(long arg0);   // PurchaseViewModel.LineItemAndSave.cs:53
    bool IsAccountLocked(System.DateTime? voc_date);   // PurchaseViewModel.LineItemAndSave.cs:390
    int RecordCount(dynamic arg0);   // MaterialMovementViewModel.cs:258, MaterialMovementViewModel.cs:283, PurchaseViewModel.LineItemAndSave.cs:368
    void SaveLayoutInfo(Business.Data.Layout_Info layoutInfo, bool arg1 = default);   // Utility.CustomFields.cs:308, Utility.CustomFields.cs:319
}
}
