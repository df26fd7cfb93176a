/*
 * Looks up brokerages, customers and discount coupons by name or title, and loads discount coupons
 * into a shared cache. Each lookup fetches the full list from its loader, filters it in memory
 * with a case-insensitive substring match, and returns only the first few matches. A blank term
 * returns an empty list without loading anything. Lookup failures are logged with the term and
 * rethrown.
 */
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using Business.Data;

namespace InventoryPlus.Service
{
    public sealed partial class BusinessDataService : IBusinessDataService, IDisposable
    {
        public async Task<List<Brokerage>> GetBrokerageByNameAsync(string searchTerm, int maxResults = 2)
        {
            if (string.IsNullOrWhiteSpace(searchTerm))
                return new List<Brokerage>();
                
            try
            {
                logger.Info($"Brokerage Lookup - SearchTerm: {searchTerm}, MaxResults: {maxResults}");
                // Get brokers asynchronously and filter on the result set
                var brokers = await GetBrokersAsync(false);
                // The query is unordered because it uses AsParallel without AsOrdered, so when
                // more than maxResults names match, which ones come back need not follow list
                // order.
                var results = brokers
                    .AsParallel()
                    .Where(b => b.Name?.IndexOf(searchTerm, StringComparison.OrdinalIgnoreCase) >= 0)
                    .Take(maxResults)
                    .ToList();
                logger.Info($"Brokerage Results: {results.Count}");
                return results;
            }
            catch (Exception ex)
            {
                logger.Error(ex, $"Brokerage Lookup Error - SearchTerm: {searchTerm}, Method: GetBrokerageByNameAsync");
                // A bare throw rethrows the exception with its original stack trace, after the log
                // entry records the search term.
                throw;
            }
        }

        public async Task<List<Customer_Master>> GetCustomerByNameAsync(string searchTerm, int maxResults = 2)
        {
            if (string.IsNullOrWhiteSpace(searchTerm))
                return new List<Customer_Master>();
            try
            {
                logger.Info($"Customer Lookup - SearchTerm: {searchTerm}, MaxResults: {maxResults}");
                // Get customers asynchronously and filter on the result set
                var customers = await GetCustomerMastersAsync(false);
                // Uses the same filter and cap as the brokerage lookup, applied to Customer_Name.
                var results = customers
                    .AsParallel()
                    .Where(c => c.Customer_Name?.IndexOf(searchTerm, StringComparison.OrdinalIgnoreCase) >= 0)
                    .Take(maxResults)
                    .ToList();
                logger.Info($"Customer Results: {results.Count}");
                return results;
            }
            catch (Exception ex)
            {
                logger.Error(ex, $"Customer Lookup Error - SearchTerm: {searchTerm}, Method: GetCustomerByNameAsync");
                throw;
            }
        }

        public async Task<List<Discount_Coupon>> GetDiscountCouponByTitleAsync(string searchTerm, int maxResults = 2)
        {
            if (string.IsNullOrWhiteSpace(searchTerm))
                return new List<Discount_Coupon>();
            try
            {
                logger.Info($"Discount Coupon Lookup - SearchTerm: {searchTerm}, MaxResults: {maxResults}");
                // Get discount coupons asynchronously and filter on the result set
                var discountCoupons = await GetDiscountCouponsAsync(false);
                var results = discountCoupons
                    .AsParallel()
                    .Where(dc => dc.Coupon_Title?.IndexOf(searchTerm, StringComparison.OrdinalIgnoreCase) >= 0)
                    .Take(maxResults)
                    .ToList();
                logger.Info($"Discount Coupon Results: {results.Count}");
                return results;
            }
            catch (Exception ex)
            {
                logger.Error(ex, $"Discount Coupon Lookup Error - SearchTerm: {searchTerm}, Method: GetDiscountCouponByTitleAsync");
                throw;
            }
        }

        public async Task LoadDiscountCouponsAsync(bool forceReload = false)
        {
            // Any non-null list counts as loaded, including an empty one. Without forceReload, the
            // first successful or failed load is served until the cache is cleared.
            if (cache.DiscountCoupons != null && !forceReload)
            {
                logger.Info(InitCachedDiscountCoupon);
                return;
            }

            try
            {
                logger.Debug(InitCachedDiscountCoupon);

                var discount_coupons = await RepositoryServiceRouter.Instance.GetDiscount_CouponAsync("");
                // ToList enumerates the result once, so the cache holds a fixed list.
                cache.DiscountCoupons = discount_coupons.ToList();
                // Records when the cache was filled, using local time.
                cache.LastDiscountCouponsRefresh = DateTime.Now;
                logger.Debug($"Discount Coupon loaded to cache: {cache.DiscountCoupons.Count} records");
            }
            catch (Exception ex)
            {
                logger.Error(ex, ErrorLoadingDiscountCoupon);
                // The cache is set to an empty list before rethrowing. Later calls without
                // forceReload then see a non-null value and return early.
                cache.DiscountCoupons = new List<Discount_Coupon>();
                throw;
            }
        }
    }
}
