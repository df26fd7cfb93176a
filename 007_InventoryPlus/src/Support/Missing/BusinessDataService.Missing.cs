// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Service.BusinessDataService   sites: 
namespace InventoryPlus.Service {
partial class BusinessDataService {
    // the open company database, shared (the callers query it and leave it open)
    public System.Data.IDbConnection Connection => InvPlusDbHelper.Instance.Connection;   // StockbookViewModel.ExpiredStockAndEstimates.cs:22, StockbookViewModel.ExpiredStockAndEstimates.cs:131, StockbookViewModel.ExpiredStockAndEstimates.cs:139
    // a new, unopened connection to the company database, for the caller to open and dispose
    public System.Data.IDbConnection DBHelper() => InvPlusDbHelper.Instance.GetNewConnection();   // TradersViewModel.cs:416
    // the coupon cache's log texts
    internal string ErrorLoadingDiscountCoupon => ResourceText.Get("BusinessDataService.ErrorLoadingDiscountCoupon");   // BusinessDataService.NameSearch.cs:114
    public long GetBSIDFromTableConstants(dynamic ledgerSundryDebtor) => default;   // WorkOrderViewModel.cs:242, WorkOrderViewModel.cs:595
    // the items linked to coupons, by a condition on Discount_Items
    public System.Collections.Generic.List<Business.Data.Discount_Items> GetDiscount_Items(string condition) =>   // DiscountViewModel.cs:103
        System.Linq.Enumerable.ToList(RepositoryServiceRouter.Instance.GetDiscount_Items("select * from Discount_Items where " + condition));
    public string GetLastCreatedBrokerCode() => default;   // BrokerageViewModel.cs:180
    public Business.Data.Service_Schedule GetServiceSchedule(string serviceDetailId) => default;   // RepositoryService.WorkOrdersAndBrokerage.cs:78
    internal string InitCachedDiscountCoupon => ResourceText.Get("BusinessDataService.InitCachedDiscountCoupon");   // BusinessDataService.NameSearch.cs:97, BusinessDataService.NameSearch.cs:103
    // the company database's table prefix, put before the table names of the report queries
    public void InsertTablePrefix() => TablePrefix = InvPlusDbHelper.Instance.TablePrefix;   // StockbookViewModel.ExpiredStockAndEstimates.cs:130
    // saves the coupon (an edit when isEdit) and its linked items through the repository; the coupon's id
    public int SaveDiscountCoupon(bool isEdit, string deleteQuery, Business.Data.Discount_Coupon selectedItem, string postExecutionQuery) =>   // DiscountViewModel.cs:269, DiscountViewModel.cs:358
        (int)RepositoryServiceRouter.Instance.SaveDiscountCoupon(isEdit, deleteQuery, selectedItem, postExecutionQuery);
    public string TablePrefix { get; set; }   // StockbookViewModel.ExpiredStockAndEstimates.cs:23, StockbookViewModel.ExpiredStockAndEstimates.cs:23, StockbookViewModel.ExpiredStockAndEstimates.cs:132
}
}
