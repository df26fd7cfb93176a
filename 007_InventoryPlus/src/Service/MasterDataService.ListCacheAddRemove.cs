/*
 * Keeps the in-memory master-data cache in step with single-record changes: each Add method
 * inserts one record into its list under cache.MasterData unless a record with the same key is
 * already there, and each Remove method deletes every record whose key matches. Every method first
 * re-runs itself on the WPF application dispatcher thread, then changes the lists while holding
 * syncRoot, so it is serialized with any other code that locks the same object. An insertion, or
 * any removal pass, stamps cache.CachedAt with local time. Nothing changes while cache.MasterData
 * is null; Add methods create a missing list, while Remove methods skip it.
 */
using System;
using System.Windows;
using Common;
using NLog;
using System.Collections.Generic;
using System.Linq;
using Business.Data;

namespace InventoryPlus.Service
{
    public sealed partial class MasterDataService : IMasterDataService, IDisposable
    {
        /// <summary>
        /// Appends a location keyed by Lid. Example: with Lids 5 and 7 cached, adding Lid 7 leaves
        /// the list and CachedAt untouched, while adding Lid 9 appends it and stamps CachedAt.
        /// </summary>
        public void AddLocationToCache(Locations location)
        {
            try
            {
                // Called off the UI thread, the method hands itself to the dispatcher. Invoke is
                // synchronous, so the caller waits until the cache is updated. If
                // Application.Current is null, this line throws, and the catch below receives the
                // exception.
                if (!Application.Current.Dispatcher.CheckAccess())
                {
                    // The re-entered call runs on the dispatcher thread, passes CheckAccess, and
                    // does the real work, so this early return skips a second execution.
                    Application.Current.Dispatcher.Invoke(() => AddLocationToCache(location));
                    return;
                }
                // The lock is taken only after marshalling, so the dispatcher thread is never
                // blocked waiting for a background thread that holds syncRoot while it calls
                // Invoke.
                lock (syncRoot)
                {
                    // With no MasterData loaded there is nowhere to add to, so the record is
                    // silently dropped rather than creating a partial cache.
                    if (cache.MasterData != null)
                    {
                        // The list is created on first use, so the first add to an empty cache
                        // succeeds.
                        if (cache.MasterData.Locations == null)
                            cache.MasterData.Locations = new List<Locations>();
                        // Any runs the lambda once per cached item. A null location therefore
                        // throws only when the list already has entries; on an empty list it is
                        // appended.
                        if (cache.MasterData.Locations.Any(x => x.Lid == location.Lid) == false)
                        {
                            cache.MasterData.Locations.Add(location);
                            // CachedAt moves only when the list actually changed, not when a
                            // duplicate is ignored.
                            cache.CachedAt = DateTime.Now;
                        }
                    }
                }
            }
            catch (Exception ex) { logger.HandleExceptions(ex, "Exception while Adding Location to Cache"); }
        }
        /// <summary>
        /// Removes every location whose Lid equals locationId. An unknown id removes nothing and
        /// raises no error.
        /// </summary>
        public void RemoveLocationFromCache(long locationId)
        {
            try
            {
                if (!Application.Current.Dispatcher.CheckAccess())
                {
                    Application.Current.Dispatcher.Invoke(() => RemoveLocationFromCache(locationId));
                    return;
                }
                lock (syncRoot)
                {
                    // A missing list is not created here, because there is nothing to remove from
                    // it.
                    if (cache.MasterData != null && cache.MasterData.Locations != null)
                    {
                        // RemoveAll deletes every match, so duplicates that entered the list
                        // another way are removed too.
                        cache.MasterData.Locations.RemoveAll(x => x.Lid == locationId);
                        // CachedAt is stamped even when RemoveAll matched nothing.
                        cache.CachedAt = DateTime.Now;
                        if (Config.LogCacheOperations)
                            logger.Debug("Location deleted from master cache" + locationId);
                    }
                }
            }
            catch (Exception ex) { logger.HandleExceptions(ex, "Exception while deleting Location from Cache"); }
        }

        /// <summary>
        /// Works like AddLocationToCache but on LabelInfos, with duplicates detected by Lid.
        /// </summary>
        public void AddLabelInfoToCache(Label_Info labelInfo)
        {
            try
            {
                if (!Application.Current.Dispatcher.CheckAccess())
                {
                    Application.Current.Dispatcher.Invoke(() => AddLabelInfoToCache(labelInfo));
                    return;
                }
                lock (syncRoot)
                {
                    if (cache.MasterData != null)
                    {
                        if (cache.MasterData.LabelInfos == null)
                            cache.MasterData.LabelInfos = new List<Label_Info>();
                        // Duplicates are judged by Lid, whereas RemoveLabelInfoFromCache matches
                        // on Lable_Name, so two labels with different Lids and the same name can
                        // both be cached and are removed together.
                        if (cache.MasterData.LabelInfos.Any(x => x.Lid == labelInfo.Lid) == false)
                        {
                            cache.MasterData.LabelInfos.Add(labelInfo);
                            cache.CachedAt = DateTime.Now;
                        }
                    }
                }
            }
            catch (Exception ex) { logger.HandleExceptions(ex, "Exception while Label Information to Cache"); }
        }
        /// <summary>
        /// Deletes every cached label whose Lable_Name equals the argument; a name no entry has
        /// leaves the list unchanged.
        /// </summary>
        public void RemoveLabelInfoFromCache(string Lable_Name)
        {
            try
            {
                if (!Application.Current.Dispatcher.CheckAccess())
                {
                    Application.Current.Dispatcher.Invoke(() => RemoveLabelInfoFromCache(Lable_Name));
                    return;
                }
                lock (syncRoot)
                {
                    if (cache.MasterData != null && cache.MasterData.LabelInfos != null)
                    {
                        // Matching uses the == operator on Lable_Name, so every entry that
                        // compares equal to the argument is dropped in one pass.
                        cache.MasterData.LabelInfos.RemoveAll(x => x.Lable_Name == Lable_Name);
                        cache.CachedAt = DateTime.Now;
                        if (Config.LogCacheOperations)
                            logger.Debug("Label Information " + Lable_Name + " Removed From MasterCache");
                    }
                }
            }
            catch (Exception ex) { logger.HandleExceptions(ex, "Exception while deleting Location from Cache"); }
        }
        /// <summary>
        /// Same add pattern applied to LayoutInfos, with Lid as the key.
        /// </summary>
        public void AddLayoutInfoToCache(Layout_Info layoutInfo)
        {
            try
            {
                if (!Application.Current.Dispatcher.CheckAccess())
                {
                    Application.Current.Dispatcher.Invoke(() => AddLayoutInfoToCache(layoutInfo));
                    return;
                }
                lock (syncRoot)
                {
                    if (cache.MasterData != null)
                    {
                        if (cache.MasterData.LayoutInfos == null)
                            cache.MasterData.LayoutInfos = new List<Layout_Info>();
                        if (cache.MasterData.LayoutInfos.Any(x => x.Lid == layoutInfo.Lid) == false)
                        {
                            cache.MasterData.LayoutInfos.Add(layoutInfo);
                            cache.CachedAt = DateTime.Now;
                        }
                    }
                }
            }
            catch (Exception ex) { logger.HandleExceptions(ex, "Exception while Label Information to Cache"); }
        }
        /// <summary>
        /// Removes every LayoutInfos entry whose Lid equals layoutId. The dispatcher, lock and null
        /// checks work as in the location removal.
        /// </summary>
        public void RemoveLayoutInfoFromCache(long layoutId)
        {
            try
            {
                if (!Application.Current.Dispatcher.CheckAccess())
                {
                    Application.Current.Dispatcher.Invoke(() => RemoveLayoutInfoFromCache(layoutId));
                    return;
                }
                lock (syncRoot)
                {
                    if (cache.MasterData != null && cache.MasterData.LayoutInfos != null)
                    {
                        cache.MasterData.LayoutInfos.RemoveAll(x => x.Lid == layoutId);
                        cache.CachedAt = DateTime.Now;
                        if (Config.LogCacheOperations)
                            logger.Debug("Layout_Info deleted from master cache" + layoutId);
                    }
                }
            }
            catch (Exception ex) { logger.HandleExceptions(ex, "Exception while deleting Layout_Info from Cache"); }
        }

        /// <summary>
        /// Adds to the Custom_field_master list; uniqueness is on Cfid rather than Lid.
        /// </summary>
        public void AddCustomFieldMasterToCache(Custom_field_master customField)
        {
            try
            {
                if (!Application.Current.Dispatcher.CheckAccess())
                {
                    Application.Current.Dispatcher.Invoke(() => AddCustomFieldMasterToCache(customField));
                    return;
                }
                lock (syncRoot)
                {
                    if (cache.MasterData != null)
                    {
                        if (cache.MasterData.Custom_field_master == null)
                            cache.MasterData.Custom_field_master = new List<Custom_field_master>();
                        // If an entry with the same Cfid already exists, the incoming object is
                        // not added, so the cached copy stays as it was even when other fields
                        // differ.
                        if (cache.MasterData.Custom_field_master.Any(x => x.Cfid == customField.Cfid) == false)
                        {
                            cache.MasterData.Custom_field_master.Add(customField);
                            cache.CachedAt = DateTime.Now;
                        }
                    }
                }
            }
            catch (Exception ex) { logger.HandleExceptions(ex, "Exception while Adding Custom_field_master to Cache"); }
        }
        /// <summary>
        /// Removes all custom field entries with a matching Cfid and stamps CachedAt whenever the
        /// list exists.
        /// </summary>
        public void RemoveCustomFieldMasterFromCache(long customFieldId)
        {
            try
            {
                if (!Application.Current.Dispatcher.CheckAccess())
                {
                    Application.Current.Dispatcher.Invoke(() => RemoveCustomFieldMasterFromCache(customFieldId));
                    return;
                }
                lock (syncRoot)
                {
                    if (cache.MasterData != null && cache.MasterData.Custom_field_master != null)
                    {
                        cache.MasterData.Custom_field_master.RemoveAll(x => x.Cfid == customFieldId);
                        cache.CachedAt = DateTime.Now;
                        if (Config.LogCacheOperations)
                            logger.Debug("Custom_field_master deleted from master cache" + customFieldId);
                    }
                }
            }
            catch (Exception ex) { logger.HandleExceptions(ex, "Exception while deleting Custom_field_master from Cache"); }
        }

        /// <summary>
        /// Adds a price record keyed by PriceId, following the same dispatcher-then-lock sequence
        /// as the other Add methods.
        /// </summary>
        public void AddPriceInformationToCache(Price_Informations priceInfo)
        {
            try
            {
                if (!Application.Current.Dispatcher.CheckAccess())
                {
                    Application.Current.Dispatcher.Invoke(() => AddPriceInformationToCache(priceInfo));
                    return;
                }
                lock (syncRoot)
                {
                    if (cache.MasterData != null)
                    {
                        if (cache.MasterData.PriceInformations == null)
                            cache.MasterData.PriceInformations = new List<Price_Informations>();
                        // Example: with PriceIds 1 and 2 cached, adding another PriceId 2 is
                        // ignored, and adding PriceId 3 makes the list 1, 2, 3.
                        if (cache.MasterData.PriceInformations.Any(x => x.PriceId == priceInfo.PriceId) == false)
                        {
                            cache.MasterData.PriceInformations.Add(priceInfo);
                            cache.CachedAt = DateTime.Now;
                        }
                    }
                }
            }
            catch (Exception ex) { logger.HandleExceptions(ex, "Exception while Adding PriceInformation to Cache"); }
        }
        /// <summary>
        /// Removes every price record whose PriceId equals priceInfoId. A null PriceInformations
        /// list or MasterData makes this a no-op without a timestamp change.
        /// </summary>
        public void RemovePriceInformationFromCache(long priceInfoId)
        {
            try
            {
                if (!Application.Current.Dispatcher.CheckAccess())
                {
                    Application.Current.Dispatcher.Invoke(() => RemovePriceInformationFromCache(priceInfoId));
                    return;
                }
                lock (syncRoot)
                {
                    if (cache.MasterData != null && cache.MasterData.PriceInformations != null)
                    {
                        // The removal happens under syncRoot on the dispatcher thread, like every
                        // other change to these lists.
                        cache.MasterData.PriceInformations.RemoveAll(x => x.PriceId == priceInfoId);
                        cache.CachedAt = DateTime.Now;
                        if (Config.LogCacheOperations)
                            logger.Debug("PriceInformation deleted from master cache" + priceInfoId);
                    }
                }
            }
            catch (Exception ex) { logger.HandleExceptions(ex, "Exception while deleting PriceInformation from Cache"); }
        }
        /// <summary>
        /// Adds a tax record keyed by TaxID, creating TaxInformations on first use, exactly as the
        /// other Add methods do.
        /// </summary>
        public void AddTaxInformationToCache(Tax_Informations taxInfo)
        {
            try
            {
                if (!Application.Current.Dispatcher.CheckAccess())
                {
                    Application.Current.Dispatcher.Invoke(() => AddTaxInformationToCache(taxInfo));
                    return;
                }
                lock (syncRoot)
                {
                    if (cache.MasterData != null)
                    {
                        if (cache.MasterData.TaxInformations == null)
                            cache.MasterData.TaxInformations = new List<Tax_Informations>();
                        // A record is appended only when no cached entry shares its TaxID, so
                        // calling this twice with the same TaxID stores it once.
                        if (cache.MasterData.TaxInformations.Any(x => x.TaxID == taxInfo.TaxID) == false)
                        {
                            cache.MasterData.TaxInformations.Add(taxInfo);
                            cache.CachedAt = DateTime.Now;
                        }
                    }
                }
            }
            catch (Exception ex) { logger.HandleExceptions(ex, "Exception while Adding TaxInformation to Cache"); }
        }
    }
}
