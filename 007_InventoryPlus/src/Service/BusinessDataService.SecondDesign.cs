/*
 * Keeps in-memory lists of brokers, discount coupons and customers loaded through the repository
 * router, and answers list, search and type-filter queries from them without going back to the
 * database. LoadAllReferenceDataAsync fills all three lists in one exclusive update, while a
 * per-category loader refreshes a single list when a caller passes forceReload to its Get method.
 * Every read and write of the three lists goes through the one ReaderWriterLockSlim, so reads run
 * together and a write waits for them and then blocks them until it is done. Reads hand back new
 * lists, and the Add, Update and Remove methods keep a list in step with database changes without
 * a reload.
 */
using Business.Data;
using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using NLog;

namespace InventoryPlus.Service
{
    /// <summary>
    /// Provides centralized caching and in-memory access to all reference data including
    /// brokers, discount coupons, and customers.
    /// 
    /// THREAD SAFETY:
    /// - Uses a global ReaderWriterLockSlim to protect ALL cache operations
    /// - Multiple threads can READ simultaneously
    /// - WRITE operations are exclusive (blocks all readers and writers)
    /// </summary>
    public sealed partial class BusinessDataService : IBusinessDataService, IDisposable
    {
        #region Data Stores

        // Broker data
        private readonly List<Brokerage> brokersCache = new List<Brokerage>();

        // Discount coupon data
        private readonly List<Discount_Coupon> discountCouponsCache = new List<Discount_Coupon>();

        // Customer master data
        private readonly List<Customer_Master> customerMastersCache = new List<Customer_Master>();

        // Synchronization lock
        private readonly ReaderWriterLockSlim cacheLock = new ReaderWriterLockSlim();

        #endregion

        #region Fields

        private CancellationTokenSource cancellationTokenSource;
        /// <summary>
        /// Set by the single-category loaders when their query throws; the exception is logged and
        /// kept here rather than passed to the caller. LoadAllReferenceDataAsync declares locals
        /// with the same names, so its failures do not reach these fields.
        /// </summary>
        private Exception brokersException;
        private Exception discountCouponsException;
        private Exception customerMastersException;

        #endregion

        #region Load All Methods

        /// <summary>
        /// Asynchronously loads all reference data (brokers, discount coupons, and customers) into cache
        /// </summary>
        public async Task LoadAllReferenceDataAsync()
        {
            // Never throws to its caller. Each query catches its own failure and the outer catch
            // logs anything else, so a failed load shows only in the log and in which lists kept
            // their old contents.
            logger.Info("LoadAllReferenceDataAsync - Querying the Inv+ Database");
            try
            {
                // Results and errors are gathered into these locals first, so the cache is touched
                // only once, under a single write lock, after all three queries have finished.
                IEnumerable<Brokerage> brokers = null;
                Exception brokersException = null;
                IEnumerable<Discount_Coupon> discountCoupons = null;
                Exception discountCouponsException = null;
                IEnumerable<Customer_Master> customerMasters = null;
                Exception customerMastersException = null;

                Func<Task> loadBrokers = async () =>
                {
                    try
                    {
                        logger.Debug("LoadBrokersAsync - Querying the Inv+ Database");
                        // The company id is read each time the query runs, not stored. For company
                        // 42 the query string becomes "WHERE Deleted=0 AND CompanyID=42 ORDER BY
                        // BrokerName".
                        long companyId = SessionState.Current.CompanyId;
                        brokers = await RepositoryServiceRouter.Instance.GetBrokerageAsync(string.Concat("WHERE Deleted=0 AND CompanyID=", companyId.ToString(), " ORDER BY BrokerName"));
                        logger.Debug($"LoadBrokersAsync - Brokers loaded successfully - Count = {brokers?.Count() ?? 0}");
                    }
                    catch (Exception ex)
                    {
                        // The failure is recorded instead of rethrown, so the other two queries
                        // still run and the broker list keeps its previous contents below.
                        brokersException = ex;
                        logger.Error(ex, "LoadBrokersAsync - Error loading brokers");
                    }
                };

                Func<Task> loadDiscountCoupons = async () =>
                {
                    try
                    {
                        logger.Debug("LoadDiscountCouponsAsync - Querying the Inv+ Database");
                        // The coupon query has no WHERE clause, only an ORDER BY DealName, so it
                        // applies no company filter, unlike the broker query.
                        discountCoupons = await RepositoryServiceRouter.Instance.GetDiscount_CouponAsync("ORDER BY DealName");
                        logger.Debug($"LoadDiscountCouponsAsync - Discount coupons loaded successfully - Count = {discountCoupons?.Count() ?? 0}");
                    }
                    catch (Exception ex)
                    {
                        discountCouponsException = ex;
                        logger.Error(ex, "LoadDiscountCouponsAsync - Error loading discount coupons");
                    }
                };

                Func<Task> loadCustomerMasters = async () =>
                {
                    try
                    {
                        logger.Debug("LoadCustomerMastersAsync - Querying the Inv+ Database");
                        customerMasters = await RepositoryServiceRouter.Instance.GetCustomerMasterAsync("ORDER BY LastName, FirstName");
                        logger.Debug($"LoadCustomerMastersAsync - Customer masters loaded successfully - Count = {customerMasters?.Count() ?? 0}");
                    }
                    catch (Exception ex)
                    {
                        customerMastersException = ex;
                        logger.Error(ex, "LoadCustomerMastersAsync - Error loading customer masters");
                    }
                };

                // The three queries run one after another, each awaited before the next starts.
                // ConfigureAwait(false) means the rest of the method may continue on a thread-pool
                // thread rather than the caller's context.
                await loadBrokers().ConfigureAwait(false);
                await loadDiscountCoupons().ConfigureAwait(false);
                await loadCustomerMasters().ConfigureAwait(false);

                // One write lock around all three swaps means no reader can see new brokers
                // alongside old coupons or customers. Nothing inside is awaited, which matters
                // because ReaderWriterLockSlim must be released on the thread that entered it.
                cacheLock.EnterWriteLock();
                try
                {
                    // A list is replaced only when its own query succeeded. If the coupon query
                    // threw, for example, brokers and customers are refreshed while the coupon
                    // list keeps what it held before.
                    if (brokersException == null)
                    {
                        brokersCache.Clear();
                        // A successful query that returned null leaves the list empty rather than
                        // stale.
                        if (brokers != null)
                            brokersCache.AddRange(brokers);
                    }

                    if (discountCouponsException == null)
                    {
                        discountCouponsCache.Clear();
                        if (discountCoupons != null)
                            discountCouponsCache.AddRange(discountCoupons);
                    }

                    if (customerMastersException == null)
                    {
                        customerMastersCache.Clear();
                        if (customerMasters != null)
                            customerMastersCache.AddRange(customerMasters);
                    }
                }
                finally
                {
                    cacheLock.ExitWriteLock();
                }

                // Logged even when one or more queries failed, since their errors were caught and
                // logged inside the lambdas.
                logger.Info("LoadAllReferenceDataAsync - All reference data loaded into cache successfully");
            }
            catch (Exception ex)
            {
                // Reached only for errors outside the three queries, such as in the lock calls,
                // because each query lambda catches its own exceptions.
                logger.Error(ex, "LoadAllReferenceDataAsync - Critical error during initial reference data load");
            }
        }

        /// <summary>
        /// Asynchronously loads brokers into cache
        /// </summary>
        private async Task LoadBrokersAsync()
        {
            // Refreshes only the broker list, with the same company filter as the full load;
            // GetBrokerageAsync calls it when forceReload is true.
            logger.Info("LoadBrokersAsync - Querying the Inv+ Database");
            try
            {
                long companyId = SessionState.Current.CompanyId;
                var brokers = await RepositoryServiceRouter.Instance.GetBrokerageAsync(string.Concat("WHERE Deleted=0 AND CompanyID=", companyId.ToString(), " ORDER BY BrokerName")).ConfigureAwait(false);

                // The lock is taken only after the await completes. Readers are therefore blocked
                // for the short Clear and AddRange, not for the database round trip, and the lock
                // is entered and released on the same thread.
                cacheLock.EnterWriteLock();
                try
                {
                    brokersCache.Clear();
                    brokersCache.AddRange(brokers);
                }
                finally
                {
                    cacheLock.ExitWriteLock();
                }

                logger.Info($"LoadBrokersAsync - Brokers loaded successfully - Count = {brokers?.Count()}");
            }
            catch (Exception ex)
            {
                // If the query throws, the list is left as it was and GetBrokerageAsync still
                // returns its current contents; the error is only logged and stored in
                // brokersException.
                brokersException = ex;
                logger.Error(ex, "LoadBrokersAsync - Error loading brokers");
            }
        }

        /// <summary>
        /// Asynchronously loads discount coupons into cache
        /// </summary>
        private async Task LoadDiscountCouponsAsync()
        {
            logger.Info("LoadDiscountCouponsAsync - Querying the Inv+ Database");
            try
            {
                // Same pattern as LoadBrokersAsync, with the unfiltered coupon query ordered by
                // DealName.
                var coupons = await RepositoryServiceRouter.Instance.GetDiscount_CouponAsync("ORDER BY DealName").ConfigureAwait(false);

                cacheLock.EnterWriteLock();
                try
                {
                    discountCouponsCache.Clear();
                    discountCouponsCache.AddRange(coupons);
                }
                finally
                {
                    cacheLock.ExitWriteLock();
                }

                logger.Info($"LoadDiscountCouponsAsync - Discount coupons loaded successfully - Count = {coupons?.Count()}");
            }
            catch (Exception ex)
            {
                // A failed query leaves the coupon list unchanged, and GetDiscountCouponsAsync
                // then returns the old contents with no sign of the failure.
                discountCouponsException = ex;
                logger.Error(ex, "LoadDiscountCouponsAsync - Error loading discount coupons");
            }
        }

        /// <summary>
        /// Asynchronously loads customer master data into cache
        /// </summary>
        private async Task LoadCustomerMastersAsync()
        {
            logger.Info("LoadCustomerMastersAsync - Querying the Inv+ Database");
            try
            {
                // Ordered by last name and then first name, so a fresh load lists "Adams, Zoe"
                // before "Baker, Amy".
                var customers = await RepositoryServiceRouter.Instance.GetCustomerMasterAsync("ORDER BY LastName, FirstName").ConfigureAwait(false);

                cacheLock.EnterWriteLock();
                try
                {
                    customerMastersCache.Clear();
                    customerMastersCache.AddRange(customers);
                }
                finally
                {
                    cacheLock.ExitWriteLock();
                }

                logger.Info($"LoadCustomerMastersAsync - Customer masters loaded successfully - Count = {customers?.Count()}");
            }
            catch (Exception ex)
            {
                customerMastersException = ex;
                logger.Error(ex, "LoadCustomerMastersAsync - Error loading customer masters");
            }
        }

        #endregion

        #region Broker GET Methods

        /// <summary>
        /// Gets brokers from cache. Thread-safe read.
        /// </summary>
        public async Task<List<Brokerage>> GetBrokerageAsync(bool forceReload = false)
        {
            // A forced reload refreshes only brokers, and it uses the same company filter that
            // the full load applies.
            if (forceReload)
                await LoadBrokersAsync();

            // The lock uses ReaderWriterLockSlim's default no-recursion policy. None of these
            // locked sections may call another locked method on the same thread, because
            // re-entering throws LockRecursionException.
            cacheLock.EnterReadLock();
            try
            {
                // ToList builds a new list, so callers can enumerate or change it after the lock
                // is released without touching the cache. The Brokerage objects in it are the same
                // instances the cache holds.
                return brokersCache.ToList();
            }
            finally
            {
                cacheLock.ExitReadLock();
            }
        }

        /// <summary>
        /// Searches brokers from cache. Thread-safe read.
        /// </summary>
        public List<Brokerage> SearchBrokerage(string searchTerm)
        {
            // A null, empty or whitespace-only term yields an empty list, not the whole cache.
            if (string.IsNullOrWhiteSpace(searchTerm))
                return new List<Brokerage>();

            cacheLock.EnterReadLock();
            try
            {
                // A broker matches when the term is a case-insensitive substring of any of the
                // three fields, and null fields are skipped. The term "smi" matches a broker named
                // "Smith & Co" or one in "Smithville"; results keep cache order.
                return brokersCache
                    .Where(b =>
                        (b.BrokerNumber != null && b.BrokerNumber.IndexOf(searchTerm, StringComparison.OrdinalIgnoreCase) >= 0) ||
                        (b.BrokerName != null && b.BrokerName.IndexOf(searchTerm, StringComparison.OrdinalIgnoreCase) >= 0) ||
                        (b.City != null && b.City.IndexOf(searchTerm, StringComparison.OrdinalIgnoreCase) >= 0))
                    .ToList();
            }
            finally
            {
                cacheLock.ExitReadLock();
            }
        }

        /// <summary>
        /// Gets brokers filtered by broker types from cache. Thread-safe read.
        /// </summary>
        public List<Brokerage> GetBrokersByType(List<int> brokerTypes)
        {
            // A null or empty type list returns no brokers, not all of them.
            if (brokerTypes == null || !brokerTypes.Any())
                return new List<Brokerage>();

            // The set gives constant-time lookups per broker and collapses duplicates, so [1, 3,
            // 3] filters exactly like [1, 3].
            var typeSet = new HashSet<int>(brokerTypes);

            cacheLock.EnterReadLock();
            try
            {
                // Brokers without a BrokerType value are never returned, whatever types are asked
                // for.
                return brokersCache
                    .Where(b => b.BrokerType != null && typeSet.Contains(b.BrokerType.Value))
                    .ToList();
            }
            finally
            {
                cacheLock.ExitReadLock();
            }
        }

        #endregion

        #region Discount Coupon GET Methods

        /// <summary>
        /// Gets discount coupons from cache. Thread-safe read.
        /// </summary>
        public async Task<List<Discount_Coupon>> GetDiscountCouponsAsync(bool forceReload = false)
        {
            // The reload is awaited before the read lock is taken. The loader needs the write lock
            // itself and would throw if this thread already held the read lock.
            if (forceReload)
                await LoadDiscountCouponsAsync().ConfigureAwait(false);

            cacheLock.EnterReadLock();
            try
            {
                return discountCouponsCache.ToList();
            }
            finally
            {
                cacheLock.ExitReadLock();
            }
        }

        /// <summary>
        /// Searches discount coupons from cache. Thread-safe read.
        /// </summary>
        public List<Discount_Coupon> SearchDiscountCoupons(string searchTerm)
        {
            // As with brokers, a blank term returns an empty list.
            if (string.IsNullOrWhiteSpace(searchTerm))
                return new List<Discount_Coupon>();

            cacheLock.EnterReadLock();
            try
            {
                // Only DealName is searched, case-insensitively, so the term "10" matches both
                // "10% Off" and "Save 100".
                return discountCouponsCache
                    .Where(c =>
                        (c.DealName != null && c.DealName.IndexOf(searchTerm, StringComparison.OrdinalIgnoreCase) >= 0))
                    .ToList();
            }
            finally
            {
                cacheLock.ExitReadLock();
            }
        }

        /// <summary>
        /// Gets discount coupons filtered by types from cache. Thread-safe read.
        /// </summary>
        public List<Discount_Coupon> GetDiscountCouponsByType(List<int> discountTypes)
        {
            // A null or empty type list returns nothing, and duplicate types collapse in the set
            // below.
            if (discountTypes == null || !discountTypes.Any())
                return new List<Discount_Coupon>();

            var typeSet = new HashSet<int>(discountTypes);

            cacheLock.EnterReadLock();
            try
            {
                // DiscountType is compared directly with no null check, unlike BrokerType on
                // brokers.
                return discountCouponsCache
                    .Where(c => typeSet.Contains(c.DiscountType))
                    .ToList();
            }
            finally
            {
                cacheLock.ExitReadLock();
            }
        }

        #endregion

        #region Customer GET Methods

        /// <summary>
        /// Gets customers from cache. Thread-safe read.
        /// </summary>
        public async Task<List<Customer_Master>> GetCustomersAsync(bool forceReload = false)
        {
            // A forced reload refreshes only the customer list; brokers and coupons are left as
            // they are.
            if (forceReload)
                await LoadCustomerMastersAsync().ConfigureAwait(false);

            cacheLock.EnterReadLock();
            try
            {
                return customerMastersCache.ToList();
            }
            finally
            {
                cacheLock.ExitReadLock();
            }
        }

        /// <summary>
        /// Searches customers from cache. Thread-safe read.
        /// </summary>
        public List<Customer_Master> SearchCustomers(string searchTerm)
        {
            // A blank term returns an empty list rather than every customer.
            if (string.IsNullOrWhiteSpace(searchTerm))
                return new List<Customer_Master>();

            cacheLock.EnterReadLock();
            try
            {
                // Any of the four fields can match. The term "ann" matches a FirstName of "Anna",
                // a LastName of "Hannon", or an Email containing "ann".
                return customerMastersCache
                    .Where(m =>
                        (m.CustomerNumber != null && m.CustomerNumber.IndexOf(searchTerm, StringComparison.OrdinalIgnoreCase) >= 0) ||
                        (m.FirstName != null && m.FirstName.IndexOf(searchTerm, StringComparison.OrdinalIgnoreCase) >= 0) ||
                        (m.LastName != null && m.LastName.IndexOf(searchTerm, StringComparison.OrdinalIgnoreCase) >= 0) ||
                        (m.Email != null && m.Email.IndexOf(searchTerm, StringComparison.OrdinalIgnoreCase) >= 0))
                    .ToList();
            }
            finally
            {
                cacheLock.ExitReadLock();
            }
        }

        #endregion

        #region Broker Cache Update Methods

        /// <summary>
        /// Adds a broker to the cache, replacing an entry with the same id. Thread-safe write.
        /// </summary>
        public void AddBrokerToCache(Brokerage broker)
        {
            // A null argument throws before the lock is taken, so the lock is never held when this
            // check fails.
            if (broker == null)
                throw new ArgumentNullException(nameof(broker));

            cacheLock.EnterWriteLock();
            try
            {
                // This works as an upsert keyed on Broker. A match is replaced in its current
                // position; otherwise the broker is appended at the end, so the list leaves
                // BrokerName order until the next load.
                var existing = brokersCache.FirstOrDefault(b => b.Broker == broker.Broker);
                if (existing != null)
                {
                    // Only the first entry with this id is replaced; any later entry with the same
                    // id stays.
                    var index = brokersCache.IndexOf(existing);
                    brokersCache[index] = broker;
                }
                else
                {
                    brokersCache.Add(broker);
                }
            }
            finally
            {
                cacheLock.ExitWriteLock();
            }
        }

        /// <summary>
        /// Updates a broker in the cache. Thread-safe write.
        /// </summary>
        public void UpdateBrokerInCache(Brokerage broker)
        {
            if (broker == null)
                throw new ArgumentNullException(nameof(broker));

            cacheLock.EnterWriteLock();
            try
            {
                // Unlike AddBrokerToCache, a broker whose id is not in the list is ignored rather
                // than added, and the caller is not told.
                var existing = brokersCache.FirstOrDefault(b => b.Broker == broker.Broker);
                if (existing != null)
                {
                    var index = brokersCache.IndexOf(existing);
                    brokersCache[index] = broker;
                }
            }
            finally
            {
                cacheLock.ExitWriteLock();
            }
        }

        /// <summary>
        /// Removes a broker from the cache. Thread-safe write.
        /// </summary>
        public bool RemoveBrokerFromCache(long brokerId)
        {
            cacheLock.EnterWriteLock();
            try
            {
                // Only the first broker with this id is removed. The result is true when one was
                // found and false when the list had none.
                var broker = brokersCache.FirstOrDefault(b => b.Broker == brokerId);
                if (broker != null)
                {
                    brokersCache.Remove(broker);
                    return true;
                }
                return false;
            }
            finally
            {
                cacheLock.ExitWriteLock();
            }
        }
        #endregion

        #region Discount Coupon Cache Update Methods

        /// <summary>
        /// Adds a discount coupon to the cache, replacing an entry with the same id. Thread-safe write.
        /// </summary>
        public void AddDiscountCouponToCache(Discount_Coupon coupon)
        {
            if (coupon == null)
                throw new ArgumentNullException(nameof(coupon));

            cacheLock.EnterWriteLock();
            try
            {
                // Same upsert as for brokers, keyed on DiscountCoupon. A new coupon goes at the
                // end, outside DealName order.
                var existing = discountCouponsCache.FirstOrDefault(c => c.DiscountCoupon == coupon.DiscountCoupon);
                if (existing != null)
                {
                    var index = discountCouponsCache.IndexOf(existing);
                    discountCouponsCache[index] = coupon;
                }
                else
                {
                    discountCouponsCache.Add(coupon);
                }
            }
            finally
            {
                cacheLock.ExitWriteLock();
            }
        }

        /// <summary>
        /// Updates a discount coupon in the cache. Thread-safe write.
        /// </summary>
        public void UpdateDiscountCouponInCache(Discount_Coupon coupon)
        {
            if (coupon == null)
                throw new ArgumentNullException(nameof(coupon));

            cacheLock.EnterWriteLock();
            try
            {
                // A coupon whose id is not cached is silently ignored.
                var existing = discountCouponsCache.FirstOrDefault(c => c.DiscountCoupon == coupon.DiscountCoupon);
                if (existing != null)
                {
                    var index = discountCouponsCache.IndexOf(existing);
                    discountCouponsCache[index] = coupon;
                }
            }
            finally
            {
                cacheLock.ExitWriteLock();
            }
        }

        /// <summary>
        /// Removes a discount coupon from the cache. Thread-safe write.
        /// </summary>
        public bool RemoveDiscountCouponFromCache(long couponId)
        {
            cacheLock.EnterWriteLock();
            try
            {
                // Returns true only when a coupon with this id was cached and removed.
                var coupon = discountCouponsCache.FirstOrDefault(c => c.DiscountCoupon == couponId);
                if (coupon != null)
                {
                    discountCouponsCache.Remove(coupon);
                    return true;
                }
                return false;
            }
            finally
            {
                cacheLock.ExitWriteLock();
            }
        }

        #endregion

        #region Customer Cache Update Methods

        /// <summary>
        /// Adds a customer to the cache, replacing an entry with the same id. Thread-safe write.
        /// </summary>
        public void AddCustomerMasterToCache(Customer_Master customer)
        {
            if (customer == null)
                throw new ArgumentNullException(nameof(customer));

            cacheLock.EnterWriteLock();
            try
            {
                // Upsert keyed on Customer_Master_S. A new customer is appended, so the list keeps
                // its last-name order only until the next full or customer reload.
                var existing = customerMastersCache.FirstOrDefault(m => m.Customer_Master_S == customer.Customer_Master_S);
                if (existing != null)
                {
                    var index = customerMastersCache.IndexOf(existing);
                    customerMastersCache[index] = customer;
                }
                else
                {
                    customerMastersCache.Add(customer);
                }
            }
            finally
            {
                cacheLock.ExitWriteLock();
            }
        }

        /// <summary>
        /// Updates a customer in the cache. Thread-safe write.
        /// </summary>
        public void UpdateCustomerMasterInCache(Customer_Master customer)
        {
            if (customer == null)
                throw new ArgumentNullException(nameof(customer));

            cacheLock.EnterWriteLock();
            try
            {
                // A customer not already cached is ignored rather than added.
                var existing = customerMastersCache.FirstOrDefault(m => m.Customer_Master_S == customer.Customer_Master_S);
                if (existing != null)
                {
                    var index = customerMastersCache.IndexOf(existing);
                    customerMastersCache[index] = customer;
                }
            }
            finally
            {
                cacheLock.ExitWriteLock();
            }
        }

        /// <summary>
        /// Removes a customer from the cache. Thread-safe write.
        /// </summary>
        public bool RemoveCustomerMasterFromCache(long customerId)
        {
            cacheLock.EnterWriteLock();
            try
            {
                // Removes the first customer with this id; false means no cached customer had it.
                var customer = customerMastersCache.FirstOrDefault(m => m.Customer_Master_S == customerId);
                if (customer != null)
                {
                    customerMastersCache.Remove(customer);
                    return true;
                }
                return false;
            }
            finally
            {
                cacheLock.ExitWriteLock();
            }
        }
        #endregion


    }
}
