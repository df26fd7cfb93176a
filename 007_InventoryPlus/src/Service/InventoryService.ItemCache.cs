/*
 * Keeps an in-memory item cache in step when single items change or are removed. The cache is made
 * of a main collection, a filtered collection and an id dictionary. UpdateItemInCache replaces an
 * entry by id in all three, or passes deleted items to RemoveItemFromCache, and then raises
 * OnAllItemsChangedTrigger. Both methods re-enter themselves on the WPF dispatcher thread before
 * touching the collections. GetItemById reads through ItemsById, which rebuilds the dictionary
 * when it is null or the cache is invalid; InvalidateItemsByIdCache forces that rebuild. The file
 * also holds the lazy singleton, static settings and the CacheStore expiry rule.
 */
using System;
using System.Linq;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Threading;
using System.Windows;
using NLog;
using Business.Data;

namespace InventoryPlus.Service
{
    public sealed partial class InventoryService : IInventoryService, IDisposable
    {
        public Items UpdateItemInCache(Items item, bool TriggerEvent = true)
        {
            try
            {
                // A null item or unloaded cache returns null without raising any event.
                if (item == null || cache.Items == null) return null;

                Items existing = null;
                var app = System.Windows.Application.Current;
                // Off the UI thread the call repeats itself through a synchronous Invoke, so the
                // collections are only mutated on the dispatcher thread; the result comes back
                // through the captured variable.
                if (!app.Dispatcher.CheckAccess())
                {
                    app.Dispatcher.Invoke(() => existing = UpdateItemInCache(item, TriggerEvent));
                    return existing;
                }

                // RemoveItemFromCache raises its own DELETE event whatever TriggerEvent says; the
                // incoming item is returned unchanged.
                if (item.is_deleted)
                {
                    RemoveItemFromCache(item.Id);
                    return item;
                }

                if (cache.Items != null)
                    existing = cache.Items.FirstOrDefault(x => x.Id == item.Id);

                // Replacing by index keeps the item's position in the collection. An id not
                // already cached is not inserted into either collection, yet the ADD event below
                // still fires.
                if (existing != null && cache.Items != null)
                {
                    int index = cache.Items.IndexOf(existing);
                    if (index >= 0)
                    {
                        cache.Items[index] = item;
                        if (itemsById != null)
                            itemsById[item.Id] = item;
                    }

                    // Re-reading through GetItemById returns the dictionary's entry, which may
                    // also get its ItemsGroups filled from group_id.
                    existing = GetItemById(item.Id);
                    cache.LastRefreshed = DateTime.Now;
                    logger.Debug($"Item updated in cache: {item.Item_name} (ID: {item.Id})");
                }

                if (cache.FilteredItems != null)
                {
                    var salesItem = cache.FilteredItems.FirstOrDefault(x => x.Id == item.Id);
                    // When the id is absent, salesItem is null and IndexOf returns -1, so nothing
                    // is replaced.
                    int index = cache.FilteredItems.IndexOf(salesItem);
                    if (index >= 0)
                        cache.FilteredItems[index] = item;
                }

                // existing is still null here when the id was not found in cache.Items.
                if (!TriggerEvent)
                    return existing;

                // ADD is the action raised for replacements as well.
                OnAllItemsChangedTrigger(item, InventoryItemAction.ADD);
                return existing;
            }
            catch (Exception ex)
            {
                // The error is logged and rethrown to the caller.
                logger.Error(ex, $"Error in UpdateItemInCache for item: {item?.Item_name} (ID: {item?.Id})");
                throw;
            }
        }

        public void RemoveItemFromCache(long itemId)
        {
            try
            {
                var app = System.Windows.Application.Current;
                if (!app.Dispatcher.CheckAccess())
                {
                    app.Dispatcher.Invoke(() => RemoveItemFromCache(itemId));
                    return;
                }

                if (cache.Items != null)
                {
                    var item = cache.Items.FirstOrDefault(x => x.Id == itemId);

                    if (item != null)
                        cache.Items.Remove(item);

                    if (itemsById != null)
                    {
                        // TryGetValue overwrites item with the dictionary entry, or null if
                        // absent, which is what the log line below prints.
                        itemsById.TryGetValue(itemId, out item);
                        itemsById.Remove(itemId);
                    }

                    // LastRefreshed is only touched when cache.Items is loaded.
                    cache.LastRefreshed = DateTime.Now;
                    logger.Debug($"Item removed from cache: {item?.Item_name} (ID: {itemId})");
                }

                var salesItem = cache.FilteredItems?.FirstOrDefault(x => x.Id == itemId);
                if (salesItem != null)
                    cache.FilteredItems.Remove(salesItem);

                // Subscribers get an item carrying only Id. It is raised even when the id was in
                // neither collection.
                Items deletedItem = new Items {Id = itemId };
                OnAllItemsChangedTrigger(deletedItem, InventoryItemAction.DELETE);
            }
            catch (Exception ex)
            {
                logger.Error(ex, $"Error in RemoveItemFromCache for ID: {itemId}");
                throw;
            }
        }

        public Items GetItemById(long id)
        {
            try
            {
                // Fast lookup
                if (ItemsById.TryGetValue(id, out var item))
                {
                    // The group is attached to the cached instance itself, so later reads of the
                    // same id skip this lookup.
                    if (item != null && item.ItemsGroups == null && item.group_id > 0)
                    {
                        item.ItemsGroups = GetItemsGroupById(item.group_id);
                    }
                    return item;
                }
                return null;
            }
            catch (Exception ex)
            {
                logger.Error(ex, $"Error getting product By Id {id}.");
                // On failure an empty Items is returned, while an unknown id gives null, so
                // callers can tell the two apart.
                return new Items();
            }
        }

        private Dictionary<long, Items> ItemsById
        {
            get
            {
                // Duplicate ids make ToDictionary throw; in GetItemById that ends in the catch.
                // For example, two items with Id 7 give an empty Items.
                if (itemsById == null || !IsCacheValid)
                {
                    var items = cache.Items ?? GetAllItems(false);
                    itemsById = items?.ToDictionary(i => i.Id, i => i) ?? new Dictionary<long, Items>();
                }
                return itemsById;
            }
        }
        public void InvalidateItemsByIdCache()
        {
            try
            {
                if (itemsById != null)
                {
                    // The dictionary is cleared before being dropped, so any other holder of the
                    // same instance also sees it empty.
                    itemsById?.Clear();
                }
                itemsById = null;
                logger.Info("Product ById cache invalidation requested");
            }
            catch (Exception ex)
            {
                logger.Error(ex, "Error invalidating Items ById cache");
            }
        }


        #region OnAllItemsChanged Event
        public event EventHandler<InventoryItemEventArgs> OnAllItemsChanged
        {
            add
            {
                // A compare-and-swap loop is used instead of a lock; if another thread changed
                // ItemChanged between the read and the swap, the loop retries against the new
                // value.
                EventHandler<InventoryItemEventArgs> current = ItemChanged;
                EventHandler<InventoryItemEventArgs> previous;
                do
                {
                    previous = current;
                    var combined = (EventHandler<InventoryItemEventArgs>)Delegate.Combine(previous, value);
                    current = Interlocked.CompareExchange(ref ItemChanged, combined, previous);
                }
                while (!ReferenceEquals(current, previous));
            }
            remove
            {
                EventHandler<InventoryItemEventArgs> current = ItemChanged;
                EventHandler<InventoryItemEventArgs> previous;
                do
                {
                    previous = current;
                    // Removing a handler that was never added leaves the list as it was.
                    var reduced = (EventHandler<InventoryItemEventArgs>)Delegate.Remove(previous, value);
                    current = Interlocked.CompareExchange(ref ItemChanged, reduced, previous);
                }
                while (!ReferenceEquals(current, previous));
            }
        }
        public void OnAllItemsChangedTrigger(Items item, InventoryItemAction action)
        {
            var inventoryItemEventArgs = new InventoryItemEventArgs(item, action);
            try
            {
                var dispatcher = System.Windows.Application.Current?.Dispatcher;
                // With no application dispatcher, or when already on the UI thread, handlers run
                // synchronously. Otherwise they are queued with BeginInvoke and the caller does
                // not wait; handler exceptions on that path are not caught here.
                if (dispatcher == null || dispatcher.CheckAccess())
                {
                    // Copying to a local stops a concurrent unsubscribe from nulling the field
                    // between the check and the call.
                    var handler = ItemChanged;
                    if (handler != null)
                    {
                        handler(this, inventoryItemEventArgs);
                    }
                }
                else
                {
                    dispatcher.BeginInvoke(new Action(() =>
                    {
                        var handler = ItemChanged;
                        if (handler != null)
                        {
                            handler(this, inventoryItemEventArgs);
                        }
                    }));
                }
            }
            catch (Exception ex)
            {
                logger.Error(ex, $"Error triggering OnAllItemsChanged for item: {item?.Id}");
            }
        }
        #endregion

        /// <summary>
        /// ExecutionAndPublication runs the constructor once even if several threads ask for the
        /// instance at the same time.
        /// </summary>
        private static readonly Lazy<InventoryService> LazyInstance = new Lazy<InventoryService>(
           () => new InventoryService(), LazyThreadSafetyMode.ExecutionAndPublication);
        public static class Config
        {
            /// <summary>
            /// These are static and settable, so a change applies to every cache at once; IsExpired
            /// reads CacheExpiry on each check.
            /// </summary>
            public static TimeSpan CacheExpiry { get; set; } = TimeSpan.FromMinutes(5);
            public static int BatchSize { get; set; } = 100;
            public static bool UseParallelProcessing { get; set; } = true;
            public static int MaxDegreeOfParallelism { get; set; } = Environment.ProcessorCount;
        }
        private class CacheStore
        {
            public ObservableCollection<Items> Items { get; set; }
            public ObservableCollection<Items> FilteredItems { get; set; }
            public IEnumerable<Item_uom> UomItems { get; set; }
            public List<Item_Bundle> ItemBundleCollection { get; set; }
            public List<sales_quicklink> QuickLinks { get; set; }
            public List<Item_groups> ItemsGroups { get; set; }
            public List<Unit_type> UnitType { get; set; }
            public DateTime? LastRefreshed { get; set; }

            public bool IsExpired
            {
                get
                {
                    // A store that was never refreshed, or was released, counts as expired.
                    if (!LastRefreshed.HasValue)
                        return true;

                    // With expiry at 5 minutes and a refresh at 10:00, the store counts as expired
                    // from exactly 10:05, because the comparison uses >=.
                    return DateTime.Now - LastRefreshed.Value >= Config.CacheExpiry;
                }
            }

            public void ReleaseCollections()
            {
                // Items and QuickLinks are dropped, so the next load reads those of the company then open.
                Items = null;
                // The remaining collections are cleared in place rather than replaced, so anything
                // still holding them sees them empty.
                FilteredItems?.Clear();
                ItemBundleCollection?.Clear();
                QuickLinks = null;
                ItemsGroups?.Clear();
                UnitType?.Clear();
                UomItems = null;
                // Clearing LastRefreshed makes IsExpired report true until the next refresh.
                LastRefreshed = null;
            }
        }
    }
}
