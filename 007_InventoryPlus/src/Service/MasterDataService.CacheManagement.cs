/*
 * Keeps one master data set in memory with the time it was cached, and lets callers replace it,
 * clear it, or add and remove single tax and report entries. Each public cache method first moves
 * itself onto the WPF dispatcher thread when called from elsewhere, then changes the cache while
 * holding syncRoot. Each change refreshes the timestamp that the validity check compares against
 * the configured expiry. Exceptions are logged and never passed to the caller. Dispose cancels
 * pending work, releases the load lock and clears the cache on its first call only.
 */
using System;
using System.Collections.Generic;
using System.Threading;
using System.Windows;
using Business.Data;
using NLog;
using LocalResources;

namespace InventoryPlus.Service
{
    using Resources = InventoryPlus.Resources.Resources;
    /// <summary>
    /// Master data service that keeps master data in an in-memory cache.
    /// </summary>
    public sealed partial class MasterDataService : IMasterDataService, IDisposable
    {
        #region Singleton Implementation

        /// <summary>
        /// With PublicationOnly, several threads racing on first access may each run the
        /// constructor, but only one instance is stored and returned to all of them.
        /// </summary>
        private static readonly Lazy<MasterDataService> instanceLazy = 
            new Lazy<MasterDataService>(() => new MasterDataService(), LazyThreadSafetyMode.PublicationOnly);

        /// <summary>
        /// Parameterless wrapper, so the clear operation can be passed where a no-argument callback
        /// is expected.
        /// </summary>
        private void ClearCacheHandler()
        {
            ClearCache();
        }

        private void RemoveMasterDataHandler()
        {
            RemoveMasterDataFromCache();
        }

        #endregion

        #region Constants

        public static partial class Config
        {
            /// <summary>
            /// Settable at runtime, and HasValidData reads it on every check, so a change applies
            /// at once to data already cached. With a 2-hour expiry, data cached 90 minutes ago is
            /// valid and data cached exactly 2 hours ago is not, because the comparison is strict.
            /// </summary>
            public static TimeSpan CacheExpiry { get; set; } = TimeSpan.FromHours(CacheExpiryHours);
            /// <summary>
            /// Turns only the Debug logs of the cache methods on or off; the error logs in their
            /// catch blocks are written either way.
            /// </summary>
            public static bool LogCacheOperations { get; set; } = true;
        }

        #endregion

        #region Private Classes

        /// <summary>
        /// Holds the cached master data and its timestamp.
        /// </summary>
        private partial class CacheEntry
        {
            private MasterDataSet masterData;
            private DateTime? cachedAt;

            public MasterDataSet MasterData
            {
                get => masterData;
                set => masterData = value;
            }

            public DateTime? CachedAt
            {
                get => cachedAt;
                set => cachedAt = value;
            }

            /// <summary>
            /// All three conditions must hold. Because CachedAt is refreshed on every add or
            /// remove, any edit restarts the expiry period.
            /// </summary>
            public bool HasValidData => 
                cachedAt.HasValue && DateTime.Now - cachedAt < Config.CacheExpiry && masterData != null;

            /// <summary>
            /// Clears all cached data and resets timestamps.
            /// </summary>
            public void Clear()
            {
                // Resetting both fields makes HasValidData false until new data is stored.
                masterData = null;
                cachedAt = null;
            }
        }

        #endregion

        #region Public Methods
        #region Cache Management Methods

        /// <summary>
        /// Removes a tax information entry from the in-memory master data cache.
        /// Other tables remain in cache unchanged.
        /// </summary>
        public void RemoveTaxInformationFromCache(long taxInfoId)
        {
            try
            {
                // From a background thread the method calls itself again through Invoke, which
                // blocks until the dispatcher has run it. The lock body therefore runs only on the
                // UI thread. If Application.Current is null, the resulting exception is caught and
                // logged below.
                if (!Application.Current.Dispatcher.CheckAccess())
                {
                    Application.Current.Dispatcher.Invoke(new Action(() => RemoveTaxInformationFromCache(taxInfoId)));
                    return;
                }

                lock (syncRoot)
                {
                    // With no master data cached, the removal does nothing and the timestamp is
                    // left unchanged.
                    if (cache.MasterData != null)
                    {
                        if (cache.MasterData.Tax_Informations != null)
                        {
                            // RemoveAll deletes every entry with this id, or none. The timestamp
                            // is refreshed even when nothing matched.
                            cache.MasterData.Tax_Informations.RemoveAll(ti => ti.TaxInfoId == taxInfoId);
                            cache.CachedAt = DateTime.Now;
                            if (MasterDataService.Config.LogCacheOperations)
                            {
                                logger.Debug(Resources.Info_TaxInformationFromCache, taxInfoId);
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                logger.Error(ex, Resources.Err_Error);
            }
        }

        /// <summary>
        /// Adds a Reports_Info entry to the in-memory master data cache when it is not present yet.
        /// Other tables remain in cache unchanged.
        /// </summary>
        public void AddReportsInfoToCache(Reports_Info reportsInfo)
        {
            try
            {
                if (!Application.Current.Dispatcher.CheckAccess())
                {
                    Application.Current.Dispatcher.Invoke(new Action(() => AddReportsInfoToCache(reportsInfo)));
                    return;
                }

                lock (syncRoot)
                {
                    // With no master data cached, the entry is dropped without a log; it is not
                    // kept for a later load.
                    if (cache.MasterData != null)
                    {
                        // Creates the table on first use, so adding to a set loaded without report
                        // entries still works.
                        if (cache.MasterData.Reports_Info == null)
                        {
                            cache.MasterData.Reports_Info = new List<Reports_Info>();
                        }
                        // Ids act as a uniqueness key. Adding an id that is already present
                        // changes nothing, not even the timestamp.
                        if (!cache.MasterData.Reports_Info.Exists(ri => ri.ReportsInfoId == reportsInfo.ReportsInfoId))
                        {
                            cache.MasterData.Reports_Info.Add(reportsInfo);
                            cache.CachedAt = DateTime.Now;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                logger.Error(ex, Resources.Err_Error_4);
            }
        }

        /// <summary>
        /// Removes a Reports_Info entry from the in-memory master data cache.
        /// Other tables remain in cache unchanged.
        /// </summary>
        public void RemoveReportsInfoFromCache(long reportsInfoId)
        {
            try
            {
                if (!Application.Current.Dispatcher.CheckAccess())
                {
                    Application.Current.Dispatcher.Invoke(new Action(() => RemoveReportsInfoFromCache(reportsInfoId)));
                    return;
                }

                lock (syncRoot)
                {
                    if (cache.MasterData != null)
                    {
                        if (cache.MasterData.Reports_Info != null)
                        {
                            // Removes every report entry with this id; as with tax entries, the
                            // timestamp is refreshed even when no entry matched.
                            cache.MasterData.Reports_Info.RemoveAll(ri => ri.ReportsInfoId == reportsInfoId);
                            cache.CachedAt = DateTime.Now;
                            if (MasterDataService.Config.LogCacheOperations)
                            {
                                logger.Debug(Resources.Info_ReportsInformationFromCacheDeleted, reportsInfoId);
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                logger.Error(ex, Resources.Err_Error_5);
            }
        }

        /// <summary>
        /// Directly adds master data to cache.
        /// </summary>
        public void AddMasterDataToCache(MasterDataSet masterData)
        {
            try
            {
                if (!Application.Current.Dispatcher.CheckAccess())
                {
                    Application.Current.Dispatcher.Invoke(new Action(() => AddMasterDataToCache(masterData)));
                    return;
                }

                lock (syncRoot)
                {
                    // A null argument is ignored rather than clearing the cache;
                    // RemoveMasterDataFromCache is the way to empty it.
                    if (masterData != null)
                    {
                        // Stores the caller's object by reference, so later per-entry adds and
                        // removes change that same object.
                        cache.MasterData = masterData;
                        cache.CachedAt = DateTime.Now;
                        if (MasterDataService.Config.LogCacheOperations)
                        {
                            logger.Debug(Resources.Info_MasterDataAddedToCache);
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                logger.Error(ex, Resources.Err_Error_6);
            }
        }

        /// <summary>
        /// Directly updates master data in cache.
        /// </summary>
        public void UpdateMasterDataInCache(MasterDataSet masterData)
        {
            try
            {
                if (!Application.Current.Dispatcher.CheckAccess())
                {
                    Application.Current.Dispatcher.Invoke(new Action(() => UpdateMasterDataInCache(masterData)));
                    return;
                }

                lock (syncRoot)
                {
                    if (masterData != null)
                    {
                        // Works the same as AddMasterDataToCache. Both assignments happen inside
                        // the lock, so their order is not visible to other code that takes
                        // syncRoot.
                        cache.CachedAt = DateTime.Now;
                        cache.MasterData = masterData;
                        if (MasterDataService.Config.LogCacheOperations)
                        {
                            logger.Debug(Resources.Info_MasterDataUpdateInCache);
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                logger.Error(ex, Resources.Err_Error_7);
            }
        }

        /// <summary>
        /// Removes master data from cache.
        /// </summary>
        public void RemoveMasterDataFromCache()
        {
            try
            {
                if (!Application.Current.Dispatcher.CheckAccess())
                {
                    Application.Current.Dispatcher.Invoke(new Action(() => RemoveMasterDataFromCache()));
                    return;
                }

                lock (syncRoot)
                {
                    // Logs before clearing, so the message is written even if Clear throws.
                    if (MasterDataService.Config.LogCacheOperations)
                    {
                        logger.Debug(Resources.Info_MasterDataCacheRemoved);
                    }
                    // After this, HasValidData is false and the per-entry methods do nothing until
                    // master data is added again.
                    cache.Clear();
                }
            }
            catch (Exception ex)
            {
                logger.Error(ex, Resources.Err_Error_8);
            }
        }

        #endregion

        /// <summary>
        /// Disposes resources and clears caches.
        /// </summary>
        public void Dispose()
        {
            // Suppressing finalization follows the standard dispose pattern, since all cleanup has
            // already run here.
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        #endregion

        #region Private Methods


        private void Dispose(bool disposing)
        {
            // Makes a second Dispose a no-op. With disposing false, managed objects are left
            // untouched.
            if (disposed || !disposing) return;

            try
            {
                // Cancel must come before Dispose; calling Cancel on a disposed source throws
                // ObjectDisposedException.
                cancellationSource?.Cancel();
                cancellationSource?.Dispose();
                loadLock?.Dispose();
                cache?.Clear();

                logger.Debug("MasterDataService disposed");
            }
            catch (Exception ex)
            {
                logger.Error(ex, "Error disposing MasterDataService");
            }
            finally
            {
                // Set in finally, so a failure partway through still marks the service disposed;
                // steps after the failing one are skipped and never retried.
                disposed = true;
            }
        }

        #endregion
    }
}
