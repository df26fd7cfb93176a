using Business.Data;
using DevExpress.Mvvm.POCO;
using InventoryPlus.Helpers;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;

namespace InventoryPlus.Service
{
    /// <summary>
    /// Interface for Inventory data service
    /// </summary>
    public partial interface IInventoryService : IDisposable
    {
        #region Properties

        /// <summary>
        /// Gets whether the service is currently loading data
        /// </summary>
        bool IsLoading { get; }

        /// <summary>
        /// Gets the last successful load timestamp
        /// </summary>
        DateTime? LastLoadTime { get; }

        /// <summary>
        /// Gets the total items count in cache
        /// </summary>
        int TotalItemsCount { get; }

        /// <summary>
        /// Gets the total item bundles count in cache
        /// </summary>
        int TotalItemBundlesCount { get; }

        /// <summary>
        /// Gets the total sales quicklinks count in cache
        /// </summary>
        int TotalSalesQuicklinksCount { get; }

        /// <summary>
        /// Gets the total items groups count in cache
        /// </summary>
        int TotalItemsGroupsCount { get; }

        /// <summary>
        /// Gets the total unit type count in cache
        /// </summary>
        int TotalUnitTypeCount { get; }

        /// <summary>
        /// Gets whether the cache is valid and not expired
        /// </summary>
        bool IsCacheValid { get; }

        #endregion

        #region Async Load Methods

        /// <summary>
        /// Loads all items asynchronously and caches them
        /// </summary>
        Task LoadAllItemsAsync(bool forceReload = false, CancellationToken cancellationToken = default);

        /// <summary>
        /// Loads all item bundles asynchronously and caches them
        /// </summary>
        Task LoadItemBundlesAsync(bool forceReload = false, CancellationToken cancellationToken = default);

        /// <summary>
        /// Loads all sales quicklinks asynchronously and caches them
        /// </summary>
        Task LoadSalesQuicklinksAsync(bool forceReload = false, CancellationToken cancellationToken = default);

        /// <summary>
        /// Loads all items groups asynchronously and caches them
        /// </summary>
        Task LoadItemsGroupsAsync(bool forceReload = false, CancellationToken cancellationToken = default);

        /// <summary>
        /// Loads all unit type asynchronously and caches them
        /// </summary>
        Task LoadUnitTypeAsync(bool forceReload = false, CancellationToken cancellationToken = default);

        #endregion

        #region Async Get Methods (POCO Convention)

        /// <summary>
        /// POCO component for async all items fetch
        /// </summary>
        Task<ObservableCollection<Items>> GetAllItemsAsync(bool forceReload = false);

        /// <summary>
        /// POCO method for async item search collection
        /// </summary>
        Task<ObservableCollection<Items>> GetItemSearchCollectionAsync(bool forceReload = false);

        /// <summary>
        /// POCO component for async item UOM collection
        /// </summary>
        Task<IEnumerable<Item_uom>> GetItemUomAsync(bool forceReload = false);

        /// <summary>
        /// POCO component for async item bundles fetch
        /// </summary>
        Task<List<Item_Bundle>> GetItemBundlesAsync(bool forceReload = false);

        /// <summary>
        /// POCO method for async item bundle collection
        /// </summary>
        Task<ObservableCollection<Item_Bundle>> GetItemBundleCollectionAsync(bool forceReload = false);

        /// <summary>
        /// POCO component for async sales quicklinks fetch
        /// </summary>
        Task<List<sales_quicklink>> GetSalesQuicklinksAsync(bool forceReload = false);

        /// <summary>
        /// POCO method for async sales quicklink collection
        /// </summary>
        Task<ObservableCollection<sales_quicklink>> GetSalesQuicklinkCollectionAsync(bool forceReload = false);

        /// <summary>
        /// POCO component for async items groups fetch
        /// </summary>
        Task<List<Item_groups>> GetItemsGroupsAsync(bool forceReload = false);

        /// <summary>
        /// POCO method for async item groups collection
        /// </summary>
        Task<ObservableCollection<Item_groups>> GetItemsGroupsCollectionAsync(bool forceReload = false);

        /// <summary>
        /// POCO component for async unit type fetch
        /// </summary>
        Task<List<Unit_type>> GetUnitTypeAsync(bool forceReload = false);

        /// <summary>
        /// POCO method for async unit type collection
        /// </summary>
        Task<ObservableCollection<Unit_type>> GetUnitTypeCollectionAsync(bool forceReload = false);

        #endregion

        #region Synchronous Get Methods

        /// <summary>
        /// Items come back only as ObservableCollection, unlike bundles, groups and unit types,
        /// which also have plain List getters, so every consumer of the full item list receives a
        /// bindable collection.
        /// </summary>
        ObservableCollection<Items> GetAllItems(bool forceReload = false);
        /// <summary>
        /// A separate item collection meant for search screens, kept apart from GetAllItems; both
        /// take forceReload and return ObservableCollection.
        /// </summary>
        ObservableCollection<Items> GetItemSearchCollection(bool forceReload = false);
        /// <summary>
        /// Units of measure per item are returned as IEnumerable rather than a list, so callers
        /// that need to index into them or count them should materialise the sequence once instead
        /// of enumerating it repeatedly.
        /// </summary>
        IEnumerable<Item_uom> GetItemUom(bool forceReload = false);
        /// <summary>
        /// Bundles as a plain list, from the same cache that TotalItemBundlesCount counts.
        /// </summary>
        List<Item_Bundle> GetItemBundles(bool forceReload = false);
        /// <summary>
        /// Bindable bundle collection for views that need change notifications.
        /// </summary>
        ObservableCollection<Item_Bundle> GetItemBundleCollection(bool forceReload = false);
        /// <summary>
        /// Sales quicklinks are looked up, checked and removed by item ID rather than by an ID of
        /// their own (see GetSalesQuicklinkByItemId), which suggests one quicklink per item.
        /// </summary>
        List<sales_quicklink> GetSalesQuicklinks(bool forceReload = false);
        /// <summary>
        /// Bindable quicklink collection for views that need change notifications.
        /// </summary>
        ObservableCollection<sales_quicklink> GetSalesQuicklinkCollection(bool forceReload = false);
        /// <summary>
        /// Item groups as a plain list; GetItemsByGroupAsync filters items by the IDs of these
        /// groups.
        /// </summary>
        List<Item_groups> GetItemsGroups(bool forceReload = false);
        /// <summary>
        /// Bindable item group collection for views that need change notifications.
        /// </summary>
        ObservableCollection<Item_groups> GetItemsGroupsCollection(bool forceReload = false);
        /// <summary>
        /// Unit types as a plain list, from the same cache that TotalUnitTypeCount counts.
        /// </summary>
        List<Unit_type> GetUnitType(bool forceReload = false);
        /// <summary>
        /// Bindable unit type collection for views that need change notifications.
        /// </summary>
        ObservableCollection<Unit_type> GetUnitTypeCollection(bool forceReload = false);

        #endregion

        #region Search and Filter Methods

        /// <summary>
        /// Searches items with configurable field and matching mode
        /// </summary>
        Task<List<Items>> SearchItemsAsync(string searchTerm, int maxResults = 100,
            Business.Data.Constants.ItemSearchField field = Business.Data.Constants.ItemSearchField.Name,
            bool exactMatch = true);

        /// <summary>
        /// Gets items by group IDs
        /// </summary>
        Task<List<Items>> GetItemsByGroupAsync(params long[] groupIds);

        /// <summary>
        /// Gets items by category IDs
        /// </summary>
        Task<List<Items>> GetItemsByCategoryAsync(params long[] categoryIds);

        /// <summary>
        /// Searches item bundles by a search term
        /// </summary>
        Task<List<Item_Bundle>> SearchItemBundlesAsync(string searchTerm, int maxResults = 100);

        /// <summary>
        /// Searches sales quicklinks by a search term
        /// </summary>
        Task<List<sales_quicklink>> SearchSalesQuicklinksAsync(string searchTerm, int maxResults = 100);

        /// <summary>
        /// Searches items groups by a search term
        /// </summary>
        Task<List<Item_groups>> SearchItemsGroupsAsync(string searchTerm, int maxResults = 100);

        /// <summary>
        /// Searches unit type by a search term
        /// </summary>
        Task<List<Unit_type>> SearchUnitTypeAsync(string searchTerm, int maxResults = 100);

        #endregion

        #region Cache Management

        /// <summary>
        /// Clears all cached data
        /// </summary>
        void ClearCache();

        /// <summary>
        /// Adds an item to the cache
        /// </summary>
        void AddItemToCache(Items item);

        /// <summary>
        /// Updates an item in the cache
        /// </summary>
        Items UpdateItemInCache(Items item, bool TriggerEvent = true);

        /// <summary>
        /// Removes an item from the cache
        /// </summary>
        void RemoveItemFromCache(long itemId);

        /// <summary>
        /// Checks if an item is in cache
        /// </summary>
        bool IsItemInCache(long itemId);

        /// <summary>
        /// Gets an item by ID
        /// </summary>
        Items GetItemById(long id);

        /// <summary>
        /// Invalidates items by ID cache
        /// </summary>
        void InvalidateItemsByIdCache();

        /// <summary>
        /// Adds an item bundle to the cache
        /// </summary>
        void AddItemBundleToCache(Item_Bundle bundle);

        /// <summary>
        /// Updates an item bundle in the cache
        /// </summary>
        void UpdateItemBundleInCache(Item_Bundle bundle);

        /// <summary>
        /// Removes an item bundle from the cache
        /// </summary>
        void RemoveItemBundleFromCache(long bundleId);

        /// <summary>
        /// Checks if an item bundle is in cache
        /// </summary>
        bool IsItemBundleInCache(long bundleId);

        /// <summary>
        /// Gets an item bundle by ID
        /// </summary>
        Item_Bundle GetItemBundleById(long bundleId);

        /// <summary>
        /// Adds a sales quicklink to the cache
        /// </summary>
        void AddSalesQuicklinkToCache(sales_quicklink quicklink);

        /// <summary>
        /// Updates a sales quicklink in the cache
        /// </summary>
        void UpdateSalesQuicklinkInCache(sales_quicklink quicklink);

        /// <summary>
        /// Removes a sales quicklink from the cache
        /// </summary>
        void RemoveSalesQuicklinkFromCache(long itemId);

        /// <summary>
        /// Checks if a sales quicklink is in cache
        /// </summary>
        bool IsSalesQuicklinkInCache(long itemId);

        /// <summary>
        /// Gets a sales quicklink by item ID
        /// </summary>
        sales_quicklink GetSalesQuicklinkByItemId(long itemId);

        /// <summary>
        /// Adds an items group to the cache
        /// </summary>
        void AddItemsGroupToCache(Item_groups group);

        /// <summary>
        /// Updates an items group in the cache
        /// </summary>
        void UpdateItemsGroupInCache(Item_groups group);

        /// <summary>
        /// Removes an items group from the cache
        /// </summary>
        void RemoveItemsGroupFromCache(long groupId);

        /// <summary>
        /// Checks if an items group is in cache
        /// </summary>
        bool IsItemsGroupInCache(long groupId);

        /// <summary>
        /// Gets an items group by ID
        /// </summary>
        Item_groups GetItemsGroupById(long groupId);

        /// <summary>
        /// Adds a unit type to the cache
        /// </summary>
        void AddUnitTypeToCache(Unit_type unitType);

        /// <summary>
        /// Updates a unit type in the cache
        /// </summary>
        void UpdateUnitTypeInCache(Unit_type unitType);

        /// <summary>
        /// Removes a unit type from the cache
        /// </summary>
        void RemoveUnitTypeFromCache(long unitTypeId);

        /// <summary>
        /// Checks if an unit type is in cache
        /// </summary>
        bool IsUnitTypeInCache(long unitTypeId);

        /// <summary>
        /// Gets an unit type by ID
        /// </summary>
        Unit_type GetUnitTypeById(long unitTypeId);

        #endregion

        #region Updated Event Support

        /// <summary>
        /// Event raised when an item in the AllItems cache changes.
        /// </summary>
        event EventHandler<Service.InventoryItemEventArgs> OnAllItemsChanged;

        /// <summary>
        /// Triggers <see cref="OnAllItemsChanged"/> for the given item and action.
        /// </summary>
        void OnAllItemsChangedTrigger(Items item, Service.InventoryItemAction action);
        #endregion
    }
}
