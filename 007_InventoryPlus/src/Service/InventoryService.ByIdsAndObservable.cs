/*
 * Filters the full item list by category ids or group ids, and wraps three lookup lists in
 * ObservableCollection instances. Both filters fetch every item through GetAllItemsAsync(false)
 * and keep those whose key is in a HashSet built from the requested ids, so each membership check
 * is constant-time and duplicate ids count once. Failures are logged with the requested ids and
 * rethrown. The observable wrappers pass forceReload straight to their loaders.
 */
using Business.Data;
using Dapper;
using DevExpress.Mvvm;
using DevExpress.Xpo;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Threading.Tasks;


namespace InventoryPlus.Service
{
    public sealed partial class InventoryService : IInventoryService, IDisposable
    {

        public async Task<List<Items>> GetItemsByCategoryIdsAsync(long[] categoryIds)
        {
            try
            {
                logger.Debug("Entering GetItemsByCategoryIdsAsync: " + string.Join(",", categoryIds));
                var allItems = await GetAllItemsAsync(false);
                // An empty id array gives an empty result; ids {3, 3, 5} become the set {3, 5}.
                var categorySet = new HashSet<long>(categoryIds);
                // AsParallel followed by ToList does not keep source order, so matches may come
                // back in a different order than GetAllItemsAsync returned them.
                var items = allItems.AsParallel()
                    .Where(x => categorySet.Contains(x.Categories)).ToList();
                logger.Debug(string.Format("Category Ids GetItemsByCategoryIdsAsync: {0}", items.Count));

                return items ?? new List<Items>();
            }
            catch (Exception ex)
            {
                logger.Error(ex, "Category Ids GetItemsByCategoryIdsAsync: " + string.Join(",", categoryIds));
                // A bare throw keeps the original stack trace for the caller.
                throw;
            }
        }

        public async Task<List<Items>> GetItemsByGroupIdsAsync(long[] groupIds)
        {
            try
            {
                logger.Debug("Entering GetItemsByGroupIdsAsync: " + string.Join(",", groupIds));
                var allItems = await GetAllItemsAsync(false);
                var groupSet = new HashSet<long>(groupIds);
                var items = allItems.AsParallel()
                    .Where(x => groupSet.Contains(x.ItemGroup.Id)).ToList();

                logger.Debug(string.Format("Group Ids GetItemsByGroupIdsAsync: {0}", items.Count));

                return items ?? new List<Items>();
            }
            catch (Exception ex)
            {

                logger.Error(ex, "Group Ids GetItemsByGroupIdsAsync: " + string.Join(",", groupIds));
                throw;
            }
        }

        /// <summary>
        /// Each wrapper awaits its loader and then places the returned items in a new collection.
        /// </summary>
        public async Task<ObservableCollection<Item_groups>> OItemsGroupsAsync(bool forceReload)
        =>
             (await GetItemsGroupsAsync(forceReload)).ToObservableCollection();



        public async Task<ObservableCollection<sales_quicklink>> OSalesQuicklinksAsync(bool forceReload)
         =>
            new ObservableCollection<sales_quicklink>(await this.GetSalesQuicklinksAsync(forceReload));




        public async Task<ObservableCollection<Unit_type>> OUnitTypeAsync(bool forceReload) => (await this.GetUnitTypeAsync(forceReload)).ToObservableCollection();

    }
}
