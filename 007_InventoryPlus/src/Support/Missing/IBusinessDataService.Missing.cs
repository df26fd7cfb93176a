// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Service.IBusinessDataService   sites: 
namespace InventoryPlus.Service {
partial interface IBusinessDataService {
    System.Data.IDbConnection Connection { get; }   // StockbookViewModel.ExpiredStockAndEstimates.cs:22, StockbookViewModel.ExpiredStockAndEstimates.cs:131, StockbookViewModel.ExpiredStockAndEstimates.cs:139
    System.Data.IDbConnection DBHelper();   // TradersViewModel.cs:416
    long GetBSIDFromTableConstants(dynamic ledgerSundryDebtor);   // WorkOrderViewModel.cs:242, WorkOrderViewModel.cs:595
    System.Collections.Generic.List<Business.Data.Discount_Items> GetDiscount_Items(string condition);   // DiscountViewModel.cs:103
    string GetLastCreatedBrokerCode();   // BrokerageViewModel.cs:180
    Business.Data.Service_Schedule GetServiceSchedule(string serviceDetailId);   // RepositoryService.WorkOrdersAndBrokerage.cs:78
    void InsertTablePrefix();   // StockbookViewModel.ExpiredStockAndEstimates.cs:130
    int SaveDiscountCoupon(bool isEdit, string deleteQuery, Business.Data.Discount_Coupon selectedItem, string postExecutionQuery);   // DiscountViewModel.cs:269, DiscountViewModel.cs:358
    string TablePrefix { get; set; }   // StockbookViewModel.ExpiredStockAndEstimates.cs:23, StockbookViewModel.ExpiredStockAndEstimates.cs:23, StockbookViewModel.ExpiredStockAndEstimates.cs:132
}
}
