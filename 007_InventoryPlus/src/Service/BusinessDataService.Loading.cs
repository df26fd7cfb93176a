/*
 * Fills a process-local cache of three reference collections: brokerages, discount coupons and
 * customer masters. LoadAllAsync checks cache validity once without the lock and again under the
 * semaphore, then runs three loaders in parallel on a DataLoadResults holder that records each
 * list or exception. It throws only when all three loaders fail; any other missing list becomes an
 * empty one before the cache collections are replaced and LastLoadTime is stamped. The private
 * single-collection loaders skip work when their collection is already set, unless forced, and
 * leave an empty list behind before rethrowing a failure.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Diagnostics;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using Business.Data;
using NLog;

namespace InventoryPlus.Service
{
    /// <summary>
    /// 極低干渉型データサービス（参照用データのプロセス内キャッシュ専用）
    /// </summary>
    public sealed partial class BusinessDataService : IBusinessDataService, IDisposable
    {

        // ============================================================
        // 一括読み込み
        // ============================================================
        public async Task LoadAllAsync(bool forceReload = false, CancellationToken cancellationToken = default(CancellationToken))
        {
            // Fast path without the lock, so callers do not queue on the semaphore when the cache
            // is already valid.
            if (!forceReload && IsCacheValid)
            {
                logger.Trace(ResourceTable.GetString(136667));
                return;
            }

            // Waiting happens before the try block, so a wait cancelled here never reaches the
            // finally and never releases a semaphore it did not take.
            await cacheLock.WaitAsync(cancellationToken);
            try
            {
                // Checked again under the lock because another caller may have finished a load
                // while this one waited.
                if (!forceReload && IsCacheValid)
                {
                    return;
                }

                isLoading = true;
                var stopwatch = Stopwatch.StartNew();
                logger.Debug(ResourceTable.GetString(136240));

                // Any earlier linked source is cancelled before it is replaced, so only the newest
                // source stays active.
                if (cancellationSource != null)
                {
                    cancellationSource.Cancel();
                }
                cancellationSource = CancellationTokenSource.CreateLinkedTokenSource(cancellationToken);

                // Every field starts null, so a null list after the loaders finish means that
                // loader produced nothing.
                var results = new DataLoadResults();
                results.Service = this;
                results.brokersException = null;
                results.discountCouponsException = null;
                results.customerMastersException = null;
                results.brokers = null;
                results.discountCoupons = null;
                results.customerMasters = null;

                logger.Debug(ResourceTable.GetString(136220));

                // The Func<Task> overload of Task.Run unwraps the inner task, so WhenAll waits for
                // each async loader to complete and not just to start.
                Task brokersTask = Task.Run(new Func<Task>(results.LoadBrokersAsync2));
                Task couponsTask = Task.Run(new Func<Task>(results.LoadDiscountCouponsAsync2));
                Task customersTask = Task.Run(new Func<Task>(results.LoadCustomerMastersAsync2));

                // An exception that escapes a loader surfaces here and goes to the general catch;
                // failures stored in the exception fields are checked below.
                await Task.WhenAll(new[] { brokersTask, couponsTask, customersTask });

                if (results.brokersException != null)
                {
                    logger.Error(results.brokersException, ResourceTable.GetString(136367));
                }
                if (results.discountCouponsException != null)
                {
                    logger.Error(results.discountCouponsException, ResourceTable.GetString(136321));
                }
                if (results.customerMastersException != null)
                {
                    logger.Error(results.customerMastersException, ResourceTable.GetString(136418));
                }

                // Partial failure is tolerated: if only the broker load fails, the broker cache
                // becomes an empty list and the other two still load.
                if (results.brokersException != null
                    && results.discountCouponsException != null
                    && results.customerMastersException != null)
                {
                    // This exception is caught by the general handler below, which logs it once
                    // more and rethrows it.
                    throw new AggregateException(
                        ResourceTable.GetString(136387),
                        new Exception[]
                        {
                            results.brokersException,
                            results.discountCouponsException,
                            results.customerMastersException
                        });
                }

                if (results.brokers == null)
                {
                    results.brokers = new List<Brokerage>();
                    logger.Info(ResourceTable.GetString(135983));
                }
                if (results.discountCoupons == null)
                {
                    results.discountCoupons = new List<Discount_Coupon>();
                    logger.Info(ResourceTable.GetString(135964));
                }
                if (results.customerMasters == null)
                {
                    results.customerMasters = new List<Customer_Master>();
                    logger.Info(ResourceTable.GetString(136024));
                }

                // ToList copies into new lists, so the cache does not share list instances with
                // the results holder.
                cache.BrokerColl = results.brokers.ToList();
                cache.DiscountColl = results.discountCoupons.ToList();
                cache.CustomerColl = results.customerMasters.ToList();

                logger.Debug(string.Format(ResourceTable.GetString(136140), cache.BrokerColl.Count));
                logger.Debug(string.Format(ResourceTable.GetString(136176), cache.DiscountColl.Count));
                logger.Debug(string.Format(ResourceTable.GetString(136084), cache.CustomerColl.Count));

                // LastLoadTime uses local time and is set only after all three collections are
                // assigned.
                cache.LastLoadTime = DateTime.Now;
                stopwatch.Stop();

                logger.Debug(string.Format(
                    ResourceTable.GetString(135713),
                    stopwatch.ElapsedMilliseconds,
                    cache.BrokerColl?.Count ?? 0,
                    cache.DiscountColl?.Count ?? 0,
                    cache.CustomerColl?.Count ?? 0));
            }
            catch (OperationCanceledException)
            {
                // Cancellation is logged at debug level and rethrown, separate from the error
                // path.
                logger.Debug(ResourceTable.GetString(135756));
                throw;
            }
            catch (Exception ex)
            {
                logger.Error(ex, ResourceTable.GetString(135857));
                throw;
            }
            finally
            {
                // Runs on success and on failure, so the loading flag is cleared and the lock
                // released in both cases.
                isLoading = false;
                cacheLock.Release();
            }
        }

        // ============================================================
        // 個別読み込み
        // ============================================================
        private async Task LoadBrokersAsync(bool forceReload = false)
        {
            // Only null counts as not loaded; an empty list, including one left by a failed load,
            // is skipped unless forceReload is true.
            if (cache.BrokerColl != null && !forceReload)
            {
                logger.Trace(ResourceTable.GetString(135837));
                return;
            }

            try
            {
                logger.Debug(ResourceTable.GetString(135931));
                // The query text is two resource strings with the current session's company id
                // between them.
                long companyId = SessionProvider.Current.CompanyId;
                IEnumerable<Brokerage> brokers = await RepositoryServiceRouter.Instance.GetBrokerageAsync(
                    ResourceTable.GetString(135883) + companyId.ToString() + ResourceTable.GetString(135474));
                cache.BrokerColl = brokers.ToList();
                // A single-collection load also moves LastLoadTime forward.
                cache.LastLoadTime = DateTime.Now;
                logger.Debug(string.Format(ResourceTable.GetString(135441), cache.BrokerColl?.Count ?? 0));
            }
            catch (Exception ex)
            {
                logger.Error(ex, ResourceTable.GetString(135551));
                // An empty list is stored before rethrowing, so readers see a non-null collection
                // even after a failure.
                cache.BrokerColl = new List<Brokerage>();
                throw;
            }
        }

        /// <summary>
        /// Same pattern as LoadBrokersAsync, but the customer query takes no company id.
        /// </summary>
        private async Task LoadCustomerMastersAsync(bool forceReload = false)
        {
            if (cache.CustomerColl != null && !forceReload)
            {
                logger.Trace(ResourceTable.GetString(135505));
                return;
            }

            try
            {
                logger.Debug(ResourceTable.GetString(135606));
                IEnumerable<Customer_Master> customers = await RepositoryServiceRouter.Instance.GetCustomerMasterAsync(
                    ResourceTable.GetString(135565));
                cache.CustomerColl = customers.ToList();
                cache.LastLoadTime = DateTime.Now;
                logger.Debug(string.Format(ResourceTable.GetString(135663), cache.CustomerColl?.Count ?? 0));
            }
            catch (Exception ex)
            {
                logger.Error(ex, ResourceTable.GetString(135202));
                // With this empty list in place, later non-forced calls return at the early check
                // and do not retry.
                cache.CustomerColl = new List<Customer_Master>();
                throw;
            }
        }
    }
}
