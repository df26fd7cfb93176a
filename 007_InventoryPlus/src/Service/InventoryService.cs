/*
 * Keeps one shared in-memory copy of inventory data (items, bundles, sales quick links, item
 * groups and unit types) in a CacheStore and hands it to callers. Each Load method takes a
 * single-slot semaphore, so only one load runs at a time. Loads then either call a Get method,
 * which returns what is cached and queries InvService only when nothing is, or query InvService
 * directly. The Get methods take no lock, so a load can call them while holding the semaphore
 * without waiting on itself. The count properties report zero for anything not yet loaded.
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
    /// Simple service to manage and cache inventory data.
    /// Provides Observable Collections for efficient real-time search functionality.
    /// </summary>
    public sealed partial class InventoryService : IInventoryService, IDisposable
    {
        #region Singleton

        public static InventoryService Instance => LazyInstance.Value;

        #endregion

        private readonly Logger logger;

        // Single data object instead of multiple dictionaries
        private readonly CacheStore cache;

        /// <summary>
        /// Created with an initial and maximum count of one, so it works as a non-reentrant lock:
        /// code holding it must not call another Load method, or it waits on itself forever.
        /// </summary>
        private readonly SemaphoreSlim gate;
        private volatile bool loading = false;
        private CancellationTokenSource cancellation;
        private bool disposed = false;

        private Dictionary<long, Items> itemsById;

        private EventHandler<InventoryItemEventArgs> ItemChanged;

        // Private constructor for singleton
        private InventoryService()
        {
            logger = LogManager.GetCurrentClassLogger();

            gate = new SemaphoreSlim(1, 1);

            // Create data object instead of individual dictionaries
            cache = new CacheStore();
        }

        #region Public Properties

        public bool IsLoading
        {
            // Reads the volatile field, so any thread sees the latest value without taking the
            // gate.
            get => loading;
        }

        public DateTime? LastLoadTime
        {
            get => cache.LastRefreshed;
        }

        /// <summary>
        /// Null-coalesced, so each count reads 0 until the matching collection has been loaded.
        /// </summary>
        public int TotalItemsCount => cache.Items?.Count ?? 0;
        public int TotalItemBundlesCount => cache.ItemBundleCollection?.Count ?? 0;
        public int TotalSalesQuicklinksCount => cache.QuickLinks?.Count ?? 0;
        /// <summary>
        /// The cache is valid while the store has not expired.
        /// </summary>
        public bool IsCacheValid => !cache.IsExpired;

        #endregion

        #region Public Methods

        /// <summary>
        /// Clears all cached data.
        /// </summary>
        public void ClearCache()
        {
            InvalidateItemsByIdCache();
            cache.ReleaseCollections();
            // The lists cached by name go too, so the next read is of the company then open.
            _dbCache.Clear();

            logger.Debug("InventoryService cache cleared");
        }

        public int TotalItemsGroupsCount => cache.ItemsGroups?.Count ?? 0;
        public int TotalUnitTypeCount => cache.UnitType?.Count ?? 0;

        /// <summary>
        /// Loads all inventory data from database in background operations.
        /// </summary>
        public async Task LoadAllItemsAsync(bool forceReload = false, CancellationToken cancellationToken = default)
        {
            // Only this load passes the token to the wait; a cancelled token ends the wait with
            // OperationCanceledException before the progress bar appears.
            await gate.WaitAsync(cancellationToken);
            try
            {
                using (var progress = ApplicationHelper.GetProgressBar())
                {
                    progress.Show("Work in progress...", "");
                    // GetAllItemsAsync returns the existing collection whenever one is cached, so
                    // this reruns UpdateItemsUomAsync on the same items rather than querying
                    // InvService again. Only a null cache triggers a full fetch.
                    await SaveItemsAsync(cache.Items, cancellationToken);
                    cache.Items = await GetAllItemsAsync();
                    await SaveItemsAsync(cache.Items, cancellationToken);
                }
            }
            finally
            {
                // Released in finally, so a fetch that throws or a save that is cancelled does not
                // leave every later load blocked.
                gate.Release();
            }
        }

        /// <summary>
        /// Loads Item Bundles.
        /// </summary>
        public async Task LoadItemBundlesAsync(bool forceReload = false, CancellationToken cancellationToken = default)
        {
            await gate.WaitAsync();
            try
            {
                // GetItemBundlesAsync returns any cached list, so this queries InvService only
                // when nothing is cached. The forceReload argument is not passed on.
                cache.ItemBundleCollection = await GetItemBundlesAsync();
            }
            finally
            {
                gate.Release();
            }
        }

        /// <summary>
        /// Loads Sales Quick Links.
        /// </summary>
        public async Task LoadSalesQuicklinksAsync(bool forceReload = false, CancellationToken cancellationToken = default)
        {
            await gate.WaitAsync();
            try
            {
                // Called with forceReload left false, so a cached list is kept as it is.
                cache.QuickLinks = await GetSalesQuicklinksAsync();
            }
            finally
            {
                gate.Release();
            }
        }

        public async Task LoadItemsGroupsAsync(bool forceReload = false, CancellationToken cancellationToken = default)
        {
            await gate.WaitAsync();
            try
            {
                // Unlike the bundle and quick-link loads, this always queries InvService and
                // replaces the cached groups.
                cache.ItemsGroups = await InvService.GetAllItemGroupsAsync();
            }
            finally
            {
                gate.Release();
            }
        }

        public async Task LoadUnitTypeAsync(bool forceReload = false, CancellationToken cancellationToken = default)
        {
            await gate.WaitAsync();
            try
            {
                // This always fetches and replaces the cached unit types.
                cache.UnitType = await InvService.GetUnitTypesAsync();
            }
            finally
            {
                gate.Release();
            }
        }

        #endregion

        #region Private Loading Methods

        /// <summary>
        /// Gets all items asynchronously.
        /// </summary>
        public async Task<ObservableCollection<Items>> GetAllItemsAsync(bool forceReload = false)
        {
            // A non-null cache counts as loaded even when it is empty: its units are updated again
            // and it is returned without a new query.
            if (cache.Items != null)
            {
                await UpdateItemsUomAsync(cache.Items);
                return cache.Items;
            }
            else
            {
                // The fetched items are stored before the update, so the cache keeps them even if
                // UpdateItemsUomAsync then throws.
                cache.Items = new ObservableCollection<Items>(await InvService.GetItems());
                await UpdateItemsUomAsync(cache.Items);
                return cache.Items;
            }
        }

        /// <summary>
        /// Gets items collection for search functionality.
        /// </summary>
        public async Task<ObservableCollection<Items>> GetItemSearchCollectionAsync(bool forceReload = false)
        {
            // This method never queries and never fills the cache. When nothing is loaded, the new
            // empty collection it returns is not stored, so a caller holding it will not see items
            // loaded later.
            if (cache.Items != null)
            {
                return cache.Items;
            }
            else
            {
                // Use empty collection as fallback
                return new ObservableCollection<Items>();
            }
        }

        /// <summary>
        /// Gets item bundles asynchronously.
        /// </summary>
        public async Task<List<Item_Bundle>> GetItemBundlesAsync(bool forceReload = false)
        {
            if (cache.ItemBundleCollection != null)
            {
                return cache.ItemBundleCollection;
            }
            else
            {
                cache.ItemBundleCollection = await InvService.GetItemBundlesAsync();
                return cache.ItemBundleCollection;
            }
        }

        /// <summary>
        /// Gets item bundles as collection for search functionality.
        /// </summary>
        public async Task<ObservableCollection<Item_Bundle>> GetItemBundleCollectionAsync(bool forceReload = false)
        {
            if (cache.ItemBundleCollection != null)
            {
                // Each call copies the cached list into a new collection, so adding or removing
                // items in the result leaves the cache unchanged.
                return new ObservableCollection<Item_Bundle>(cache.ItemBundleCollection);
            }

            // This fetched list is not stored in the cache. Calls keep querying InvService until
            // GetItemBundlesAsync or LoadItemBundlesAsync fills the cache.
            var bundles = await InvService.GetItemBundlesAsync();
            return new ObservableCollection<Item_Bundle>(bundles);
        }

        /// <summary>
        /// Gets sales quicklinks as collection for search functionality.
        /// </summary>
        public async Task<List<sales_quicklink>> GetSalesQuicklinksAsync(bool forceReload = false)
        {
            // This is the only getter here that honours forceReload: passing true skips the cached
            // list and replaces it with a fresh fetch.
            if (cache.QuickLinks != null && !forceReload)
            {
                return cache.QuickLinks;
            }

            cache.QuickLinks = await InvService.GetSalesQuickLinksAsync();
            return cache.QuickLinks;
        }

        #endregion
    }
}
