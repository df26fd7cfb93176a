/*
 * Keeps the cache's lists of item bundles, item groups and unit types in step with single-record
 * changes. Each add, update and remove method checks the UI dispatcher's thread first; when called
 * from another thread, it re-invokes itself there synchronously and returns, so every list change
 * runs on the dispatcher thread. Adds skip any id already present, updates replace by id or drop
 * records flagged deleted, and lookups return an empty object rather than null. LastRefreshed on
 * the shared cache is reset only when a list actually changes.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Net.Http;
using System.ServiceModel;
using System.Windows;
using Business.Data;
using NLog;
using System.Linq;
using CsvHelper;
using CsvHelper.Configuration;
using System.IO.Compression;
using System.Security.Cryptography;
using System.Xml.Linq;
using System.Web.Script.Serialization;
using System.Xml.Serialization;
using System.Runtime.Remoting.Contexts;

namespace InventoryPlus.Service
{
    public sealed partial class InventoryService : IInventoryService, IDisposable
    {
        #region Cache Methods

        /// <summary>
        /// Appends the bundle only when no cached bundle has the same bundle_id; a duplicate id
        /// leaves the cached copy untouched, so replacing one needs UpdateItemBundleInCache.
        /// </summary>
        public void AddItemBundleToCache(Item_Bundle bundle)
        {
            try
            {
                // Dispatcher.Invoke runs this same method again on the UI thread and blocks the
                // caller until it finishes; the early return stops the body from also running on
                // the calling thread.
                if (!Application.Current.Dispatcher.CheckAccess())
                {
                    Application.Current.Dispatcher.Invoke(() => AddItemBundleToCache(bundle));
                    return;
                }

                // The list is created lazily here, whereas the update and remove methods simply
                // return while it is still null.
                if (cache.ItemBundleCollection == null)
                    cache.ItemBundleCollection = new List<Item_Bundle>();

                if (!cache.ItemBundleCollection.Any(b => b.bundle_id == bundle.bundle_id))
                {
                    cache.ItemBundleCollection.Add(bundle);
                    cache.LastRefreshed = DateTime.Now;
                    logger.Debug("Item bundle added to cache: {0} (ID: {1})", bundle.bundle_name, bundle.bundle_id);
                }
            }
            catch (Exception ex)
            {
                // Null-conditional access keeps the log call itself from throwing on a null
                // bundle; the exception is then rethrown so callers still see the failure.
                logger.Error(ex, "Error adding item bundle to cache: {0} (ID: {1})", bundle?.bundle_name, bundle?.bundle_id);
                throw;
            }
        }

        /// <summary>
        /// Works as an upsert keyed by bundle_id with deletion folded in: a match is removed or
        /// replaced, and no match is appended unless it is flagged deleted.
        /// </summary>
        public void UpdateItemBundleInCache(Item_Bundle bundle)
        {
            try
            {
                if (!Application.Current.Dispatcher.CheckAccess())
                {
                    Application.Current.Dispatcher.Invoke(() => UpdateItemBundleInCache(bundle));
                    return;
                }

                // An update that arrives before the list exists is dropped rather than starting a
                // new list.
                if (cache.ItemBundleCollection == null) return;

                var existingBundle = cache.ItemBundleCollection.FirstOrDefault(b => b.bundle_id == bundle.bundle_id);
                if (existingBundle != null)
                {
                    // Replacing by index keeps the bundle at its original position instead of
                    // moving it to the end.
                    var index = cache.ItemBundleCollection.IndexOf(existingBundle);

                    // Either deletion flag is enough. Example: cached bundle id 5 sits at index 2
                    // and the incoming copy has is_deleted true, so RemoveAt(2) drops it and later
                    // entries shift down by one.
                    if (bundle.IsDeleted || bundle.is_deleted)
                    {
                        // Remove from collection
                        cache.ItemBundleCollection.RemoveAt(index);
                        logger.Debug("Item bundle removed from cache: {0} (ID: {1})", bundle.bundle_name, bundle.bundle_id);
                    }
                    else
                    {
                        // Update existing
                        cache.ItemBundleCollection[index] = bundle;
                        logger.Debug("Item bundle updated in cache: {0} (ID: {1})", bundle.bundle_name, bundle.bundle_id);
                    }

                    // Stamped for both removal and replacement; an unknown bundle that arrives
                    // already deleted changes nothing, so it leaves the timestamp alone.
                    cache.LastRefreshed = DateTime.Now;
                }
                else if (!bundle.IsDeleted && !bundle.is_deleted)
                {
                    // Add new bundle if it doesn't exist and isn't deleted
                    cache.ItemBundleCollection.Add(bundle);
                    cache.LastRefreshed = DateTime.Now;
                    logger.Debug("New item bundle added to cache: {0} (ID: {1})", bundle.bundle_name, bundle.bundle_id);
                }
            }
            catch (Exception ex)
            {
                logger.Error(ex, "Error updating item bundle in cache: {0} (ID: {1})", bundle?.bundle_name, bundle?.bundle_id);
                throw;
            }
        }

        /// <summary>
        /// Removes only the first bundle whose id matches; a missing id or a null list leaves both
        /// the cache and LastRefreshed unchanged.
        /// </summary>
        public void RemoveItemBundleFromCache(long bundleId)
        {
            try
            {
                if (!Application.Current.Dispatcher.CheckAccess())
                {
                    Application.Current.Dispatcher.Invoke(() => RemoveItemBundleFromCache(bundleId));
                    return;
                }

                if (cache.ItemBundleCollection == null) return;

                var bundle = cache.ItemBundleCollection.FirstOrDefault(b => b.bundle_id == bundleId);
                if (bundle != null)
                {
                    cache.ItemBundleCollection.Remove(bundle);
                    cache.LastRefreshed = DateTime.Now;
                    logger.Debug("Item bundle removed from cache by ID: {0} (ID: {1})", bundle.bundle_name, bundleId);
                }
            }
            catch (Exception ex)
            {
                logger.Error(ex, "Error removing item bundle from cache (ID: {0})", bundleId);
                throw;
            }
        }

        /// <summary>
        /// Read-only lookup with no dispatcher hop. It never returns null: a miss, a null list or
        /// an error all yield a new default Item_Bundle, so callers must inspect its fields to tell
        /// a hit from a miss.
        /// </summary>
        public Item_Bundle GetItemBundleById(long bundleId)
        {
            try
            {
                var bundles = cache.ItemBundleCollection;
                return bundles?.FirstOrDefault(b => b.bundle_id == bundleId) ?? new Item_Bundle();
            }
            catch (Exception ex)
            {
                // Unlike the mutating methods, errors here are logged and swallowed rather than
                // rethrown.
                logger.Error(ex, "Error getting item bundle by ID from cache: {0}", bundleId);
                return new Item_Bundle();
            }
        }

        // Item Groups Cache Methods
        public void AddItemsGroupToCache(Item_groups group)
        {
            // Same flow as the bundle add: hop to the dispatcher thread, create the list if it is
            // null, and skip a group_id that is already cached.
            try
            {
                if (!Application.Current.Dispatcher.CheckAccess())
                {
                    Application.Current.Dispatcher.Invoke(() => AddItemsGroupToCache(group));
                    return;
                }

                if (cache.ItemsGroups == null)
                    cache.ItemsGroups = new List<Item_groups>();

                if (!cache.ItemsGroups.Any(g => g.group_id == group.group_id))
                {
                    cache.ItemsGroups.Add(group);
                    // A new group also goes into SessionProvider.Current.ItemGroups, so the
                    // session list and the cache gain it together; the update and remove methods
                    // below change the cache list only.
                    SessionProvider.Current.ItemGroups.Add(group);
                    cache.LastRefreshed = DateTime.Now;
                    logger.Debug("Items group added to cache: {0} (ID: {1})", group.group_name, group.group_id);
                }
            }
            catch (Exception ex)
            {
                logger.Error(ex, "Error adding items group to cache: {0} (ID: {1})", group?.group_name, group?.group_id);
                throw;
            }
        }

        public void UpdateItemsGroupInCache(Item_groups group)
        {
            try
            {
                if (!Application.Current.Dispatcher.CheckAccess())
                {
                    Application.Current.Dispatcher.Invoke(() => UpdateItemsGroupInCache(group));
                    return;
                }

                if (cache.ItemsGroups == null) return;

                var existingGroup = cache.ItemsGroups.FirstOrDefault(g => g.group_id == group.group_id);
                if (existingGroup != null)
                {
                    var index = cache.ItemsGroups.IndexOf(existingGroup);

                    // Groups are checked against IsDeleted alone, whereas bundles also look at
                    // is_deleted.
                    if (group.IsDeleted)
                    {
                        // Remove from collection
                        cache.ItemsGroups.RemoveAt(index);
                        logger.Debug("Items group removed from cache: {0} (ID: {1})", group.group_name, group.group_id);
                    }
                    else
                    {
                        // Update existing
                        cache.ItemsGroups[index] = group;
                        logger.Debug("Items group updated in cache: {0} (ID: {1})", group.group_name, group.group_id);
                    }

                    // Set after either branch above, but not when a deleted group is unknown to
                    // the cache.
                    cache.LastRefreshed = DateTime.Now;
                }
                else if (!group.IsDeleted)
                {
                    // Add new group if it doesn't exist and isn't deleted
                    cache.ItemsGroups.Add(group);
                    cache.LastRefreshed = DateTime.Now;
                    logger.Debug("New items group added to cache: {0} (ID: {1})", group.group_name, group.group_id);
                }
            }
            catch (Exception ex)
            {
                logger.Error(ex, "Error updating items group in cache: {0} (ID: {1})", group?.group_name, group?.group_id);
                throw;
            }
        }

        public void RemoveItemsGroupFromCache(long groupId)
        {
            try
            {
                if (!Application.Current.Dispatcher.CheckAccess())
                {
                    Application.Current.Dispatcher.Invoke(() => RemoveItemsGroupFromCache(groupId));
                    return;
                }

                if (cache.ItemsGroups == null) return;

                // Only the first group with this id is removed; if none matches, nothing is logged
                // or stamped.
                var group = cache.ItemsGroups.FirstOrDefault(g => g.group_id == groupId);
                if (group != null)
                {
                    cache.ItemsGroups.Remove(group);
                    cache.LastRefreshed = DateTime.Now;
                    logger.Debug("Items group removed from cache by ID: {0} (ID: {1})", group.group_name, groupId);
                }
            }
            catch (Exception ex)
            {
                logger.Error(ex, "Error removing items group from cache (ID: {0})", groupId);
                throw;
            }
        }
        
        public Item_groups GetItemsGroupById(long groupId)
        {
            try
            {
                var groups = cache.ItemsGroups;
                // Like the bundle lookup, a miss or a null list returns a fresh empty Item_groups
                // rather than null.
                return groups?.FirstOrDefault(g => g.group_id == groupId) ?? new Item_groups();
            }
            catch (Exception ex)
            {
                // The exception is logged and the caller still receives an empty object, never an
                // exception.
                logger.Error(ex, "Error getting items group by ID from cache: {0}", groupId);
                return new Item_groups();
            }
        }

        // Unit Type Cache Methods
        public void AddUnitTypeToCache(Unit_type unitType)
        {
            try
            {
                // Marshals to the dispatcher thread in the same way as the bundle and group
                // methods.
                if (!Application.Current.Dispatcher.CheckAccess())
                {
                    Application.Current.Dispatcher.Invoke(() => AddUnitTypeToCache(unitType));
                    return;
                }

                if (cache.UnitType == null)
                    cache.UnitType = new List<Unit_type>();

                // Dedupes on unit_type_id, so a second unit type with the same id is ignored
                // rather than replacing the cached one.
                if (!cache.UnitType.Any(u => u.unit_type_id == unitType.unit_type_id))
                {
                    cache.UnitType.Add(unitType);
                    // The unit type is mirrored into SessionProvider.Current.UnitTypes in the same
                    // step, keeping the session list aligned with the cache for additions.
                    SessionProvider.Current.UnitTypes.Add(unitType);
                    cache.LastRefreshed = DateTime.Now;
                    logger.Debug("Unit type added to cache: {0} (ID: {1})", unitType.unit_type_desc, unitType.unit_type_id);
                }
            }
            catch (Exception ex)
            {
                // unit_type_desc and unit_type_id are read null-safely so a null argument still
                // produces a log entry before the rethrow.
                logger.Error(ex, "Error adding unit type to cache: {0} (ID: {1})", unitType?.unit_type_desc, unitType?.unit_type_id);
                throw;
            }
        }
        #endregion
    }
}
