/*
 * Serves cached inventory lookups and in-memory searches. Each public async method runs its body
 * through Utilities.ExecuteLockedOperationAsync on the shared _lockObject. Inside, it reads from
 * _dbCache with GetOrCreate, building the value from itemService or from another cache entry on a
 * miss. Collection variants wrap the list entry in an ObservableCollection stored under a separate
 * key, and the search methods filter the full cached lists. A block of synchronous wrappers runs
 * the async methods on the thread pool and blocks until their results arrive.
 */
using Business.Data;
using InventoryPlus;
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using static Business.Data.Constants;

namespace InventoryPlus.Service
{
    // Service cho quản lý inventory với caching và concurrency tối ưu
    public sealed partial class InventoryService : IInventoryService, IDisposable
    {
        public async Task<ObservableCollection<sales_quicklink>> GetSalesQuicklinkCollectionAsync(bool forceReload = false)
        {
            return await Utilities.ExecuteLockedOperationAsync(_lockObject, async () =>
            {
                var cache = _dbCache;
                // The factory fills the collection from the entry cached under the
                // GetSalesQuicklinksAsync key using a plain Get, not GetOrCreate. So that list
                // must already have been loaded before this key is first created.
                return cache.GetOrCreate(nameof(GetSalesQuicklinkCollectionAsync),
                    () => new ObservableCollection<sales_quicklink>(cache.Get<List<sales_quicklink>>(nameof(GetSalesQuicklinksAsync))),
                    GetCacheTimeStamp());
            }, nameof(GetSalesQuicklinkCollectionAsync));
        }

        // Triển khai interface với async operations
        public async Task<List<Item_groups>> GetItemsGroupsAsync(bool forceReload = false)
        {
            return await Utilities.ExecuteLockedOperationAsync(_lockObject, async () =>
            {
                var cache = _dbCache;
                // On a cache miss the groups come from itemService.GetItemGroups(), and the entry
                // is stamped with GetCacheTimeStamp().
                return cache.GetOrCreate(nameof(GetItemsGroupsAsync), () =>
                    itemService.GetItemGroups(), GetCacheTimeStamp());
            }, nameof(GetItemsGroupsAsync));
        }

        // Triển khai interface với async operations
        public async Task<ObservableCollection<Item_groups>> GetItemsGroupsCollectionAsync(bool forceReload = false)
        {
            return await Utilities.ExecuteLockedOperationAsync(_lockObject, async () =>
            {
                var cache = _dbCache;
                // The "Collections" suffix keeps this entry apart from the list entry. The inner
                // GetOrCreate uses the same key and factory as GetItemsGroupsAsync, so both share
                // one cached list, and a miss here fills that list too. The ObservableCollection
                // constructor copies the list's items, so adding to or removing from the
                // collection leaves the cached list unchanged.
                return cache.GetOrCreate(nameof(GetItemsGroupsCollectionAsync) + "Collections",
                    () => new ObservableCollection<Item_groups>(cache.GetOrCreate(nameof(GetItemsGroupsAsync), () =>
                        itemService.GetItemGroups(), GetCacheTimeStamp()))
                    , GetCacheTimeStamp());
            }, nameof(GetItemsGroupsCollectionAsync));
        }

        // Triển khai interface với async operations
        public async Task<List<Unit_type>> GetUnitTypeAsync(bool forceReload = false)
        {
            return await Utilities.ExecuteLockedOperationAsync(_lockObject, async () =>
            {
                var cache = _dbCache;
                // a forced reload (the units window's OnLoadUnitType after each save) reads the units anew
                return cache.GetOrCreate(nameof(GetUnitTypeAsync), () =>
                    itemService.GetUnitType(), forceReload ? DateTime.Now : GetCacheTimeStamp());
            }, nameof(GetUnitTypeAsync));
        }

        // Triển khai interface với async operations
        public async Task<ObservableCollection<Unit_type>> GetUnitTypeCollectionAsync(bool forceReload = false)
        {
            return await Utilities.ExecuteLockedOperationAsync(_lockObject, async () =>
            {
                var cache = _dbCache;
                // Same pattern as the groups collection: the inner lookup shares the
                // GetUnitTypeAsync list entry, and the wrapped collection is cached under its own
                // suffixed key.
                return cache.GetOrCreate(nameof(GetUnitTypeCollectionAsync) + "Collections",
                    () => new ObservableCollection<Unit_type>(cache.GetOrCreate(nameof(GetUnitTypeAsync), () =>
                        itemService.GetUnitType(), GetCacheTimeStamp())), GetCacheTimeStamp());
            }, nameof(GetUnitTypeCollectionAsync));
        }

        #region Task<T> -> T Legacy

        /// <summary>
        /// Task.Run moves the async call onto a thread-pool thread, so its continuations do not
        /// need the caller's context, which is blocked here; .Result then waits for completion. A
        /// failure surfaces from .Result as an AggregateException wrapping the exception that
        /// GetResult rethrew.
        /// </summary>
        public ObservableCollection<Items> GetAllItems(bool forceReload = false)
        {
            return Task.Run(() => GetAllItemsAsync(forceReload).GetAwaiter().GetResult()).Result;
        }

        public ObservableCollection<Items> GetItemSearchCollection(bool forceReload = false)
        {
            return Task.Run(() => GetItemSearchCollectionAsync(forceReload).GetAwaiter().GetResult()).Result;
        }

        public IEnumerable<Item_uom> GetItemUom(bool forceReload = false)
        {
            return Task.Run(() => GetItemUomAsync(forceReload).GetAwaiter().GetResult()).Result;
        }

        public List<Item_Bundle> GetItemBundles(bool forceReload = false)
        {
            return Task.Run(() => GetItemBundlesAsync(forceReload).GetAwaiter().GetResult()).Result;
        }

        public ObservableCollection<Item_Bundle> GetItemBundleCollection(bool forceReload = false)
        {
            return Task.Run(() => GetItemBundleCollectionAsync(forceReload).GetAwaiter().GetResult()).Result;
        }

        public List<sales_quicklink> GetSalesQuicklinks(bool forceReload = false)
        {
            return Task.Run(() => GetSalesQuicklinksAsync(forceReload).GetAwaiter().GetResult()).Result;
        }

        public ObservableCollection<sales_quicklink> GetSalesQuicklinkCollection(bool forceReload = false)
        {
            return Task.Run(() => GetSalesQuicklinkCollectionAsync(forceReload).GetAwaiter().GetResult()).Result;
        }

        public List<Item_groups> GetItemsGroups(bool forceReload = false)
        {
            return Task.Run(() => GetItemsGroupsAsync(forceReload).GetAwaiter().GetResult()).Result;
        }

        public ObservableCollection<Item_groups> GetItemsGroupsCollection(bool forceReload = false)
        {
            return Task.Run(() => GetItemsGroupsCollectionAsync(forceReload).GetAwaiter().GetResult()).Result;
        }


        /// <summary>
        /// Like the other wrappers, this blocks the calling thread, including a UI thread, until
        /// the locked async read completes.
        /// </summary>
        public List<Unit_type> GetUnitType(bool forceReload = false)
        {
            return Task.Run(() => GetUnitTypeAsync(forceReload).GetAwaiter().GetResult()).Result;
        }


        public ObservableCollection<Unit_type> GetUnitTypeCollection(bool forceReload = false)
        {
            return Task.Run(() => GetUnitTypeCollectionAsync(forceReload).GetAwaiter().GetResult()).Result;
        }


        #endregion

        // Triển khai interface với async operations và improved search capabilities
        public async Task<List<Items>> SearchItemsAsync(string searchTerm, int maxResults = 100,
            ItemSearchField field = ItemSearchField.All, bool exactMatch = true)
        {
            return await Utilities.ExecuteLockedOperationAsync(_lockObject, async () =>
            {
                var items = await GetAllItemsAsync();
                // A null, empty or whitespace term skips matching and returns the first maxResults
                // items in cached order. A maxResults of zero or less gives an empty list.
                if (string.IsNullOrWhiteSpace(searchTerm))
                {
                    return items.Take(maxResults).ToList();
                }

                // Tối ưu hóa search bằng cách sử dụng enum thay vì switch-case
                Func<Items, bool> matchFunc;

                // In the single-field branch, string.Equals treats a null field value as unequal.
                // In contains mode a null value yields -1 through ?? and so fails the >= 0 test.
                if (field == ItemSearchField.All)
                {
                    // Tìm kiếm trong tất cả các trường
                    matchFunc = item =>
                    {
                        // Every enum member except All is checked in turn, and the first field
                        // that matches ends the loop for that item.
                        foreach (ItemSearchField fieldValue in Enum.GetValues(typeof(ItemSearchField)))
                        {
                            if (fieldValue == ItemSearchField.All) continue;

                            var fieldText = item.GetItemSearchFieldValue(fieldValue);
                            // && binds tighter than ||, so this reads as (exactMatch and equal) or
                            // (not exactMatch and contains). Both comparisons are ordinal and
                            // case-insensitive, and null or empty field text never matches.
                            if (!string.IsNullOrEmpty(fieldText) &&
                                (exactMatch && fieldText.Equals(searchTerm, StringComparison.OrdinalIgnoreCase) ||
                                !exactMatch && fieldText.IndexOf(searchTerm, StringComparison.OrdinalIgnoreCase) >= 0))
                                return true;
                        }
                        return false;
                    };
                }
                else
                {
                    // Tìm kiếm trong trường cụ thể
                    matchFunc = item => exactMatch ?
                        string.Equals(item.GetItemSearchFieldValue(field), searchTerm, StringComparison.OrdinalIgnoreCase) :
                        (item.GetItemSearchFieldValue(field)?.IndexOf(searchTerm, StringComparison.OrdinalIgnoreCase) ?? -1) >= 0;
                }

                // Lọc kết quả
                var results = items.Where(matchFunc).ToList();

                // Sắp xếp kết quả - đặt kết quả khớp chính xác lên đầu nếu không phải exact match
                if (!exactMatch)
                {
                    // OrderBy is stable, so items keep their cached order within each rank, and
                    // rank 0 goes to items equal to the term. Example: the term "ab" with matches
                    // "xab", "ab", "abc" in that order yields "ab", "xab", "abc".
                    results = results.OrderBy(item =>
                    {
                        // Under All, only ItemSearchName or ItemSearchCode equality earns rank 0,
                        // even though the filter looked at every field.
                        if (field == ItemSearchField.All)
                        {
                            // Ưu tiên kết quả khớp với tên hoặc code
                            return string.Equals(item.ItemSearchName, searchTerm, StringComparison.OrdinalIgnoreCase) ||
                                   string.Equals(item.ItemSearchCode, searchTerm, StringComparison.OrdinalIgnoreCase) ? 0 : 1;
                        }
                        else
                        {
                            var fieldValue = item.GetItemSearchFieldValue(field);
                            return string.Equals(fieldValue, searchTerm, StringComparison.OrdinalIgnoreCase) ? 0 : 1;
                        }
                    }).ToList();
                }

                // Truncation comes after sorting, so in contains mode exact hits stay ahead of
                // partial ones when the list is cut to maxResults.
                return results.Take(maxResults).ToList();
            }, nameof(SearchItemsAsync));
        }

        public async Task<List<Items>> GetItemsByGroupAsync(params long[] groupIds)
        {
            // A null or empty id list returns a fresh empty list without taking the lock or
            // loading items.
            if (groupIds == null || groupIds.Length == 0)
                return new List<Items>();


            var itemsB = await Utilities.ExecuteLockedOperationAsync(_lockObject, async () =>
           {
               var items = await GetAllItemsAsync();
               // The HashSet collapses duplicate ids and gives a constant-time lookup per item.
               var groupIdSet = new HashSet<long>(groupIds);
               // Items with IdInvItem of zero or below are left out even when their group matches.
               return items.Where(i => i.IdInvItem > 0 && groupIdSet.Contains(i.Group_id)).ToList();
           }, "InventoryService");
            return itemsB;
        }

        public async Task<List<Items>> GetItemsByCategoryAsync(params long[] categoryIds)
        {
            if (categoryIds == null || categoryIds.Length == 0)
                return new List<Items>();

            var itemsA = await Utilities.ExecuteLockedOperationAsync(_lockObject, async () =>
            {
                var items = await GetAllItemsAsync();
                var categoryIdSet = new HashSet<long>(categoryIds);
                // Same filter as GetItemsByGroupAsync, keyed on Category_id instead of Group_id,
                // with the same exclusion of non-positive IdInvItem.
                return items.Where(i => i.IdInvItem > 0 && categoryIdSet.Contains(i.Category_id)).ToList();
            }, "InventoryService");
            return itemsA;
        }

        // Triển khai interface với async operations
        public async Task<List<Item_Bundle>> SearchItemBundlesAsync(string searchTerm, int maxResults = 100)
        {
            return await Utilities.ExecuteLockedOperationAsync(_lockObject, async () =>
           {
               var bundles = await GetItemBundlesAsync();
               if (string.IsNullOrWhiteSpace(searchTerm))
               {
                   return bundles.Take(maxResults).ToList();
               }

               // ToLower on both sides uses the current culture, unlike the ordinal comparison in
               // SearchItemsAsync. The lowered term is what the Where lambda below captures.
               searchTerm = searchTerm.ToLower();

               // A null BundleName gives null from ?., and null == true is false, so such bundles
               // never match. Results keep cached order and are cut to maxResults with no ranking.
               return bundles.Where(b =>
                   b.BundleName?.ToLower().Contains(searchTerm) == true
               )
               .Take(maxResults)
               .ToList();
           }, nameof(SearchItemBundlesAsync));
        }

        // Triển khai interface với async operations
        public async Task<List<Item_groups>> SearchItemsGroupsAsync(string searchTerm, int maxResults = 100)
        {
            return await Utilities.ExecuteLockedOperationAsync(_lockObject, async () =>
            {
                // Reads the same cached groups list as GetItemsGroupsAsync, so the search sees
                // whatever entry GetOrCreate holds under that key.
                var bundles = await GetItemsGroupsAsync();
                if (string.IsNullOrWhiteSpace(searchTerm))
                {
                    return bundles.Take(maxResults).ToList();
                }

                searchTerm = searchTerm.ToLower();

                // GroupName is matched as a lowercase substring, and groups with a null name drop
                // out.
                return bundles.Where(b =>
                    b.GroupName?.ToLower().Contains(searchTerm) == true
                )
                .Take(maxResults)
                .ToList();
            }, nameof(SearchItemsGroupsAsync));
        }

        // Triển khai interface với async operations
        public async Task<List<Unit_type>> SearchUnitTypeAsync(string searchTerm, int maxResults = 100)
        {
            return await Utilities.ExecuteLockedOperationAsync(_lockObject, async () =>
            {
                // GetUnitTypeAsync is called without forceReload, so a search uses the cached
                // entry stamped by GetCacheTimeStamp() rather than reading units anew.
                var bundles = await GetUnitTypeAsync();
                if (string.IsNullOrWhiteSpace(searchTerm))
                {
                    return bundles.Take(maxResults).ToList();
                }

                searchTerm = searchTerm.ToLower();

                // An empty TypeName cannot contain the term, because a whitespace-only term has
                // already returned above. Null names fail the == true test.
                return bundles.Where(b =>
                    b.TypeName?.ToLower().Contains(searchTerm) == true
                )
                .Take(maxResults)
                .ToList();
            }, nameof(SearchUnitTypeAsync));
        }
    }
}
