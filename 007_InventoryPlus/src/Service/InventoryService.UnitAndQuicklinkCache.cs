using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using DevExpress.Data;
using ApplicationException = System.ApplicationException;
using Business.Data;
using InventoryPlusPlugIn;
using NLog;

namespace InventoryPlus.Service
{
    /// <summary>
    /// Service for inventory operations and the cached inventory data.
    /// </summary>
    public sealed partial class InventoryService : IInventoryService, IDisposable
    {
        #region unitTypes

        /// <summary>
        /// Replaces, removes or adds a unit type in the cached collection.
        /// </summary>
        /// <param name="unitType"><see cref="Unit_type"/> instance to store in the cached collection.</param>
        public void UpdateUnitTypeInCache(Unit_type unitType)
        {
            try
            {
                var dispatcher = System.Windows.Application.Current.Dispatcher;
                if (!dispatcher.CheckAccess())
                {
                    // Invoke blocks the calling thread until the UI thread has run the same method
                    // again, so the change is complete once the caller gets control back. On the
                    // UI thread CheckAccess is true and the method runs straight through, so there
                    // is no second hop.
                    dispatcher.Invoke(() => UpdateUnitTypeInCache(unitType));
                    return;
                }
                // With no unit type collection loaded, the record is dropped rather than starting
                // a new list. This differs from AddSalesQuicklinkToCache, which creates its list.
                if (cache.UnitType == null)
                {
                    return;
                }
                // Matching is by UnitTypeID on both sides, not by reference, so
                // a fresh instance with the same key finds the cached entry. On a duplicate key,
                // FirstOrDefault takes the first match and only that one is replaced or removed.
                var existing = cache.UnitType.FirstOrDefault(u => u.UnitTypeID == unitType.UnitTypeID);
                if (existing != null)
                {
                    int index = cache.UnitType.IndexOf(existing);
                    // A record with IsDeleted set that is already cached is removed rather than
                    // stored, so this one method covers both update and delete for a known key.
                    if (!unitType.IsDeleted)
                    {
                        cache.UnitType[index] = unitType;
                        logger?.Debug(string.Format(ResourceTable.GetString(143685), UnitTypeNameProvider.GetName(unitType), unitType.UnitTypeID));
                    }
                    else
                    {
                        cache.UnitType.RemoveAt(index);
                        logger?.Debug(string.Format(ResourceTable.GetString(143795), UnitTypeNameProvider.GetName(unitType), unitType.UnitTypeID));
                    }
                    cache.LastRefreshed = DateTime.Now;
                    return;
                }
                // A deleted record that is not cached is ignored: nothing is added, LastRefreshed
                // is not stamped and nothing is logged.
                if (unitType.IsDeleted)
                {
                    return;
                }
                cache.UnitType.Add(unitType);
                cache.LastRefreshed = DateTime.Now;
                logger?.Debug(string.Format(ResourceTable.GetString(143847), UnitTypeNameProvider.GetName(unitType), unitType.UnitTypeID));
            }
            catch (Exception ex)
            {
                // The null checks let the failure still be logged when unitType itself was null;
                // the exception is then rethrown to the caller.
                logger?.Error(ex, string.Format(ResourceTable.GetString(143827),
                    unitType != null ? UnitTypeNameProvider.GetName(unitType) : null,
                    unitType != null ? (long?)unitType.UnitTypeID : null));
                throw;
            }
        }

        /// <summary>
        /// Removes a unit type from the cached collection if it exists.
        /// </summary>
        /// <param name="unitTypeId">Id of the unit type to remove.</param>
        public void RemoveUnitTypeFromCache(long unitTypeId)
        {
            try
            {
                var dispatcher = System.Windows.Application.Current.Dispatcher;
                if (!dispatcher.CheckAccess())
                {
                    dispatcher.Invoke(() => RemoveUnitTypeFromCache(unitTypeId));
                    return;
                }
                if (cache.UnitType == null)
                {
                    return;
                }
                var unitType = cache.UnitType.FirstOrDefault(u => u.UnitTypeID == unitTypeId);
                if (unitType == null)
                    return;
                cache.UnitType.Remove(unitType);
                cache.LastRefreshed = DateTime.Now;
                logger?.Debug(string.Format(ResourceTable.GetString(143362), UnitTypeNameProvider.GetName(unitType), unitTypeId));
            }
            catch (Exception ex)
            {
                logger?.Error(ex, string.Format(ResourceTable.GetString(143470), unitTypeId));
                throw;
            }
        }

        /// <summary>
        /// Gets a cached <see cref="Unit_type"/> instance with a specified id, or returns new instance if it does not exist in the cache.
        /// </summary>
        /// <param name="unitTypeId">Id of the unit type to search for.</param>
        /// <returns>Existing <see cref="Unit_type"/> instance, or new instance if it does not exist in the cache.</returns>
        public Unit_type GetUnitTypeById(long unitTypeId)
        {
            try
            {
                // Lookups run on the calling thread and do not go through the dispatcher, so this
                // reads the collection without moving to the UI thread.
                var unitType = cache.UnitType?.FirstOrDefault(u => u.UnitTypeID == unitTypeId);
                // A missing id never yields null: callers get a new empty Unit_type, both for a
                // miss and after an exception, so a miss can't be told apart from a failed lookup.
                return unitType ?? new Unit_type();
            }
            catch (Exception ex)
            {
                logger?.Error(ex, string.Format(ResourceTable.GetString(143498), unitTypeId));
                return new Unit_type();
            }
        }

        #endregion

        #region salesQuicklink methods

        /// <summary>
        /// Adds a sales quicklink to the cached collection if it doesn't already exist.
        /// </summary>
        /// <param name="quicklink"><see cref="sales_quicklink"/> instance to add to the cached collection.</param>
        public void AddSalesQuicklinkToCache(sales_quicklink quicklink)
        {
            try
            {
                var dispatcher = System.Windows.Application.Current.Dispatcher;
                if (!dispatcher.CheckAccess())
                {
                    dispatcher.Invoke(() => AddSalesQuicklinkToCache(quicklink));
                    return;
                }
                if (cache.QuickLinks == null)
                {
                    cache.QuickLinks = new List<sales_quicklink>();
                }
                // Quicklinks are keyed by salesquicklink_itemsid; if one with the same item id is
                // present the call does nothing, and the cached entry is not replaced.
                if (cache.QuickLinks.Any(q => q.salesquicklink_itemsid == quicklink.salesquicklink_itemsid))
                {
                    return;
                }
                cache.QuickLinks.Add(quicklink);
                cache.LastRefreshed = DateTime.Now;
                logger?.Debug(string.Format(ResourceTable.GetString(143599), quicklink.salesquicklink_name, quicklink.salesquicklink_itemsid));
            }
            catch (Exception ex)
            {
                logger?.Error(ex, string.Format(ResourceTable.GetString(143580),
                    quicklink?.salesquicklink_name,
                    quicklink != null ? (long?)quicklink.salesquicklink_itemsid : null));
                throw;
            }
        }

        /// <summary>
        /// Replaces a sales quicklink in the cached collection, or adds it if it does not exist.
        /// </summary>
        /// <param name="quicklink"><see cref="sales_quicklink"/> instance to store in the cached collection.</param>
        public void UpdateSalesQuicklinkInCache(sales_quicklink quicklink)
        {
            try
            {
                var dispatcher = System.Windows.Application.Current.Dispatcher;
                if (!dispatcher.CheckAccess())
                {
                    dispatcher.Invoke(() => UpdateSalesQuicklinkInCache(quicklink));
                    return;
                }
                // Unlike AddSalesQuicklinkToCache, an absent list is not created here, so an
                // update made before the list is loaded is lost.
                if (cache.QuickLinks == null)
                {
                    return;
                }
                // Replacing by index keeps the quicklink's position in the list. A new item id is
                // appended at the end.
                var existing = cache.QuickLinks.FirstOrDefault(q => q.salesquicklink_itemsid == quicklink.salesquicklink_itemsid);
                if (existing != null)
                {
                    int index = cache.QuickLinks.IndexOf(existing);
                    cache.QuickLinks[index] = quicklink;
                    logger?.Debug(string.Format(ResourceTable.GetString(151322), quicklink.salesquicklink_name, quicklink.salesquicklink_itemsid));
                }
                else
                {
                    cache.QuickLinks.Add(quicklink);
                    logger?.Debug(string.Format(ResourceTable.GetString(151373), quicklink.salesquicklink_name, quicklink.salesquicklink_itemsid));
                }
                cache.LastRefreshed = DateTime.Now;
            }
            catch (Exception ex)
            {
                logger?.Error(ex, string.Format(ResourceTable.GetString(151430),
                    quicklink?.salesquicklink_name,
                    quicklink != null ? (long?)quicklink.salesquicklink_itemsid : null));
                throw;
            }
        }

        /// <summary>
        /// Removes a sales quicklink item from the cached collection if it exists.
        /// </summary>
        /// <param name="itemId">Item id of the <see cref="sales_quicklink"/> to remove from the cached collection.</param>
        public void RemoveSalesQuicklinkFromCache(long itemId)
        {
            try
            {
                var dispatcher = System.Windows.Application.Current.Dispatcher;
                if (!dispatcher.CheckAccess())
                {
                    dispatcher.Invoke(
                        () => RemoveSalesQuicklinkFromCache(itemId));
                    return;
                }
                if (cache.QuickLinks == null)
                {
                    return;
                }
                // The first quicklink with this item id is removed; any later duplicates stay.
                var item = cache.QuickLinks.FirstOrDefault(q => q.salesquicklink_itemsid == itemId);
                if (item == null)
                    return;
                cache.QuickLinks.Remove(item);
                cache.LastRefreshed = DateTime.Now;
                logger?.Debug(string.Format(ResourceTable.GetString(151490), item.salesquicklink_name, itemId));
            }
            catch (Exception ex)
            {
                logger?.Error(ex, "RemoveSalesQuicklinkFromCache failed. ItemId: {0}", itemId);
                throw;
            }
        }

        /// <summary>
        /// Gets a cached <see cref="sales_quicklink"/> instance with a specified value, or returns new instance if it does not exist in the cache.
        /// </summary>
        /// <param name="itemId">Value of the <see cref="sales_quicklink.salesquicklink_itemsid" /> to search for.</param>
        /// <returns>Existing <see cref="sales_quicklink"/> instance, or new instance if it does not exist in the cache.</returns>
        public sales_quicklink GetSalesQuicklinkByItemId(long itemId)
        {
            try
            {
                var quicklink = cache.QuickLinks?.FirstOrDefault(q => q.salesquicklink_itemsid == itemId);
                // As with unit types, a miss or a failure returns a new empty sales_quicklink
                // instead of null.
                return quicklink ?? new sales_quicklink();
            }
            catch (Exception ex)
            {
                logger?.Error(ex, "GetSalesQuicklinkByItemId failed. ItemId: {0}", itemId);
                return new sales_quicklink();
            }
        }

        #endregion

        #region Items Cache Methods

        /// <summary>
        /// Adds an item to the cached collections if it doesn't already exist.
        /// Ensures the item is added to both the items collection and the filtered items collection.
        /// </summary>
        /// <param name="item"><see cref="Items"/> instance to add to the cached collection.</param>
        public void AddItemToCache(Items item)
        {
            try
            {
                var dispatcher = System.Windows.Application.Current.Dispatcher;
                if (!dispatcher.CheckAccess())
                {
                    dispatcher.Invoke(
                        () => AddItemToCache(item));
                    return;
                }
                // A null item is ignored on the UI thread, after the dispatch, so no change event
                // is raised for it.
                if (item == null)
                {
                    return;
                }
                // Ensure item has ItemsGroup populated
                if (item.ItemsGroup == null && item.group__ > 0)
                {
                    // The group is looked up only when group__ is positive and no group is
                    // attached yet. If the lookup returns null the item is still added, with
                    // ItemsGroup left null.
                    var itemsGroup = GetItemsGroupById(item.group__);
                    if (itemsGroup != null)
                    {
                        item.ItemsGroup = itemsGroup;
                    }
                }
                // Ensure the items collection is initialized
                if (cache.Items == null)
                {
                    cache.Items = new ObservableCollection<Items>();
                }
                // Add to the items collection if it doesn't already exist
                if (!cache.Items.Any(i => i.items_id == item.items_id))
                {
                    cache.Items.Add(item);
                    cache.LastRefreshed = DateTime.Now;
                    logger?.Debug(string.Format(ResourceTable.GetString(150786), item.itemname, item.items_id));
                    // The id lookup is built lazily on the first added item
                    if (itemsById == null)
                    {
                        itemsById =
                            cache.Items.ToDictionary(i => i.items_id, i => i);
                    }
                    else
                    {
                        // Indexer assignment adds or overwrites and never throws on an existing
                        // key.
                        itemsById[item.items_id] = item;
                    }
                }
                // Ensure the filtered items collection is initialized
                if (cache.FilteredItems == null)
                {
                    cache.FilteredItems = new ObservableCollection<Items>();
                }
                // Update the filtered items collection if it doesn't already exist
                if (!item.items_partsale && !cache.FilteredItems.Any(i =>  i.items_id == item.items_id))
                {
                    cache.FilteredItems.Add(item);
                }
                // The Insert notification is raised on every call with a non-null item, even when
                // the item was already in both collections and nothing changed.
                OnAllItemsChangedTrigger(item, InventoryItemAction.Insert);
            }
            catch (Exception ex)
            {
                logger?.Error(ex, "AddItemToCache failed. ItemId: {0}, ItemName: {1}", item?.items_id, item?.itemname);
                throw;
            }
        }
        #endregion

        #region Internal State & Lifecycle

        #region IDisposable

        public void Dispose()
        {
            ReleaseResources(true);
            // ReleaseResources does its work only when disposing is true, so finalizer cleanup is
            // suppressed here.
            GC.SuppressFinalize(this);
        }

        private void ReleaseResources(bool disposing)
        {
            // A second Dispose is a no-op. Because disposed is set only at the end of the try, a
            // failure part-way through leaves it false and a later call runs the steps again.
            if (disposed || !disposing)
                return;

            try
            {
                logger?.Debug("InventoryService Dispose() called");

                // Cancel pending operations
                cancellation?.Cancel();

                // Dispose managed resources
                cancellation?.Dispose();

                // Dispose semaphore
                gate?.Dispose();

                // Release cached collections
                cache?.ReleaseCollections();

                // An exception in any step is logged and swallowed, so Dispose never throws to its
                // caller.
                disposed = true;
                logger?.Debug("InventoryService Dispose() completed");
            }
            catch (Exception ex)
            {
                logger?.Error(ex, "Error during Dispose()");
            }
        }

        #endregion

        #endregion
    }
}
