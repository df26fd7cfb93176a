// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.LocalResources.InstanceTexts   sites: 
namespace InventoryPlus {
partial class LocalResources {
partial class InstanceTexts {
    internal string CASH_SALE() => ResourceText.Format("InstanceTexts.CASH_SALE");   // StockbookViewModel.MonthlyStockAndInvoices.cs:254
    internal string CONTRA() => ResourceText.Format("InstanceTexts.CONTRA");   // StockbookViewModel.MonthlyStockAndInvoices.cs:270
    internal string CREDIT_NOTE() => ResourceText.Format("InstanceTexts.CREDIT_NOTE");   // StockbookViewModel.MonthlyStockAndInvoices.cs:249
    internal string CREDIT_SALE() => ResourceText.Format("InstanceTexts.CREDIT_SALE");   // StockbookViewModel.MonthlyStockAndInvoices.cs:258
    internal string PAYMENT() => ResourceText.Format("InstanceTexts.PAYMENT");   // StockbookViewModel.MonthlyStockAndInvoices.cs:267
    internal string PURCHASE_QUOTATION() => ResourceText.Format("InstanceTexts.PURCHASE_QUOTATION");   // StockbookViewModel.MonthlyStockAndInvoices.cs:273
    internal string RECEIPT() => ResourceText.Format("InstanceTexts.RECEIPT");   // StockbookViewModel.MonthlyStockAndInvoices.cs:264
    internal string SALE_RETURN() => ResourceText.Format("InstanceTexts.SALE_RETURN");   // StockbookViewModel.MonthlyStockAndInvoices.cs:246
    internal string SALES_QUOTATION() => ResourceText.Format("InstanceTexts.SALES_QUOTATION");   // StockbookViewModel.MonthlyStockAndInvoices.cs:276
}
}
}
