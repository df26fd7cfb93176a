/*
 * Serves item, bundle and unit-of-measure lists from a shared cache, loading them on first use or
 * when forceReload is set. Item lists come from LoadAllItemsAsync, which fills cache.Items and
 * cache.FilteredItems. Units of measure are fetched from the repository router into
 * cache.UomItems. Null cache entries are returned as empty collections.
 */
using Business.Data;
using DevExpress.Mvvm.Native;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Threading.Tasks;
namespace InventoryPlus.Service 
{
    public sealed partial class InventoryService : IInventoryService, IDisposable
    {
        #region Item Bundle (aka Combo)

        /// <summary>
        /// Returns the full item list once the load step has run.
        /// </summary>
        private async Task<ObservableCollection<Items>> GetItemsAsync(bool forceReload = false)
        {
            await LoadAllItemsAsync(forceReload);

            return cache.Items ?? new ObservableCollection<Items>();
        }

        public async Task<ObservableCollection<Item_Bundle>> Get_All_Item_Bundles(bool forceReload = false)
        {
            // Passes the reload flag through to GetItemBundlesAsync and returns its result as an
            // ObservableCollection.
            return (await GetItemBundlesAsync(forceReload)).ToObservableCollection();
        }

        #endregion

        #region Items

        /// <summary>
        /// Uses the same load step as GetItemsAsync but reads the filtered list.
        /// </summary>
        private async Task<ObservableCollection<Items>> GetFilteredItemsAsync(bool forceReload = false)
        {
            await LoadAllItemsAsync(forceReload);

            return cache.FilteredItems ?? new ObservableCollection<Items>();
        }

        public async Task<IEnumerable<Item_uom>> GetItemUomAsync(bool forceReload = false)
        {
            // Skips the repository call while a list is cached, unless a reload is requested.
            if (cache.UomItems == null || forceReload)
            {
                try
                {
                    logger.Debug(ResourceTable.GetString(149354));
                    cache.UomItems = RepositoryServiceRouter.Instance.GetItemUom(ResourceTable.GetString(149372));
                    // Logs 0 as the count when the repository returned null.
                    logger.Debug(string.Format(ResourceTable.GetString(149475), cache.UomItems?.Count() ?? 0));
                }
                catch (Exception ex)
                {
                    logger.Error(ex, ResourceTable.GetString(149452));
                    // Clearing the cache before rethrowing means the next call retries the load,
                    // with or without forceReload.
                    cache.UomItems = null;
                    throw;
                }
            }

            return cache.UomItems ?? Enumerable.Empty<Item_uom>();
        }

        #endregion
    }
}
