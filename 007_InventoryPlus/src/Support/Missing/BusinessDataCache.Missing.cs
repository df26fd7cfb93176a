// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Service.BusinessDataService.BusinessDataCache   sites: 
namespace InventoryPlus.Service {
partial class BusinessDataService {
partial class BusinessDataCache {
    // the service's pieces name the same three lists and the one load time in several ways: they are joined here onto
    // BrokerColl, DiscountCoupons, CustomerMasters and lastUpdated (kept in UTC, as IsExpired reads it)
    public System.Collections.ObjectModel.ObservableCollection<Business.Data.Brokerage> BrokerCollection { get; set; }   // BusinessDataService.cs:220, BusinessDataService.cs:358, BusinessDataService.cs:362
    public void ClearBrokers() { BrokerColl = null; BrokerCollection = null; }   // BusinessDataService.cs:238
    public void ClearCustomerMasters() { CustomerMasters = null; CustomerMasterCollection = null; }   // BusinessDataService.cs:318
    public void ClearDiscountCoupons() { DiscountCoupons = null; DiscountCouponCollection = null; }   // BusinessDataService.cs:278
    public System.Collections.Generic.List<Business.Data.Customer_Master> CustomerColl { get => CustomerMasters; set => CustomerMasters = value; }   // BusinessDataService.Loading.cs:125, BusinessDataService.Loading.cs:129, BusinessDataService.Loading.cs:141
    public System.Collections.Generic.List<Business.Data.Customer_Master> CustomerMasterColl { get => CustomerMasters; set => CustomerMasters = value; }   // BusinessDataService.AsyncGetters.cs:71, BusinessDataService.cs:88, BusinessDataService.cs:304
    public System.Collections.ObjectModel.ObservableCollection<Business.Data.Customer_Master> CustomerMasterCollection { get; set; }   // BusinessDataService.cs:305, BusinessDataService.cs:422, BusinessDataService.cs:426
    public System.Collections.Generic.List<Business.Data.Discount_Coupon> DiscCouponColl { get => DiscountCoupons; set => DiscountCoupons = value; }   // BusinessDataService.SearchAndBrokerCache.cs:349, BusinessDataService.SearchAndBrokerCache.cs:351, BusinessDataService.SearchAndBrokerCache.cs:355
    public System.Collections.Generic.List<Business.Data.Discount_Coupon> DiscountColl { get => DiscountCoupons; set => DiscountCoupons = value; }   // BusinessDataService.Loading.cs:124, BusinessDataService.Loading.cs:128, BusinessDataService.Loading.cs:140
    public System.Collections.Generic.List<Business.Data.Discount_Coupon> DiscountCouponColl { get => DiscountCoupons; set => DiscountCoupons = value; }   // BusinessDataService.AsyncGetters.cs:70, BusinessDataService.cs:83, BusinessDataService.cs:264
    // the bindable form of DiscountCoupons, which either loader fills (BusinessDataService.NameSearch.cs fills only the list); empty while none is loaded
    public System.Collections.ObjectModel.ObservableCollection<Business.Data.Discount_Coupon> DiscountCouponCollection {
        get => new System.Collections.ObjectModel.ObservableCollection<Business.Data.Discount_Coupon>(DiscountCoupons ?? new System.Collections.Generic.List<Business.Data.Discount_Coupon>());
        set => DiscountCoupons = value == null ? null : System.Linq.Enumerable.ToList(value); }   // BusinessDataService.cs:265, BusinessDataService.cs:390, BusinessDataService.cs:394
    // a list is valid while it is loaded and the cache has not expired
    public bool HasValidBrokers() => BrokerColl != null && !IsExpired;   // BusinessDataService.cs:336, BusinessDataService.cs:356
    public bool HasValidCustomerMasters() => CustomerMasters != null && !IsExpired;   // BusinessDataService.cs:404, BusinessDataService.cs:420
    public bool HasValidDiscountCoupons() => DiscountCoupons != null && !IsExpired;   // BusinessDataService.cs:372, BusinessDataService.cs:388
    public bool IsCacheValid => HasValidBrokers() && HasValidDiscountCoupons() && HasValidCustomerMasters();   // BusinessDataService.cs:93
    public System.DateTime LastDiscountCouponsRefresh { get; set; }   // BusinessDataService.NameSearch.cs:109
    public System.DateTime? LastLoadTime { get => lastUpdated?.ToLocalTime(); set => lastUpdated = value?.ToUniversalTime(); }   // BusinessDataService.SearchAndBrokerCache.cs:192, BusinessDataService.SearchAndBrokerCache.cs:239, BusinessDataService.SearchAndBrokerCache.cs:248
    public System.DateTime? LoadTime { get => LastLoadTime; set => LastLoadTime = value; }   // BusinessDataService.cs:73, BusinessDataService.cs:223, BusinessDataService.cs:266
    // a company with no broker yet (the loader keeps no empty list) has an empty broker list, which the sale reads
    public Business.Data.BusinessDataSet ToBusinessMasterDataSet() => new Business.Data.BusinessDataSet {   // BusinessDataService.cs:440
        BrokerColl = BrokerColl, Brokerage = BrokerColl, Brokers = BrokerColl ?? new System.Collections.Generic.List<Business.Data.Brokerage>(),
        DiscountCouponColl = DiscountCoupons, Discount_Coupon = DiscountCoupons, CustomerMasterColl = CustomerMasters
    };
}
}
}
