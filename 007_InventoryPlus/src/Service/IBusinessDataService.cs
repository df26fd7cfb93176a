using Business.Data;
using DevExpress.Mvvm.POCO;
using InventoryPlus.Helpers;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;

namespace InventoryPlus.Service
{
    /// <summary>
    /// Interface for Business (Brokers, Customers, Discount Coupons) data service
    /// </summary>
    public partial interface IBusinessDataService : IDisposable
    {
        #region Properties

        /// <summary>
        /// Gets whether the service is currently loading data
        /// </summary>
        bool IsLoading { get; }

        /// <summary>
        /// Gets the last successful load timestamp
        /// </summary>
        DateTime? LastLoadTime { get; }

        /// <summary>
        /// Gets the total brokers count in cache
        /// </summary>
        int TotalBrokersCount { get; }

        /// <summary>
        /// Gets the total discount coupons count in cache
        /// </summary>
        int TotalDiscountCouponsCount { get; }

        /// <summary>
        /// Gets the total customer masters count in cache
        /// </summary>
        int TotalCustomerMastersCount { get; }

        /// <summary>
        /// Gets whether the cache is valid and not expired
        /// </summary>
        bool IsCacheValid { get; }

        #endregion

        #region Async Load Methods

        /// <summary>
        /// Loads all business data asynchronously and caches it
        /// </summary>
        Task LoadAllBusinessDataAsync(bool forceReload = false, CancellationToken cancellationToken = default);

        /// <summary>
        /// Loads all brokers asynchronously and caches them
        /// </summary>
        Task LoadBrokersAsync(bool forceReload = false, CancellationToken cancellationToken = default);

        /// <summary>
        /// Loads all discount coupons asynchronously and caches them
        /// </summary>
        Task LoadDiscountCouponsAsync(bool forceReload = false, CancellationToken cancellationToken = default);

        /// <summary>
        /// Loads all customer masters asynchronously and caches them
        /// </summary>
        Task LoadCustomerMastersAsync(bool forceReload = false, CancellationToken cancellationToken = default);

        #endregion

        #region Async Get Methods (POCO Convention)

        /// <summary>
        /// POCO component for async brokers fetch
        /// </summary>
        Task<List<Brokerage>> GetBrokersAsync(bool forceReload = false);

        /// <summary>
        /// POCO method for async ObservableCollection brokers fetch
        /// </summary>
        Task<ObservableCollection<Brokerage>> GetBrokersCollectionAsync(bool forceReload = false);

        /// <summary>
        /// POCO component for async discount coupons fetch
        /// </summary>
        Task<List<Discount_Coupon>> GetDiscountCouponsAsync(bool forceReload = false);

        /// <summary>
        /// POCO method for async ObservableCollection discount coupons fetch
        /// </summary>
        Task<ObservableCollection<Discount_Coupon>> GetDiscountCouponsCollectionAsync(bool forceReload = false);

        /// <summary>
        /// POCO component for async customer masters fetch
        /// </summary>
        Task<List<Customer_Master>> GetCustomerMastersAsync(bool forceReload = false);

        /// <summary>
        /// POCO method for async ObservableCollection customer masters fetch
        /// </summary>
        Task<ObservableCollection<Customer_Master>> GetCustomerMastersCollectionAsync(bool forceReload = false);

        /// <summary>
        /// POCO component for async complete dataset fetch
        /// </summary>
        Task<BusinessDataSet> GetBusinessMasterDataSetAsync(bool forceReload = false);

        #endregion

        #region Synchronous Get Methods

        /// <summary>
        /// The synchronous getters mirror the async ones and take the same forceReload flag; false
        /// may return whatever the cache holds, while true asks for a fresh load from the data
        /// source before returning. Because these block the caller, calling them on the Windows
        /// Forms UI thread holds up the message loop for the length of any reload.
        /// </summary>
        List<Brokerage> GetBrokers(bool forceReload = false);
        /// <summary>
        /// The collection variants return the same cached brokers wrapped as an
        /// ObservableCollection, so grids and editors that bind to it see additions and removals
        /// raised as change notifications.
        /// </summary>
        ObservableCollection<Brokerage> GetBrokersCollection(bool forceReload = false);
        /// <summary>
        /// Discount coupons follow the same pattern as brokers: a plain list for lookups, and the
        /// next member gives a bindable collection.
        /// </summary>
        List<Discount_Coupon> GetDiscountCoupons(bool forceReload = false);
        /// <summary>
        /// Bindable coupon collection; forceReload has the same meaning here as on every other
        /// getter in this interface.
        /// </summary>
        ObservableCollection<Discount_Coupon> GetDiscountCouponsCollection(bool forceReload = false);
        /// <summary>
        /// Customer masters as a plain list, filled from the same cache that
        /// TotalCustomerMastersCount reports on.
        /// </summary>
        List<Customer_Master> GetCustomerMasters(bool forceReload = false);
        /// <summary>
        /// Bindable customer master collection for views that need change notifications.
        /// </summary>
        ObservableCollection<Customer_Master> GetCustomerMastersCollection(bool forceReload = false);
        /// <summary>
        /// Returns brokers, coupons and customer masters together as one BusinessDataSet, so a
        /// caller that needs all three can fetch them in a single call instead of three separate
        /// ones.
        /// </summary>
        BusinessDataSet GetBusinessMasterDataSet(bool forceReload = false);

        #endregion

        #region Search and Filter Methods

        /// <summary>
        /// Searches brokers by a search term
        /// </summary>
        Task<List<Brokerage>> SearchBrokersAsync(string searchTerm, int maxResults = 100);

        /// <summary>
        /// Searches discount coupons by a search term
        /// </summary>
        Task<List<Discount_Coupon>> SearchDiscountCouponsAsync(string searchTerm, int maxResults = 100);

        /// <summary>
        /// Searches customer masters by a search term
        /// </summary>
        Task<List<Customer_Master>> SearchCustomerMastersAsync(string searchTerm, int maxResults = 100);

        /// <summary>
        /// Gets brokers by type
        /// </summary>
        Task<List<Brokerage>> GetBrokersByTypeAsync(params int[] typeIds);

        /// <summary>
        /// Gets discount coupons by type
        /// </summary>
        Task<List<Discount_Coupon>> GetDiscountCouponsByTypeAsync(params int[] couponTypes);

        #endregion

        #region Cache Management

        /// <summary>
        /// Clears all cached data
        /// </summary>
        void ClearCache();

        /// <summary>
        /// Adds a broker to the cache
        /// </summary>
        void AddBrokerToCache(Brokerage broker);

        /// <summary>
        /// Updates a broker in the cache
        /// </summary>
        void UpdateBrokerInCache(Brokerage broker);

        /// <summary>
        /// Removes a broker from the cache
        /// </summary>
        void RemoveBrokerFromCache(long brokerId);

        /// <summary>
        /// Checks if a broker is in cache
        /// </summary>
        bool IsBrokerInCache(long brokerId);

        /// <summary>
        /// Gets a broker by ID
        /// </summary>
        Brokerage GetBrokerById(long brokerId);

        /// <summary>
        /// Invalidates brokers by ID cache
        /// </summary>
        void InvalidateBrokersByIdCache();

        /// <summary>
        /// Adds a discount coupon to the cache
        /// </summary>
        void AddDiscountCouponToCache(Discount_Coupon coupon);

        /// <summary>
        /// Updates a discount coupon in the cache
        /// </summary>
        void UpdateDiscountCouponInCache(Discount_Coupon coupon);

        /// <summary>
        /// Removes a discount coupon from the cache
        /// </summary>
        void RemoveDiscountCouponFromCache(long couponId);

        /// <summary>
        /// Checks if a discount coupon is in cache
        /// </summary>
        bool IsDiscountCouponInCache(long couponId);

        /// <summary>
        /// Gets a discount coupon by ID
        /// </summary>
        Discount_Coupon GetDiscountCouponById(long couponId);

        /// <summary>
        /// Gets a discount coupon by Code
        /// </summary>
        Discount_Coupon GetDiscountCouponByCode(string code);

        /// <summary>
        /// Invalidates discount coupons by ID cache
        /// </summary>
        void InvalidateDiscountCouponsByIdCache();

        /// <summary>
        /// Adds a customer master to the cache
        /// </summary>
        void AddCustomerMasterToCache(Customer_Master customer);

        /// <summary>
        /// Updates a customer master in the cache
        /// </summary>
        void UpdateCustomerMasterInCache(Customer_Master customer);

        /// <summary>
        /// Removes a customer master from the cache
        /// </summary>
        void RemoveCustomerMasterFromCache(long customerId);

        /// <summary>
        /// Checks if a customer master is in cache
        /// </summary>
        bool IsCustomerMasterInCache(long customerId);

        /// <summary>
        /// Gets a customer master by ID
        /// </summary>
        Customer_Master GetCustomerMasterById(long customerId);

        /// <summary>
        /// Invalidates customer masters by ID cache
        /// </summary>
        void InvalidateCustomerMastersByIdCache();

        #endregion
    }
}
