using Business.Data;
using NLog;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;

namespace InventoryPlus.Service
{
    /// <summary>
    /// Business Data Service Implementation
    /// 
    /// Provides centralized business data management with:
    /// - Global Singleton pattern for consistent access
    /// - Caching Mechanisms for performance optimization  
    /// - Thread-Safe Operations for concurrent access
    /// - Error Handling and Logging for observability
    /// 
    /// This service eliminates the need for repetitive data loading logic
    /// by providing cached collections.
    /// </summary>
    public sealed partial class BusinessDataService : IBusinessDataService, IDisposable
    {
        #region Singleton Implementation

        public static BusinessDataService Instance => instance.Value;

        #endregion

        #region Private Fields

        private readonly Logger logger;
        private readonly BusinessDataCache cache;
        private readonly SemaphoreSlim cacheLock;
        private volatile bool isLoading;
        private CancellationTokenSource cancellationSource;

        // UI optimization dictionaries for O(1) lookups
        private Dictionary<long, Brokerage> brokersById;
        private Dictionary<long, Discount_Coupon> couponsById;
        private Dictionary<string, Discount_Coupon> couponsByCode;
        private Dictionary<long, Customer_Master> customerMastersById;
        private bool disposed;

        #endregion

        #region Constructor

        /// <summary>
        /// Private constructor for singleton pattern
        /// </summary>
        private BusinessDataService()
        {
            logger = LoggerFactory.GetCurrentLogger();
            cache = new BusinessDataCache();
            cacheLock = new SemaphoreSlim(1, 1);
        }

        #endregion

        #region Public Properties

        /// <summary>
        /// Indicates whether the service is currently loading data
        /// </summary>
        public bool IsLoading => isLoading;

        /// <summary>
        /// Gets the timestamp of the last successful data load
        /// </summary>
        public DateTime? LastLoadTime => cache.LoadTime;

        /// <summary>
        /// Gets the count of cached brokers
        /// </summary>
        public int TotalBrokersCount => cache.BrokerColl?.Count ?? 0;

        /// <summary>
        /// Gets the count of cached discount coupons
        /// </summary>
        public int TotalDiscountCouponsCount => cache.DiscountCouponColl?.Count ?? 0;

        /// <summary>
        /// Gets the count of cached customer masters
        /// </summary>
        public int TotalCustomerMastersCount => cache.CustomerMasterColl?.Count ?? 0;

        /// <summary>
        /// Indicates whether the cache is valid
        /// </summary>
        public bool IsCacheValid => cache.IsCacheValid;

        #endregion

        #region General Methods
        /// <summary>
        /// Clears local cache to force reload from database
        /// </summary>
        public void ClearCache()
        {
            // The lookup dictionaries are invalidated together with the lists they are built from,
            // so no lookup outlives its source list.
            InvalidateBrokersByIdCache();
            InvalidateDiscountCouponsByIdCache();
            InvalidateCustomerMastersByIdCache();
            cache.ClearCache();
            logger.Info("Business data cache cleared");
        }

        #endregion

        #region Single Collection Operations

        /// <summary>
        /// Loads all business data
        /// 
        /// Loading Sequence:
        /// 1. Load Discount Coupons
        /// 2. Load Customer Masters
        /// 3. Load Brokers
        /// 
        /// Thread-Safe: Uses semaphore to prevent concurrent loading
        /// </summary>
        /// <param name="forceReload">Force reload even if cache is valid</param>
        /// <returns>Task representing the async operation</returns>
        public async Task LoadAllBusinessDataAsync(bool forceReload = false, CancellationToken cancellationToken = default)
        {
            // This check runs before the semaphore is taken, so it only skips when a load is
            // already flagged; two callers arriving together can both pass it and then run one
            // after the other. With forceReload set, the caller always queues behind the running
            // load.
            if (isLoading && !forceReload)
            {
                logger.Debug("Load operation already in progress, skipping");
                return;
            }

            // At most one full load runs at a time, since the semaphore starts with a count of
            // one. A cancelled wait throws before the try block, so Release in finally is never
            // reached without a matching acquire.
            await cacheLock.WaitAsync(cancellationToken);

            try
            {
                isLoading = true;
                // The linked source lets the per-collection loads observe the caller's token. It
                // is disposed and nulled in finally, so it exists only while the lock is held.
                cancellationSource = CancellationTokenSource.CreateLinkedTokenSource(cancellationToken);

                logger.Info("Starting full business data load");                          
                // The per-collection loads do not take cacheLock, so a direct LoadXAsync or
                // GetXAsync call can write the same cache fields while this sequence runs.
                await LoadDiscountCouponsAsync(true, cancellationSource.Token);                
                await LoadCustomerMastersAsync(true, cancellationSource.Token);                
                await LoadBrokersAsync(true, cancellationSource.Token);
                
                // The counts are read after all three loads finish, so they show what each load
                // left in the cache. A list that came back empty keeps its earlier contents and
                // count.
                logger.Info($"Full business data load completed successfully. " +
                    $"Brokers: {TotalBrokersCount}, " +                    
                    $"DiscountCoupons: {TotalDiscountCouponsCount}, " +
                    $"Customers: {TotalCustomerMastersCount} ");
            }
            catch (OperationCanceledException)
            {
                logger.Warn("Business data load operation was cancelled");
                // Cancellation is logged as a warning rather than an error and rethrown unchanged,
                // so callers can still tell it apart from a failure.
                throw;
            }
            catch (Exception ex)
            {
                logger.Error(ex, "Error during business data load operation");
                throw;
            }
            finally
            {
                // These steps run on success, failure and cancellation alike. isLoading is cleared
                // before the lock is released, so a waiting caller never sees a stale true flag
                // once it holds the lock.
                isLoading = false;
                cancellationSource?.Dispose();
                cancellationSource = null;
                cacheLock.Release();
            }
        }

        /// <summary>
        /// Loads brokers data only
        /// </summary>
        /// <param name="forceReload">Force reload from database</param>
        /// <param name="cancellationToken">Cancellation token</param>
        /// <returns>Task representing the async operation</returns>
        public async Task LoadBrokersAsync(bool forceReload = false, CancellationToken cancellationToken = default)
        {
            try
            {                                
                if (forceReload)
                {
                    // The by-id lookup is dropped before the read, so it is already empty if the
                    // read then fails or returns nothing.
                    InvalidateBrokersByIdCache();
                }

                // The passed token is not given to Task.Run or to the loader, so cancellation does
                // not interrupt a database read that has already started.
                var brokers = await Task.Run(() => AccessDataClass.LoadBrokerage());
                
                // An empty or null result leaves the previous brokers and LoadTime in place, so a
                // blank query does not wipe a cache that was already filled.
                if (brokers?.Count > 0)
                {
                    // The list and the observable copy are built from the same result. Only the
                    // list shares its items with the loader's return value; the
                    // ObservableCollection is a separate container.
                    cache.BrokerColl = brokers;
                    cache.BrokerCollection = new ObservableCollection<Brokerage>(brokers);
                    // LoadTime is shared by all three lists and records the latest successful load
                    // of any one of them, not the age of the oldest.
                    cache.LoadTime = DateTime.Now;
                    
                    logger.Debug($"Loaded {brokers.Count} brokers");
                }
                else
                {
                    logger.Warn("No brokers found in database");
                }
            }
            catch (Exception ex)
            {
                logger.Error(ex, "Error loading brokers");
                // On failure only the broker lists are dropped; coupons and customers keep their
                // cached data. The next Get call therefore finds no valid brokers and goes back to
                // the database.
                cache.ClearBrokers();
                throw;
            }
        }

        /// <summary>
        /// Loads discount coupons data only
        /// </summary>
        /// <param name="forceReload">Force reload from database</param>
        /// <param name="cancellationToken">Cancellation token</param>
        /// <returns>Task representing the async operation</returns>
        public async Task LoadDiscountCouponsAsync(bool forceReload = false, CancellationToken cancellationToken = default)
        {
            try
            {                
                if (forceReload)
                {
                    // The coupon lookups are dropped before the database read, so they are already
                    // cleared even when the load then fails or finds no rows.
                    InvalidateDiscountCouponsByIdCache();
                }

                var discountCoupons = await Task.Run(() => AccessDataClass.LoadDiscountCoupon());
                
                if (discountCoupons?.Count > 0)
                {
                    cache.DiscountCouponColl = discountCoupons;
                    cache.DiscountCouponCollection = new ObservableCollection<Discount_Coupon>(discountCoupons);
                    cache.LoadTime = DateTime.Now;
                    
                    logger.Debug($"Loaded {discountCoupons.Count} discount coupons");
                }
                else
                {
                    logger.Warn("No discount coupons found in database");
                }
            }
            catch (Exception ex)
            {
                logger.Error(ex, "Error loading discount coupons");
                cache.ClearDiscountCoupons();
                throw;
            }
        }

        /// <summary>
        /// Loads customer masters data only
        /// </summary>
        /// <param name="forceReload">Force reload from database</param>
        /// <param name="cancellationToken">Cancellation token</param>
        /// <returns>Task representing the async operation</returns>
        public async Task LoadCustomerMastersAsync(bool forceReload = false, CancellationToken cancellationToken = default)
        {
            try
            {                
                if (forceReload)
                {
                    // The customer lookup is dropped before the read, so it is already cleared
                    // even when the read then fails or returns nothing.
                    InvalidateCustomerMastersByIdCache();
                }

                var customerMasters = await Task.Run(() => AccessDataClass.LoadCustomerMaster());
                
                if (customerMasters?.Count > 0)
                {
                    cache.CustomerMasterColl = customerMasters;
                    cache.CustomerMasterCollection = new ObservableCollection<Customer_Master>(customerMasters);
                    cache.LoadTime = DateTime.Now;
                    
                    logger.Debug($"Loaded {customerMasters.Count} customer masters");
                }
                else
                {
                    logger.Warn("No customer masters found in database");
                }
            }
            catch (Exception ex)
            {
                logger.Error(ex, "Error loading customer masters");
                cache.ClearCustomerMasters();
                throw;
            }
        }

        #endregion

        #region Collection Data Retrieval

        /// <summary>
        /// Gets brokers list (loads if not cached)
        /// </summary>
        /// <param name="forceReload">Force reload from database</param>
        /// <returns>List of brokers</returns>
        public async Task<List<Brokerage>> GetBrokersAsync(bool forceReload = false)
        {
            // The cached list is returned by reference, so changes a caller makes to it are seen
            // by every later reader.
            if (!forceReload && cache.HasValidBrokers())
            {
                return cache.BrokerColl;
            }

            // The lookup dictionary is dropped whenever the list itself is reloaded.
            InvalidateBrokersByIdCache();
            await LoadBrokersAsync(true);
            // After a load that found no rows or failed earlier, this can still return null or the
            // previous list.
            return cache.BrokerColl;
        }

        /// <summary>
        /// Gets brokers collection (loads if not cached)
        /// </summary>
        /// <param name="forceReload">Force reload from database</param>
        /// <returns>Observable collection of brokers</returns>
        public async Task<ObservableCollection<Brokerage>> GetBrokersCollectionAsync(bool forceReload = false)
        {
            if (!forceReload && cache.HasValidBrokers())
            {
                return cache.BrokerCollection;
            }

            await LoadBrokersAsync(forceReload);
            return cache.BrokerCollection;
        }

        /// <summary>
        /// Gets discount coupons collection (loads if not cached)
        /// </summary>
        /// <param name="forceReload">Force reload from database</param>
        /// <returns>List of discount coupons</returns>
        public async Task<List<Discount_Coupon>> GetDiscountCouponsAsync(bool forceReload = false)
        {
            if (!forceReload && cache.HasValidDiscountCoupons())
            {
                return cache.DiscountCouponColl;
            }

            await LoadDiscountCouponsAsync(forceReload);
            return cache.DiscountCouponColl;
        }

        /// <summary>
        /// Gets discount coupons collection (loads if not cached)
        /// </summary>
        /// <param name="forceReload">Force reload from database</param>
        /// <returns>Observable collection of discount coupons</returns>
        public async Task<ObservableCollection<Discount_Coupon>> GetDiscountCouponsCollectionAsync(bool forceReload = false)
        {
            if (!forceReload && cache.HasValidDiscountCoupons())
            {
                return cache.DiscountCouponCollection;
            }

            await LoadDiscountCouponsAsync(forceReload);
            return cache.DiscountCouponCollection;
        }

        /// <summary>
        /// Gets customer masters collection (loads if not cached)
        /// </summary>
        /// <param name="forceReload">Force reload from database</param>
        /// <returns>List of customer masters</returns>
        public async Task<List<Customer_Master>> GetCustomerMastersAsync(bool forceReload = false)
        {
            if (!forceReload && cache.HasValidCustomerMasters())
            {
                return cache.CustomerMasterColl;
            }

            await LoadCustomerMastersAsync(forceReload);
            return cache.CustomerMasterColl;
        }

        /// <summary>
        /// Gets customer masters collection (loads if not cached)
        /// </summary>
        /// <param name="forceReload">Force reload from database</param>
        /// <returns>Observable collection of customer masters</returns>
        public async Task<ObservableCollection<Customer_Master>> GetCustomerMastersCollectionAsync(bool forceReload = false)
        {
            if (!forceReload && cache.HasValidCustomerMasters())
            {
                return cache.CustomerMasterCollection;
            }

            await LoadCustomerMastersAsync(forceReload);
            return cache.CustomerMasterCollection;
        }

        /// <summary>
        /// Gets all business data in a unified dataset
        /// </summary>
        /// <param name="forceReload">Force reload from database</param>
        /// <returns>Business master dataset</returns>
        public async Task<BusinessDataSet> GetBusinessMasterDataSetAsync(bool forceReload = false)
        {
            // Without forceReload all three lists are still fetched again, because
            // LoadAllBusinessDataAsync always passes true to each loader. This call always waits
            // when another load is already in progress, so the dataset is built from a finished load.
            await LoadAllBusinessDataAsync(true);
            return cache.ToBusinessMasterDataSet();
        }
       
        #endregion

        #region Synchronous Methods for Legacy Support

        /// <summary>
        /// Gets brokers list synchronously (use async version when possible)
        /// </summary>
        /// <param name="forceReload">Force reload from database</param>
        /// <returns>List of brokers</returns>
        public List<Brokerage> GetBrokers(bool forceReload = false)
        {
            // Task.Run starts the async chain on a pool thread with no captured WinForms context,
            // so blocking on .Result here does not wait on a continuation that needs the calling
            // UI thread. Any exception reaches the caller wrapped in an AggregateException.
            return Task.Run(() => GetBrokersAsync(forceReload).GetAwaiter().GetResult()).Result;
        }

        /// <summary>
        /// Gets brokers collection synchronously (use async version when possible)
        /// </summary>
        /// <param name="forceReload">Force reload from database</param>
        /// <returns>Observable collection of brokers</returns>
        public ObservableCollection<Brokerage> GetBrokersCollection(bool forceReload = false)
        {
            return Task.Run(() => GetBrokersCollectionAsync(forceReload).GetAwaiter().GetResult()).Result;
        }

        /// <summary>
        /// Gets discount coupons collection synchronously (use async version when possible)
        /// </summary>
        /// <param name="forceReload">Force reload from database</param>
        /// <returns>List of discount coupons</returns>
        public List<Discount_Coupon> GetDiscountCoupons(bool forceReload = false)
        {
            return Task.Run(() => GetDiscountCouponsAsync(forceReload).GetAwaiter().GetResult()).Result;
        }

        /// <summary>
        /// Gets discount coupons collection synchronously (use async version when possible)
        /// </summary>
        /// <param name="forceReload">Force reload from database</param>
        /// <returns>Observable collection of discount coupons</returns>
        public ObservableCollection<Discount_Coupon> GetDiscountCouponsCollection(bool forceReload = false)
        {
            return Task.Run(() => GetDiscountCouponsCollectionAsync(forceReload).GetAwaiter().GetResult()).Result;
        }

        /// <summary>
        /// Gets customer masters collection synchronously (use async version when possible)
        /// </summary>
        /// <param name="forceReload">Force reload from database</param>
        /// <returns>List of customer masters</returns>
        public List<Customer_Master> GetCustomerMasters(bool forceReload = false)
        {
            return Task.Run(() => GetCustomerMastersAsync(forceReload).GetAwaiter().GetResult()).Result;
        }

        #endregion
    }    
}
