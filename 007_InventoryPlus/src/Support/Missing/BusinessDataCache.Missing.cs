// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Service.BusinessDataService.BusinessDataCache   sites: 
namespace InventoryPlus.Service {
partial class BusinessDataService {
partial class BusinessDataCache {
    public System.Collections.ObjectModel.ObservableCollection<Business.Data.Brokerage> BrokerCollection { get; set; }   // BusinessDataService.cs:220, BusinessDataService.cs:358, BusinessDataService.cs:362
    public void ClearBrokers() { }   // BusinessDataService.cs:238
    public void ClearCustomerMasters() { }   // BusinessDataService.cs:318
    public void ClearDiscountCoupons() { }   // BusinessDataService.cs:278
    public dynamic CustomerColl { get; set; }   // BusinessDataService.6.cs:125, BusinessDataService.6.cs:129, BusinessDataService.6.cs:141
    public System.Collections.Generic.List<Business.Data.Customer_Master> CustomerMasterColl { get; set; }   // BusinessDataService.5.cs:71, BusinessDataService.cs:88, BusinessDataService.cs:304
    public System.Collections.ObjectModel.ObservableCollection<Business.Data.Customer_Master> CustomerMasterCollection { get; set; }   // BusinessDataService.cs:305, BusinessDataService.cs:422, BusinessDataService.cs:426
    public dynamic DiscCouponColl { get; set; }   // BusinessDataService.2.cs:291, BusinessDataService.2.cs:294, BusinessDataService.2.cs:298
    public System.Collections.Generic.List<dynamic> DiscountColl { get; set; }   // BusinessDataService.6.cs:124, BusinessDataService.6.cs:128, BusinessDataService.6.cs:140
    public System.Collections.Generic.List<Business.Data.Discount_Coupon> DiscountCouponColl { get; set; }   // BusinessDataService.5.cs:70, BusinessDataService.cs:83, BusinessDataService.cs:264
    public System.Collections.ObjectModel.ObservableCollection<Business.Data.Discount_Coupon> DiscountCouponCollection { get; set; }   // BusinessDataService.cs:265, BusinessDataService.cs:390, BusinessDataService.cs:394
    public bool HasValidBrokers() => default;   // BusinessDataService.cs:336, BusinessDataService.cs:356
    public bool HasValidCustomerMasters() => default;   // BusinessDataService.cs:404, BusinessDataService.cs:420
    public bool HasValidDiscountCoupons() => default;   // BusinessDataService.cs:372, BusinessDataService.cs:388
    public bool IsCacheValid { get; set; }   // BusinessDataService.cs:93
    public System.DateTime LastDiscountCouponsRefresh { get; set; }   // BusinessDataService.7.cs:109
    public System.DateTime? LastLoadTime { get; set; }   // BusinessDataService.2.cs:126, BusinessDataService.2.cs:176, BusinessDataService.2.cs:186
    public System.DateTime? LoadTime { get; set; }   // BusinessDataService.cs:73, BusinessDataService.cs:223, BusinessDataService.cs:266
    public Business.Data.BusinessDataSet ToBusinessMasterDataSet() => default;   // BusinessDataService.cs:440
}
}
}
