using System;
using System.Threading;
using System.Threading.Tasks;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using InventoryPlus.Models;
using NLog;
using Dapper;
using Business.Data;

namespace InventoryPlus.Service
{
    /// <summary>
    /// Thread-safe singleton service for managing master data caching and operations
    /// </summary>
    public sealed partial class MasterDataService : IMasterDataService, IDisposable
    {
        private readonly Logger logger;
        private readonly object syncRoot = new object();
        private readonly CacheEntry cache;
        private readonly SemaphoreSlim loadLock;
        private volatile bool isLoading;
        private CancellationTokenSource cancellationSource;
        private bool disposed;

        /// <summary>
        /// Gets the singleton instance of MasterDataService
        /// </summary>
        public static MasterDataService Instance => instanceLazy.Value;

        /// <summary>
        /// Private constructor to enforce singleton pattern
        /// </summary>
        private MasterDataService()
        {
            logger = LogManager.GetCurrentClassLogger();
            cache = new CacheEntry();
            loadLock = new SemaphoreSlim(1, 1);
            logger.Debug("MasterDataService singleton instance created");
        }

        /// <summary>
        /// Gets whether the service is currently loading data
        /// </summary>
        public bool IsLoading => isLoading;

        /// <summary>
        /// Gets the last time the cache was loaded
        /// </summary>
        public DateTime? LastLoadTime => cache.CachedAt;

        /// <summary>
        /// Gets whether the cache is valid
        /// </summary>
        public bool IsCacheValid => cache.HasValidData;

        /// <summary>
        /// Clears the master data cache
        /// </summary>
        public void ClearCache()
        {
            // When no WPF application is running, as in tests or a console host, Current is null
            // and the cache is cleared on the calling thread.
            if (System.Windows.Application.Current != null && !System.Windows.Application.Current.Dispatcher.CheckAccess())
            {
                // BeginInvoke queues the clear on the UI thread and returns at once, so the cache
                // may still hold data briefly after this call returns. The re-entered call passes
                // CheckAccess and takes the lock below.
                System.Windows.Application.Current.Dispatcher.BeginInvoke(new Action(() => ClearCache()));
                return;
            }

            lock (syncRoot)
            {
                cache.Clear();
                if (Config.LogCacheOperations) logger.Debug("Master data cache cleared");
            }
        }

        /// <summary>
        /// Loads master data into cache
        /// </summary>
        /// <param name="forceReload">Force reload even if cache is valid</param>
        /// <param name="cancellationToken">Cancellation token</param>
        /// <returns>Task representing the async operation</returns>
        public async Task LoadMasterDataAsync(bool forceReload = false, CancellationToken cancellationToken = default(CancellationToken))
        {
            // Only one load runs at a time. A cancelled wait throws before the try block is
            // entered, so the finally never releases a semaphore that was not acquired.
            await loadLock.WaitAsync(cancellationToken);
            try
            {
                // The whole set is fetched before anything touches the cache, so a failed fetch
                // leaves the previous cache in place until the catch below clears it.
                var masterData = await LoadMasterDataSetAsync(cancellationToken);
                await ApplyMasterDataAsync(masterData, cancellationToken);
            }
            catch (OperationCanceledException)
            {
                // Cancellation is rethrown as is so that callers can tell it apart from a failed
                // load, which is logged, clears the cache and is wrapped below.
                throw;
            }
            catch (Exception ex)
            {
                logger.Error(ex, "Error loading master data");
                ClearCache();
                throw new InvalidOperationException("Failed to load master data", ex);
            }
            finally
            {
                loadLock.Release();
            }
        }

        /// <summary>
        /// Loads master data from database
        /// </summary>
        /// <param name="cancellationToken">Cancellation token</param>
        /// <returns>Master data set</returns>
        private async Task<MasterDataSet> LoadMasterDataSetAsync(CancellationToken cancellationToken)
        {
            try
            {
                var masterData = await RepositoryServiceRouter.Instance.GetMasterDataSetAsync(UserSession.Current.BranchId);
                masterData.banks = await MasterDataServiceExtension.GetBanksAsync();

                // Update cache statistics
                cache.CacheSize = masterData.banks.Count;

                return masterData;
            }
            catch (Exception ex)
            {
                logger.Error(ex, "Error loading master data from database");
                throw;
            }
        }

        /// <summary>
        /// Errors here are logged and the cache is cleared, but they are not rethrown, so the
        /// calling load still completes normally.
        /// </summary>
        private async Task ApplyMasterDataAsync(MasterDataSet masterData, CancellationToken cancellationToken)
        {
            try
            {
                // IsLoading is true only while the cache is being replaced under the lock, not
                // while the database is being read.
                isLoading = true;

                lock (syncRoot)
                {
                    // Readers that hold syncRoot see either the old set or the new one. The cached
                    // lookups in the getters read the cache without taking the lock.
                    cache.SetMasterData(masterData, cancellationToken);
                    if (Config.LogCacheOperations) logger.Debug("Master data loaded into cache successfully");
                }
            }
            catch (Exception ex)
            {
                logger.Error(ex, "Error loading master data");
                ClearCache();
            }
            finally
            {
                isLoading = false;
                Console.WriteLine("Loading Completed....");
            }
        }

        /// <summary>
        /// Gets the current master data set
        /// </summary>
        /// <param name="forceReload">Force reload from database</param>
        /// <returns>Master data set</returns>
        public async Task<MasterDataSet> GetMasterDataSetAsync(bool forceReload = false)
        {
            try
            {
                // Return from cache if valid
                if (!forceReload && cache.HasValidData)
                {
                    if (Config.LogCacheOperations) logger.Debug("Returning master data from cache");
                    return cache.MasterData;
                }

                // Load data from database
                var masterData = await LoadMasterDataSetAsync(CancellationToken.None);

                // Update cache if force reload
                if (forceReload)
                {
                    await ApplyMasterDataAsync(masterData, CancellationToken.None);
                }

                return masterData;
            }
            catch (Exception ex)
            {
                logger.Error(ex, "Error getting master data");
                throw;
            }
        }

        /// <summary>
        /// Synchronous wrapper for GetMasterDataSetAsync
        /// </summary>
        public MasterDataSet GetMasterDataSet(bool forceReload = false)
        {
            try
            {
                // Task.Run moves the async chain onto a pool thread before blocking on Result, so
                // its continuations never need the calling thread; a caller on the UI thread would
                // otherwise wait on work queued back to itself. Any failure surfaces as an
                // AggregateException wrapping the original one.
                return Task.Run(() => GetMasterDataSetAsync(forceReload)).Result;
            }
            catch (Exception ex)
            {
                logger.Error(ex, "Error getting master data set");
                throw;
            }
        }

        /// <summary>
        /// Gets the company settings record after verifying cache
        /// </summary>
        /// <param name="forceReload">Force reload from database</param>
        /// <returns>Company settings</returns>
        public async Task<company> GetCompanySettingsAsync(bool forceReload = false)
        {
            try
            {
                // A null Company is treated as a cache miss even when the cache is valid, so the
                // set is fetched again. An empty company table then yields null.
                if (!forceReload && cache.HasValidData && cache.Company != null)
                {
                    return cache.Company;
                }

                var masterData = await GetMasterDataSetAsync(forceReload);
                // The set holds the first company row, null when the table is empty.
                return masterData.company;
            }
            catch (Exception ex)
            {
                logger.Error(ex, "Error getting company settings");
                throw;
            }
        }

        /// <summary>
        /// Synchronous wrapper for GetCompanySettingsAsync
        /// </summary>
        public company GetCompanySettings(bool forceReload = false)
        {
            try
            {
                return Task.Run(() => GetCompanySettingsAsync(forceReload)).Result;
            }
            catch (Exception ex)
            {
                logger.Error(ex, "Error getting company settings");
                throw;
            }
        }

        /// <summary>
        /// Gets all system parameters after verifying cache
        /// </summary>
        /// <param name="forceReload">Force reload from database</param>
        /// <returns>System parameters list</returns>
        public async Task<List<SystemParameter>> GetSystemParametersAsync(bool forceReload = false)
        {
            try
            {
                if (!forceReload && cache.HasValidData && cache.DatabaseSettings != null)
                {
                    // This returns the cached list itself rather than a copy, unlike the fetched
                    // path, so changes made by the caller reach the cache.
                    return cache.DatabaseSettings.SystemParameters;
                }

                var masterData = await GetMasterDataSetAsync(forceReload);
                // ToList gives the caller its own list, so changing it never affects the fetched
                // set.
                return masterData.system_parameter.ToList();
            }
            catch (Exception ex)
            {
                logger.Error(ex, "Error getting system parameters");
                throw;
            }
        }

        /// <summary>
        /// Synchronous wrapper for GetSystemParametersAsync
        /// </summary>
        public List<SystemParameter> GetSystemParameters(bool forceReload = false)
        {
            try
            {
                return Task.Run(() => GetSystemParametersAsync(forceReload)).Result;
            }
            catch (Exception ex)
            {
                logger.Error(ex, "Error getting system parameters");
                throw;
            }
        }

        /// <summary>
        /// Gets the default settings record after verifying cache
        /// </summary>
        /// <param name="forceReload">Force reload from database</param>
        /// <returns>Default settings</returns>
        public async Task<Business.Data.defaults> GetDefaultSettingsAsync(bool forceReload = false)
        {
            try
            {
                if (!forceReload && cache.HasValidData && cache.DatabaseSettings != null)
                {
                    // If Config is not a defaults instance, the as cast yields null and that null
                    // is returned without falling back to the database.
                    return cache.DatabaseSettings.Config as Business.Data.defaults;
                }

                var masterData = await GetMasterDataSetAsync(forceReload);
                return masterData.defaults;
            }
            catch (Exception ex)
            {
                logger.Error(ex, "Error getting default settings");
                throw;
            }
        }

        /// <summary>
        /// Synchronous wrapper for GetDefaultSettingsAsync
        /// </summary>
        public Business.Data.defaults GetDefaultSettings(bool forceReload = false)
        {
            try
            {
                return Task.Run(() => GetDefaultSettingsAsync(forceReload)).Result;
            }
            catch (Exception ex)
            {
                logger.Error(ex, "Error getting default settings");
                throw;
            }
        }

        /// <summary>
        /// Gets all payment modes after verifying cache
        /// </summary>
        /// <param name="forceReload">Force reload from database</param>
        /// <returns>Payment modes list</returns>
        public async Task<List<Payment_mode>> GetPaymentModesAsync(bool forceReload = false)
        {
            try
            {
                // An empty cached list counts as a miss, so when the table really has no rows
                // every call goes to the database.
                if (!forceReload && cache.HasValidData && cache.Payment_Modes.Any())
                {
                    return cache.Payment_Modes;
                }

                var masterData = await GetMasterDataSetAsync(forceReload);
                return masterData.payment_mode.ToList();
            }
            catch (Exception ex)
            {
                logger.Error(ex, "Error getting payment modes");
                throw;
            }
        }

        /// <summary>
        /// Synchronous wrapper for GetPaymentModesAsync
        /// </summary>
        public List<Payment_mode> GetPaymentModes(bool forceReload = false)
        {
            try
            {
                return Task.Run(() => GetPaymentModesAsync(forceReload)).Result;
            }
            catch (Exception ex)
            {
                logger.Error(ex, "Error getting payment modes");
                throw;
            }
        }

        /// <summary>
        /// Gets all branch info records after verifying cache
        /// </summary>
        /// <param name="forceReload">Force reload from database</param>
        /// <returns>Branch info list</returns>
        public async Task<List<Branch_Info>> GetBranchInfoAsync(bool forceReload = false)
        {
            try
            {
                // The branch list is checked the same way as payment modes. An empty cached list
                // causes a fetch, and a non-empty one is returned without copying.
                if (!forceReload && cache.HasValidData && cache.Branch_Info.Any())
                {
                    return cache.Branch_Info;
                }

                var masterData = await GetMasterDataSetAsync(forceReload);
                return masterData.branch_info.ToList();
            }
            catch (Exception ex)
            {
                logger.Error(ex, "Error getting branch info");
                throw;
            }
        }

        /// <summary>
        /// Synchronous wrapper for GetBranchInfoAsync
        /// </summary>
        public List<Branch_Info> GetBranchInfo(bool forceReload = false)
        {
            try
            {
                return Task.Run(() => GetBranchInfoAsync(forceReload)).Result;
            }
            catch (Exception ex)
            {
                logger.Error(ex, "Error getting branch info");
                throw;
            }
        }

        /// <summary>
        /// Gets all locations after verifying cache
        /// </summary>
        /// <param name="forceReload">Force reload from database</param>
        /// <returns>Locations list</returns>
        public async Task<List<Locations>> GetLocationsAsync(bool forceReload = false)
        {
            try
            {
                // The location list is checked the same way: it is fetched again while empty and
                // returned without copying once it has rows.
                if (!forceReload && cache.HasValidData && cache.Locations.Any())
                {
                    return cache.Locations;
                }

                var masterData = await GetMasterDataSetAsync(forceReload);
                return masterData.locations.ToList();
            }
            catch (Exception ex)
            {
                logger.Error(ex, "Error getting locations");
                throw;
            }
        }

        /// <summary>
        /// Synchronous wrapper for GetLocationsAsync
        /// </summary>
        public List<Locations> GetLocations(bool forceReload = false)
        {
            try
            {
                return Task.Run(() => GetLocationsAsync(forceReload)).Result;
            }
            catch (Exception ex)
            {
                logger.Error(ex, "Error getting locations");
                throw;
            }
        }
    }
}
