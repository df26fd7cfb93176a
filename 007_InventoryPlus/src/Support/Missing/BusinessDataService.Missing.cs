// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Service.BusinessDataService   sites: 
namespace InventoryPlus.Service {
partial class BusinessDataService {
    // the open company database, shared (the callers query it and leave it open)
    public System.Data.IDbConnection Connection => InvPlusDbHelper.Instance.Connection;   // StockbookViewModel.6.cs:22, StockbookViewModel.6.cs:131, StockbookViewModel.6.cs:139
    // a new, unopened connection to the company database, for the caller to open and dispose
    public System.Data.IDbConnection DBHelper() => InvPlusDbHelper.Instance.GetNewConnection();   // TradersViewModel.cs:416
    internal dynamic ErrorLoadingDiscountCoupon { get; set; }   // BusinessDataService.7.cs:114
    internal dynamic GetBrokersByType(int[] typeIds) => default;   // BusinessDataService.2.cs:77
    public long GetBSIDFromTableConstants(dynamic ledgerSundryDebtor) => default;   // WorkOrderViewModel.cs:242, WorkOrderViewModel.cs:596
    public System.Collections.Generic.List<dynamic> GetDiscount_Items(dynamic arg0) => default;   // DiscountViewModel.cs:103
    internal dynamic GetDiscountCouponsByType(int[] couponTypes) => default;   // BusinessDataService.2.cs:90
    public string GetLastCreatedBrokerCode() => default;   // BrokerageViewModel.cs:180
    public Business.Data.Service_Schedule GetServiceSchedule(string serviceDetailId) => default;   // RepositoryService.5.cs:78
    internal dynamic InitCachedDiscountCoupon { get; set; }   // BusinessDataService.7.cs:97, BusinessDataService.7.cs:103
    public void InsertTablePrefix() { }   // StockbookViewModel.6.cs:130
    public int SaveDiscountCoupon(bool arg0, dynamic arg1, Business.Data.Discount_Coupon selectedItem, dynamic arg3) => default;   // DiscountViewModel.cs:269, DiscountViewModel.cs:358
    internal dynamic SearchBrokers(string searchTerm, int maxResults) => default;   // BusinessDataService.2.cs:34
    internal dynamic SearchCustomerMasters(string searchTerm, int maxResults) => default;   // BusinessDataService.2.cs:62
    internal dynamic SearchDiscountCoupons(string searchTerm, int maxResults) => default;   // BusinessDataService.2.cs:49
    public string TablePrefix { get; set; }   // StockbookViewModel.6.cs:23, StockbookViewModel.6.cs:23, StockbookViewModel.6.cs:132
}
}
