using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using System.Windows;
using Business.Data;

namespace InventoryPlus.Service
{
    /// <summary>
    /// Singleton service for caching entire Business.Data collections
    /// </summary>
    public sealed partial class BusinessDataService : IBusinessDataService, IDisposable
    {
        #region Configuration Constants
            /// <summary>
            /// Configuration settings for cache behavior
            /// </summary>
            public static class Config
            {
                /// <summary>
                /// Gets or sets how long cached data remains valid (default: 30 minutes)
                /// </summary>
                public static TimeSpan CacheExpiry { get; set; } = TimeSpan.FromMinutes(30);

                /// <summary>
                /// Gets or sets the batch size for processing large collections (default: 100)
                /// </summary>
                public static int BatchSize { get; set; } = 100;

                /// <summary>
                /// Gets or sets whether to enable parallel processing for bulk operations (default: true)
                /// </summary>
                public static bool UseParallelProcessing { get; set; } = true;

                /// <summary>
                /// Gets or sets the maximum degree of parallelism (default: processor count)
                /// </summary>
                public static int MaxDegreeOfParallelism { get; set; } = Environment.ProcessorCount;
            }
            #endregion

            #region Singleton Implementation

            /// <summary>
            /// ExecutionAndPublication makes sure only one instance is ever built, even when
            /// threads race on first access.
            /// </summary>
            private static readonly Lazy<BusinessDataService> instance = new Lazy<BusinessDataService>(
                () => new BusinessDataService(),
                LazyThreadSafetyMode.ExecutionAndPublication);

      
        #endregion

        #region Discount Coupon Methods

            /// <summary>
            /// Updates a specific discount coupon in the cache with its updated version or adds it as new
            /// </summary>
            /// <param name="coupon">The updated coupon object or new coupon to add to cache</param>
            public void UpdateDiscountCouponInCache(Discount_Coupon coupon)
            {
                try
                {
                    // Cache lists are only changed on the UI thread. A call from any other thread
                    // is sent there synchronously and this call returns without doing the work
                    // itself.
                    if (!Application.Current.Dispatcher.CheckAccess())
                    {
                        // Invoke blocks until the UI thread has run the update. Any exception it
                        // throws comes back to this caller and is logged again by the outer catch.
                        Application.Current.Dispatcher.Invoke(() => UpdateDiscountCouponInCache(coupon));
                        return;
                    }

                    // If coupons were never loaded, nothing is added here. Only the customer add
                    // path creates a missing list.
                    if (cache.DiscountCoupons == null)
                        return;

                    // Lookup is a linear scan by CouponId. If ids were duplicated, only the first
                    // match is replaced.
                    var existingCoupon = cache.DiscountCoupons.FirstOrDefault(c => c.CouponId == coupon?.CouponId);

                    if (existingCoupon != null)
                    {
                        var couponIndex = cache.DiscountCoupons.IndexOf(existingCoupon);

                        if (coupon == null)
                        {
                            // Remove the coupon from the cache
                            cache.DiscountCoupons.RemoveAt(couponIndex);
                            logger.Debug("Removed Discount Coupon from cache - Code: {Code}, Id: {Id}",
                                         coupon?.Code, coupon?.CouponId);
                        }
                        else
                        {
                            // Update the existing coupon with new data
                            cache.DiscountCoupons[couponIndex] = coupon;
                            logger.Debug("Updated Discount Coupon in cache - Code: {Code}, Id: {Id}",
                                         coupon.Code, coupon.CouponId);
                        }

                        // Every successful change stamps the cache time, which resets the
                        // IsExpired window for the whole cache, not just this collection.
                        cache.lastUpdated = DateTime.UtcNow;
                    }
                    else
                    {
                        if (coupon != null)
                        {
                            // Add new coupon to cache
                            cache.DiscountCoupons.Add(coupon);
                            cache.lastUpdated = DateTime.UtcNow;
                            logger.Debug("Added new Discount Coupon to cache - Code: {Code}, Id: {Id}",
                                         coupon.Code, coupon.CouponId);
                        }
                    }
                }
                catch (Exception ex)
                {
                    logger.Error(ex, "Error updating Discount Coupon in cache - Code: {Code}, Id: {Id}",
                         coupon?.Code, coupon?.CouponId);
                    // The error is logged and then rethrown, so callers still see the failure.
                    // Lookups, by contrast, swallow errors.
                    throw;
                }
            }

            /// <summary>
            /// Removes a discount coupon from the cache by its ID
            /// </summary>
            /// <param name="couponId">The ID of the coupon to remove from cache</param>
            public void RemoveDiscountCouponFromCache(long couponId)
            {
                try
                {
                    // Same UI-thread rule as the coupon update. A removal on another thread waits
                    // for the dispatcher.
                    if (!Application.Current.Dispatcher.CheckAccess())
                    {
                        Application.Current.Dispatcher.Invoke(() => RemoveDiscountCouponFromCache(couponId));
                        return;
                    }

                    if (cache.DiscountCoupons == null)
                        return;

                    var existingCoupon = cache.DiscountCoupons.FirstOrDefault(c => c.CouponId == couponId);

                    // Removing an id that is not cached does nothing and leaves the cache time
                    // unchanged.
                    if (existingCoupon != null)
                    {
                        cache.DiscountCoupons.Remove(existingCoupon);
                        cache.lastUpdated = DateTime.UtcNow;

                        logger.Debug("Removed Discount Coupon from cache - Code: {Code}, Id: {Id}",
                                     existingCoupon.Code, couponId);
                    }
                }
                catch (Exception ex)
                {
                    logger.Error(ex, "Error removing Discount Coupon from cache - Id: {Id}", couponId);
                    throw;
                }
            }

            /// <summary>
            /// Gets a discount coupon from cache by coupon ID
            /// </summary>
            /// <param name="couponId">The coupon ID to search for</param>
            /// <returns>The discount coupon if found, otherwise an empty coupon</returns>
            public Discount_Coupon GetDiscountCouponById(long couponId)
            {
                try
                {
                    // Reads do not go through the dispatcher. If the list is null, the result is
                    // Empty rather than null.
                    var coupon = cache.DiscountCoupons?.FirstOrDefault(c => c.CouponId == couponId);

                    // Callers get Discount_Coupon.Empty instead of null for both a missing coupon
                    // and an error, so they must check for Empty.
                    return coupon ?? Discount_Coupon.Empty;
                }
                catch (Exception ex)
                {
                    logger.Error(ex, "Error getting Discount Coupon by ID - Id: {Id}", couponId);
                    return Discount_Coupon.Empty;
                }
            }

            /// <summary>
            /// Gets a discount coupon from cache by coupon code
            /// </summary>
            /// <param name="code">The coupon code to search for</param>
            /// <returns>The discount coupon if found, otherwise an empty coupon</returns>
            public Discount_Coupon GetDiscountCouponByCode(string code)
            {
                try
                {
                    // Null, empty or whitespace-only codes never match and return Empty straight
                    // away.
                    if (string.IsNullOrWhiteSpace(code))
                        return Discount_Coupon.Empty;

                    // Codes are matched ordinal and case-insensitive, so "save10" finds "SAVE10".
                    // If two coupons differ only by case, the first one in the list wins.
                    var coupon = cache.DiscountCoupons?.FirstOrDefault(c =>
                        string.Equals(c.Code, code, StringComparison.OrdinalIgnoreCase));

                    return coupon ?? Discount_Coupon.Empty;
                }
                catch (Exception ex)
                {
                    logger.Error(ex, "Error getting Discount Coupon by code - Code: {Code}", code);
                    return Discount_Coupon.Empty;
                }
            }

            /// <summary>
            /// Invalidates the discount coupons cache by ID
            /// </summary>
            public void InvalidateDiscountCouponsByIdCache()
            {
                try
                {
                    // Both lookup indexes are cleared and set to null together, so neither keeps
                    // entries the other has dropped. This leaves the coupon list itself untouched.
                    couponsById?.Clear();
                    couponsById = null;
                    couponsByCode?.Clear();
                    couponsByCode = null;
                    logger.Info("Discount Coupons cache invalidated");
                }
                catch (Exception ex)
                {
                    // Invalidation errors are logged but not rethrown.
                    logger.Error(ex, "Error invalidating Discount Coupons cache");
                }
            }

        #endregion

        #region Customer Master Methods

            /// <summary>
            /// Adds a new customer master record to the cache if it is not already present
            /// </summary>
            /// <param name="customer">The customer master record to add to cache</param>
            public void AddCustomerMasterToCache(Customer_Master customer)
            {
                try
                {
                    if (!Application.Current.Dispatcher.CheckAccess())
                    {
                        Application.Current.Dispatcher.Invoke(() => AddCustomerMasterToCache(customer));
                        return;
                    }

                    // Unlike update and remove, adding a customer creates the list when it is
                    // missing, so the first customer can be cached before any bulk load.
                    if (cache.CustomerMasters == null)
                        cache.CustomerMasters = new List<Customer_Master>();

                    // Adding is idempotent by RecId. An existing record is kept as it is and not
                    // replaced, and the cache time is not touched.
                    if (cache.CustomerMasters.Any(cm => cm.RecId == customer.RecId))
                        return;

                    cache.CustomerMasters.Add(customer);
                    cache.lastUpdated = DateTime.UtcNow;
                    logger.Debug("Added new Customer Master to cache - Name: {Name}, Id: {Id}",
                                 customer.FullName, customer.RecId);
                }
                catch (Exception ex)
                {
                    logger.Error(ex, "Error adding/updating Customer Master in cache - Name: {Name}, Id: {Id}",
                         customer?.FullName, customer?.RecId);
                    throw;
                }
            }

            /// <summary>
            /// Updates a specific customer master record in the cache
            /// </summary>
            /// <param name="customer">The updated customer master record</param>
            public void UpdateCustomerMasterInCache(Customer_Master customer)
            {
                try
                {
                    if (!Application.Current.Dispatcher.CheckAccess())
                    {
                        Application.Current.Dispatcher.Invoke(() => UpdateCustomerMasterInCache(customer));
                        return;
                    }

                    if (cache.CustomerMasters == null)
                        return;

                    // The update path is an upsert. A record with an unknown RecId is appended,
                    // but only if the list already exists.
                    var existingCustomer = cache.CustomerMasters.FirstOrDefault(cm => cm.RecId == customer.RecId);

                    if (existingCustomer != null)
                    {
                        var customerIndex = cache.CustomerMasters.IndexOf(existingCustomer);
                        // The record is replaced at the same index, so the list order is
                        // preserved.
                        cache.CustomerMasters[customerIndex] = customer;
                        cache.lastUpdated = DateTime.UtcNow;

                        logger.Debug("Updated Customer Master in cache - Name: {Name}, Id: {Id}",
                                     customer.FullName, customer.RecId);
                    }
                    else
                    {
                        cache.CustomerMasters.Add(customer);
                        cache.lastUpdated = DateTime.UtcNow;

                        logger.Debug("Added new Customer Master to cache - Name: {Name}, Id: {Id}",
                            customer.FullName, customer.RecId);
                    }
                }
                catch (Exception ex)
                {
                    logger.Error(ex, "Error updating Customer Master in cache - Name: {Name}, Id: {Id}",
                         customer?.FullName, customer?.RecId);
                    throw;
                }
            }

            /// <summary>
            /// Removes a customer master record from the cache by its ID
            /// </summary>
            /// <param name="customerId">The ID of the customer to remove from cache</param>
            public void RemoveCustomerMasterFromCache(long customerId)
            {
                try
                {
                    if (!Application.Current.Dispatcher.CheckAccess())
                    {
                        Application.Current.Dispatcher.Invoke(() => RemoveCustomerMasterFromCache(customerId));
                        return;
                    }

                    if (cache.CustomerMasters == null)
                        return;

                    var existingCustomer = cache.CustomerMasters.FirstOrDefault(cm => cm.RecId == customerId);

                    if (existingCustomer != null)
                    {
                        // Remove drops the first reference-equal match found by the RecId scan.
                        cache.CustomerMasters.Remove(existingCustomer);
                        cache.lastUpdated = DateTime.UtcNow;

                        logger.Debug("Removed Customer Master from cache - Name: {Name}, Id: {Id}",
                                     existingCustomer.FullName, customerId);
                    }
                }
                catch (Exception ex)
                {
                    logger.Error(ex, "Error removing Customer Master from cache - Id: {Id}", customerId);
                    throw;
                }
            }

            /// <summary>
            /// Gets a customer master record from cache by customer ID
            /// </summary>
            /// <param name="customerId">The customer ID to search for</param>
            /// <returns>The customer master record if found, otherwise an empty record</returns>
            public Customer_Master GetCustomerMasterById(long customerId)
            {
                try
                {
                    var customer = cache.CustomerMasters?.FirstOrDefault(m => m.RecId == customerId);

                    return customer ?? Customer_Master.Empty;
                }
                catch (Exception ex)
                {
                    logger.Error(ex, "Error getting Customer Master by ID - Id: {Id}", customerId);
                    return Customer_Master.Empty;
                }
            }

            /// <summary>
            /// Invalidates the customer masters cache by ID
            /// </summary>
            public void InvalidateCustomerMastersByIdCache()
            {
                try
                {
                    // Only the id index is dropped. The customer list stays as it is.
                    customerMastersById?.Clear();
                    customerMastersById = null;
                    logger.Info("Customer Masters cache invalidated");
                }
                catch (Exception ex)
                {
                    logger.Error(ex, "Error invalidating Customer Masters cache");
                }
            }

        #endregion

        #region IDisposable Implementation

            public void Dispose()
            {
                // Only explicit disposal does cleanup. Finalization is suppressed because the
                // private dispose ignores the non-disposing path.
                Dispose(true);
                GC.SuppressFinalize(this);
            }

            private void Dispose(bool disposing)
            {
                // Disposal runs at most once. The flag is set only after every step succeeds, so a
                // failure part-way leaves it false and a later Dispose tries again.
                if (!disposed && disposing)
                {
                    try
                    {
                        logger.Debug("Disposing BusinessDataService");

                        // Cancellation comes first so that pending work stops before its token
                        // source and the lock are disposed. Reversing these steps could let
                        // running work touch a disposed source or lock.
                        cancellationSource?.Cancel();
                        cancellationSource?.Dispose();
                        cacheLock?.Dispose();
                        // The cache lists are cleared in place, not set to null, so references
                        // other code holds to the same lists also become empty.
                        cache?.ClearCache();

                        disposed = true;
                        logger.Debug("BusinessDataService disposed successfully");
                    }
                    catch (Exception ex)
                    {
                        // Disposal errors are logged and not rethrown, so a failing Dispose never
                        // stops shutdown.
                        logger.Error(ex, "Error disposing BusinessDataService");
                    }
                }
            }
        #endregion

        #region Nested Classes

        /// <summary>
        /// Internal class for storing cached data
        /// </summary>
        private partial class BusinessDataCache
        {
            /// <summary>
            /// Lists stay null until loaded. Mutators treat null as "not loaded" and, except for
            /// customer add, skip the change.
            /// </summary>
            public List<Brokerage> BrokerColl { get; set; }
            public List<Discount_Coupon> DiscountCoupons { get; set; }
            public List<Customer_Master> CustomerMasters { get; set; }
            public DateTime? lastUpdated { get; set; }

            public bool IsExpired
            {
                get
                {
                    // The property is copied into a local first so the null check and the
                    // subtraction both use the same value.
                    var lastUpdated = this.lastUpdated;
                    // An entry with no recorded update time counts as expired, so a cache that was
                    // never filled or was just cleared always reads as stale. Otherwise, with the
                    // default 30-minute expiry, data last updated at 10:00 UTC is still fresh at
                    // 10:29 and expired at 10:31.
                    return lastUpdated == null ||
                           (DateTime.UtcNow - lastUpdated.Value) > Config.CacheExpiry;
                }
            }

            public void ClearCache()
            {
                BrokerColl?.Clear();
                DiscountCoupons?.Clear();
                CustomerMasters?.Clear();
                // Resetting the time makes IsExpired true right after clearing.
                lastUpdated = null;
            }
        }

        #endregion
    }
}
