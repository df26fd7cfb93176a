/*
 * Refreshes the in-memory inventory cache by running five independent queries at once and
 * publishing their results to the cache and to SessionProvider. The full reload checks cache
 * validity before and after taking the gate semaphore, so callers queued behind a running reload
 * reuse its result. Each query records its own failure instead of throwing, and the reload aborts
 * only when items, bundles and quicklinks have all failed. Two narrower loaders refresh just the
 * bundle or just the group list, without taking the gate.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using Business.Data;
using static Business.Data.Constants;
using Common.Utilities;
using NLog;
using InventoryPlus;

namespace InventoryPlus.Service
{
    public sealed partial class InventoryService : IInventoryService, IDisposable
    {
        /// <summary>
        /// Returns early while the cache is valid unless forced. Otherwise it reloads under the
        /// gate, rethrows cancellation and unexpected errors, and throws AggregateException when
        /// the three core queries all fail.
        /// </summary>
        private async Task ReloadDataInternalAsync(bool forceReload, CancellationToken cancellationToken)
        {
            // If cache is valid and not forcing reload, skip
            if (!forceReload && IsCacheValid)
            {
                // This fast path skips the semaphore entirely, so a valid cache costs no waiting.
                logger.Debug("Using cached data");
                return;
            }

            // Wait for lock with cancellation support
            await gate.WaitAsync(cancellationToken);

            // The try begins only after WaitAsync succeeded, so the finally releases a gate this
            // call actually holds; a wait canceled before acquisition never reaches Release.
            try
            {
                // Another caller may have refreshed the cache while we waited
                if (!forceReload && IsCacheValid)
                {
                    // Returning here still runs the finally block, which clears loading and
                    // releases the gate.
                    return;
                }

                loading = true;
                var sw = Stopwatch.StartNew();
                logger.Info("Starting multi-query data reload");

                // Create new CancellationTokenSource for this reload
                var cts = cancellation;
                // Canceling the previous source stops queries still reading its token. The
                // replacement is linked to the caller's token, so either the caller or a later
                // reload can cancel these queries.
                cts?.Cancel(); // Cancel any existing reload
                cancellation = CancellationTokenSource.CreateLinkedTokenSource(cancellationToken);

                // Determine sql query
                var membershipType = LicenseManager.GetMembershipType();
                // A null membership type compares as the enum's default value.
                var isMultiTenant = membershipType.GetValueOrDefault() == MembershipType.MultiTenant;
                // Multi-tenant installs get a tenant filter, e.g. MemTenant + " WHERE tenant_id =
                // @tenantId " + QueryEnd; all others run MemTenant unchanged.
                var sqlQuery = isMultiTenant ? String.Concat(BranchSqlHelper.Instance.MemTenant, " WHERE tenant_id = @tenantId ", CustomQuery.QueryEnd) : BranchSqlHelper.Instance.MemTenant;

                // Multiples catch for Items and other entities to capture the issue properly.
                List<Items> items = null;
                // Each list and its matching exception variable are captured by exactly one task
                // below, so no two tasks write the same local.
                List<Item_Bundle> itemBundle = null;
                List<sales_quicklink> salesQuicklink = null;
                List<Item_groups> groups = null;
                List<Unit_type> _unittype = null;

                // Because every lambda catches all exceptions, a canceled query also lands here as
                // a recorded exception instead of propagating as OperationCanceledException.
                Exception itemsException = null;
                Exception bundleException = null;
                Exception salesQuicklinkException = null;
                Exception groupsException = null;
                Exception unittypeException = null;

                // Execute all queries in parallel
                logger.Info("Executing queries in parallel");
                // The lambdas read the cancellation field, which at this point holds the linked
                // source created above.
                var itemsTask = Task.Run(async () =>
                {
                    try
                    {
                        items = await InventoryController.GetItemsAsync(sqlQuery, cancellation.Token);
                    }
                    catch (Exception ex)
                    {
                        logger.Error("itemsTask", ex); // Log immediately
                        itemsException = ex;
                    }
                });

                var bundleTask = Task.Run(async () =>
                {
                    try
                    {
                        itemBundle = await InventoryController.GetBundleAsync(cancellation.Token);
                    }
                    catch (Exception ex)
                    {
                        logger.Error("bundleTask", ex); // Log immediately
                        bundleException = ex;
                    }
                });

                var salesQuicklinkTask = Task.Run(async () =>
                {
                    try
                    {
                        salesQuicklink = await InventoryController.GetSalesQuicklinkAsync(cancellation.Token);
                    }
                    catch (Exception ex)
                    {
                        logger.Error("salesQuicklinkTask", ex); // Log immediately
                        salesQuicklinkException = ex;
                    }
                });

                var groupsTask = Task.Run(async () =>
                {
                    try
                    {
                        groups = await InventoryController.GetItemsGroupsAsync(cancellation.Token);
                    }
                    catch (Exception ex)
                    {
                        logger.Error("groupsTask", ex); // Log immediately
                        groupsException = ex;
                    }
                });

                var unittypeTask = Task.Run(async () =>
                {
                    try
                    {
                        _unittype = await InventoryController.GetUnit_typeAsync(cancellation.Token);
                    }
                    catch (Exception ex)
                    {
                        logger.Error("unittypeTask", ex); // Log immediately
                        unittypeException = ex;
                    }
                });

                // None of the five tasks can fault, since each catches its own errors, so this
                // await simply waits for all of them to finish.
                await Task.WhenAll(itemsTask, bundleTask, salesQuicklinkTask, groupsTask, unittypeTask);

                // Log exceptions after tasks complete if needed
                if (itemsException != null) logger.Error(itemsException, "Items query failed");
                if (bundleException != null) logger.Error(bundleException, "Item bundle query failed");
                if (salesQuicklinkException != null) logger.Error(salesQuicklinkException, "Sales quicklink query failed");
                if (groupsException != null) logger.Error(groupsException, "Item groups query failed");
                if (unittypeException != null) logger.Error(unittypeException, "Unit type query failed");

                // Fail only when items, bundles and quicklinks all failed
                // This ensures successful tasks' data are still retrieved even if others failed
                if (itemsException != null && bundleException != null && salesQuicklinkException != null)
                {
                    // Group or unit type failures never trigger this throw. For example, if items
                    // and bundles fail but quicklinks succeed, the reload continues: bundles
                    // become an empty list and the cached items stay as they were.
                    throw new AggregateException(
                    "One or more queries failed to complete",
                    new[] { itemsException, bundleException, salesQuicklinkException }
                    );
                }

                // Ensure collections are initialized even if some queries failed
                if (items == null)
                {
                    // Every list is non-null from here on; a failed items query keeps the previously
                    // cached items, while other failed queries replace their cached list with an empty one.
                    items = new List<Items>();
                    logger.Info("No items loaded, using an empty list");
                }
                if (itemBundle == null)
                {
                    itemBundle = new List<Item_Bundle>();
                    logger.Info("No item bundles loaded, using an empty list");
                }
                if (salesQuicklink == null)
                {
                    salesQuicklink = new List<sales_quicklink>();
                    logger.Info("No sales quicklinks loaded, using an empty list");
                }
                if (groups == null)
                {
                    groups = new List<Item_groups>();
                    logger.Info("No item groups loaded, using an empty list");
                }
                if (_unittype == null)
                {
                    _unittype = new List<Unit_type>();
                    logger.Info("No unit types loaded, using an empty list");
                }

                // Update items
                if (itemsException == null)
                {
                    // Items are saved only when their query succeeded, so the empty fallback list
                    // created above never overwrites stored items.
                    await SaveItemsAsync(items, cancellationToken);
                }

                // Update cache
                cache.ItemBundleCollection = itemBundle.ToList();
                cache.QuickLinks = salesQuicklink.ToList();
                cache.ItemsGroups = groups;
                // The session gets an ObservableCollection built from groups, but UnitType is
                // shared by reference with cache.UnitType.
                SessionProvider.Instance.ItemsGroups = Extensions.ToObservableCollection<Item_groups>(groups);
                cache.UnitType = _unittype;
                SessionProvider.Instance.UnitType = _unittype;

                logger.Info($"ItemBundle Refreshed = {cache.ItemBundleCollection.Count}.");
                logger.Info($"SalesQuicklinkCollection Refreshed = {cache.QuickLinks.Count}.");
                logger.Info($"ItemsGroups Refreshed = {cache.ItemsGroups.Count}.");
                logger.Info($"UnitType Refreshed = {cache.UnitType.Count}.");

                // Update cache timestamp
                cache.LastRefreshed = DateTime.Now;
                sw.Stop();

                // The null-coalescing operators report 0 for any collection that was never loaded,
                // such as Items before its first successful save.
                logger.Info($"Reloaded finished in {sw.ElapsedMilliseconds}ms (Items = {cache.Items?.Count ?? 0}, ItemBundle = {cache.ItemBundleCollection?.Count ?? 0}, SalesQuicklink = {cache.QuickLinks?.Count ?? 0}, ItemsGroups = {cache.ItemsGroups?.Count ?? 0}, UnitType = {cache.UnitType?.Count ?? 0})");
                sw = null;
            }
            catch (OperationCanceledException)
            {
                // Cancellation is rethrown unchanged; the finally still releases the gate.
                logger.Debug("Operation canceled");
                throw;
            }
            catch (Exception ex)
            {
                // Non-cancellation failures, including the AggregateException above, are logged
                // here and rethrown with their original stack.
                logger.Error(ex, "Data reload failed");
                throw;
            }
            finally
            {
                // Clearing loading before Release means the next holder of the gate never sees a
                // stale flag.
                loading = false;
                gate.Release();
            }
        }

        // Add method to load only related data when needed
        public async Task LoadItemBundleDataAsync(bool forceReload, CancellationToken cancellationToken)
        {
            // Skip if we already have the data unless forced to reload
            if (!forceReload && cache.ItemBundleCollection != null)
            {
                logger.Debug("Using cached item bundle data");
                return;
            }

            // This loader does not take the gate, so it can run alongside a full reload, and
            // whichever finishes last sets ItemBundleCollection.
            try
            {
                logger.Info("Loading item bundle data only");
                var companyId = SessionProvider.Instance.CompanyId;
                // With companyId 42, the query becomes "select * from itemmatrix WHERE company_id
                // = 42 ORDER BY item_name DESC".
                var sql = string.Concat("select * from itemmatrix WHERE company_id = ", companyId.ToString(), " ORDER BY item_name DESC");
                var itemBundle = await RepositoryServiceRouter.Instance.GetItem_BundleAsync(sql);
                cache.ItemBundleCollection = itemBundle.ToList();
                // LastRefreshed moves forward even though only the bundle list changed.
                cache.LastRefreshed = DateTime.Now;
                logger.Info($"Loaded {cache.ItemBundleCollection?.Count ?? 0} item bundle records");
            }
            catch (Exception ex)
            {
                logger.Error(ex, "Loading item bundle data failed");
                // Leaving an empty, non-null list means later non-forced calls take the early
                // return and skip reloading until forceReload is passed.
                cache.ItemBundleCollection = [];
                throw;
            }
        }

        // Add method to load only item groups data when needed
        public async Task LoadItemGroupsDataAsync(bool forceReload, CancellationToken cancellationToken)
        {
            // Skip if we already have the data unless forced to reload
            if (!forceReload && cache.ItemsGroups != null)
            {
                logger.Debug("Using cached item groups data");
                return;
            }

            try
            {
                logger.Info("Loading item groups data only");
                // Unlike the bundle query, this one has no company filter and loads every
                // item_groups row.
                var itemGroups = await RepositoryServiceRouter.Instance.GetItem_groupsAsync("select * from item_groups");
                // Only the cache is updated here; SessionProvider.ItemsGroups keeps whatever the
                // last full reload assigned.
                cache.ItemsGroups = itemGroups.ToList();
                cache.LastRefreshed = DateTime.Now;
                logger.Info($"Loaded {cache.ItemsGroups?.Count ?? 0} item group records");
            }
            catch (Exception ex)
            {
                logger.Error(ex, "Loading item groups data failed");
                // As with bundles, the empty list is non-null, so the next non-forced call returns
                // early instead of retrying.
                cache.ItemsGroups = new List<Item_groups>();
                throw;
            }
        }

    }
}
