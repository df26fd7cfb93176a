/*
 * Keeps the lists inside the shared master-data cache current, either by swapping in a whole new
 * list or by adding or removing single entries by id. Each public method first checks whether it
 * is on the WPF application dispatcher thread. If not, it calls itself again on that thread and
 * waits for it to finish. It then takes the syncRoot lock before changing cache.MasterData and
 * cache.CachedAt. When no master data has been cached yet, every method does nothing. Any
 * exception is logged and not rethrown.
 */
using System;
using System.Collections.Generic;
using System.Windows;
using Business.Data;

namespace InventoryPlus.Service
{
       public sealed partial class MasterDataService : IMasterDataService, IDisposable
       {
              #region API Methods

              #region Label Methods

              /// <summary>
              ///   Updates the label information in cache.
              /// </summary>
              /// <param name="labelInfo">The label information.</param>
              public void UpdateLabelInfoInCache(List<Label_Info> labelInfo)
              {
                     // The try covers the thread hop, the lock and the write. Any failure is
                     // logged below and does not reach the caller. That includes the
                     // NullReferenceException thrown when Application.Current is null because no
                     // WPF application is running.
                     try
                     {
                            // CheckAccess returns true only on the thread that owns the
                            // application dispatcher, so every cache write in these methods ends
                            // up running on that thread.
                            if (!Application.Current.Dispatcher.CheckAccess())
                            {
                                   // Dispatcher.Invoke is synchronous, so the calling thread waits
                                   // while the UI thread runs this same method again. On that
                                   // second call CheckAccess passes and the body below runs.
                                   // Because the caller waits here, a background thread must not
                                   // call this while it holds syncRoot. If it did, the UI thread
                                   // would wait for the lock while the caller waits for the UI
                                   // thread.
                                   Application.Current.Dispatcher.Invoke(new Action(() => UpdateLabelInfoInCache(labelInfo)));
                                   // Returning keeps the body from also running on the original
                                   // thread, which would write the cache a second time from the
                                   // wrong thread.
                                   return;
                            }
                            // Locking syncRoot keeps this write from overlapping any other code
                            // that locks the same object, so the list and CachedAt change
                            // together.
                            lock (syncRoot)
                            {
                                   // A null list leaves the cached one and its timestamp as they
                                   // were, but an empty list does replace it. If MasterData has
                                   // not been built yet, the update is dropped; it is not created
                                   // here.
                                   if (cache.MasterData != null && labelInfo != null)
                                   {
                                          // The caller's list reference is stored, not copied.
                                          // Later changes the caller makes to that list therefore
                                          // show up in the cache.
                                          cache.MasterData.LabelInfo = labelInfo;
                                          // CachedAt holds local time and moves only when a list
                                          // was actually stored.
                                          cache.CachedAt = DateTime.Now;
                                          // Info logging of cache operations is switched on or off
                                          // in configuration; the update itself happens either
                                          // way.
                                          if (Config.LogCacheOperations)
                                          {
                                                 logger.Info(ResourceTable.GetString(153146));
                                          }
                                   }
                            }
                     }
                     catch (Exception ex)
                     {
                            // The error is logged under a fixed resource message and swallowed, so
                            // the caller has no way to tell that the cache was left unchanged.
                            logger.Error(ex, ResourceTable.GetString(153110));
                     }
              }

              #endregion

              #region Layout Methods

              /// <summary>
              ///   Updates the layout in cache.
              /// </summary>
              public void UpdateLayoutInfoInCache(List<Layout_Info> layoutInfo)
              {
                     try
                     {
                            // This is the same hop as in the label update: run the method again,
                            // synchronously, on the UI thread, then stop here.
                            if (!Application.Current.Dispatcher.CheckAccess())
                            {
                                   Application.Current.Dispatcher.Invoke(new Action(() => UpdateLayoutInfoInCache(layoutInfo)));
                                   return;
                            }
                            lock (syncRoot)
                            {
                                   // A null layoutInfo or missing MasterData makes this call do
                                   // nothing, and no log entry is written.
                                   if (cache.MasterData != null && layoutInfo != null)
                                   {
                                          // The whole layout list is replaced; new entries are not
                                          // merged with the old ones.
                                          cache.MasterData.LayoutInfo = layoutInfo;
                                          cache.CachedAt = DateTime.Now;
                                          if (Config.LogCacheOperations)
                                          {
                                                 logger.Info(ResourceTable.GetString(153211));
                                          }
                                   }
                            }
                     }
                     catch (Exception ex)
                     {
                            logger.Error(ex, ResourceTable.GetString(153174));
                     }
              }

              #endregion

              #region Custom Field Master Methods

              /// <summary>
              ///   Updates the custom field master in cache.
              /// </summary>
              public void UpdateCustomFieldMasterInCache(List<Custom_field_master> customFieldMaster)
              {
                     try
                     {
                            if (!Application.Current.Dispatcher.CheckAccess())
                            {
                                   Application.Current.Dispatcher.Invoke(new Action(() => UpdateCustomFieldMasterInCache(customFieldMaster)));
                                   return;
                            }
                            // Both null checks run inside the lock, so code that also locks
                            // syncRoot cannot clear MasterData between the check and the write.
                            lock (syncRoot)
                            {
                                   if (cache.MasterData != null && customFieldMaster != null)
                                   {
                                          // Custom field definitions are swapped by reference, the
                                          // same way as labels and layouts.
                                          cache.MasterData.CustomFieldMaster = customFieldMaster;
                                          cache.CachedAt = DateTime.Now;
                                          if (Config.LogCacheOperations)
                                          {
                                                 logger.Info(ResourceTable.GetString(153274));
                                          }
                                   }
                            }
                     }
                     catch (Exception ex)
                     {
                            // Each method logs its own resource key on failure, so the log shows
                            // which list failed to update.
                            logger.Error(ex, ResourceTable.GetString(153245));
                     }
              }

              #endregion

              #region Price Information Methods

              /// <summary>
              ///   Updates the price informations in cache.
              /// </summary>
              public void UpdatePriceInformationsInCache(List<Price_Informations> priceInformations)
              {
                     try
                     {
                            if (!Application.Current.Dispatcher.CheckAccess())
                            {
                                   Application.Current.Dispatcher.Invoke(new Action(() => UpdatePriceInformationsInCache(priceInformations)));
                                   return;
                            }
                            lock (syncRoot)
                            {
                                   // As with the other whole-list updates, price data is stored
                                   // only when both the cache and the new list exist.
                                   if (cache.MasterData != null && priceInformations != null)
                                   {
                                          // Any price list the cache held before is simply
                                          // replaced.
                                          cache.MasterData.PriceInformations = priceInformations;
                                          cache.CachedAt = DateTime.Now;
                                          if (Config.LogCacheOperations)
                                          {
                                                 // The message text comes from the resource table by
                                                 // key; it carries no details about the list.
                                                 logger.Info(ResourceTable.GetString(153289));
                                          }
                                   }
                            }
                     }
                     catch (Exception ex)
                     {
                            logger.Error(ex, ResourceTable.GetString(152877));
                     }
              }

              #endregion

              #region Tax Information Methods

              /// <summary>
              ///   Updates the tax informations in cache.
              /// </summary>
              public void UpdateTaxInformationsInCache(List<Tax_Informations> taxInformations)
              {
                     try
                     {
                            if (!Application.Current.Dispatcher.CheckAccess())
                            {
                                   Application.Current.Dispatcher.Invoke(new Action(() => UpdateTaxInformationsInCache(taxInformations)));
                                   return;
                            }
                            lock (syncRoot)
                            {
                                   // A null taxInformations keeps the previously cached tax list.
                                   if (cache.MasterData != null && taxInformations != null)
                                   {
                                          // The tax list is swapped whole and CachedAt is
                                          // refreshed right after, both inside the same lock.
                                          cache.MasterData.TaxInformations = taxInformations;
                                          cache.CachedAt = DateTime.Now;
                                          if (Config.LogCacheOperations)
                                          {
                                                 logger.Info(ResourceTable.GetString(152858));
                                          }
                                   }
                            }
                     }
                     catch (Exception ex)
                     {
                            logger.Error(ex, ResourceTable.GetString(152952));
                     }
              }

              #endregion

              #region Report Info Methods

              /// <summary>
              ///   Updates the reports information in cache.
              /// </summary>
              public void UpdateReportsInfoInCache(List<Reports_Info> reportsInfo)
              {
                     try
                     {
                            if (!Application.Current.Dispatcher.CheckAccess())
                            {
                                   Application.Current.Dispatcher.Invoke(new Action(() => UpdateReportsInfoInCache(reportsInfo)));
                                   return;
                            }
                            lock (syncRoot)
                            {
                                   // Report information follows the same rule: null input or no
                                   // MasterData means no change and no timestamp update.
                                   if (cache.MasterData != null && reportsInfo != null)
                                   {
                                          // Reports are replaced by reference, so the cache and
                                          // the caller share one list object.
                                          cache.MasterData.ReportsInfo = reportsInfo;
                                          cache.CachedAt = DateTime.Now;
                                          if (Config.LogCacheOperations)
                                          {
                                                 logger.Info(ResourceTable.GetString(152999));
                                          }
                                   }
                            }
                     }
                     catch (Exception ex)
                     {
                            logger.Error(ex, ResourceTable.GetString(152961));
                     }
              }

              #endregion

              #region System Parameter Methods

              /// <summary>
              ///   Adds the system parameter to cache.
              /// </summary>
              public void AddSystemParameterToCache(SystemParameter parameter)
              {
                     try
                     {
                            if (!Application.Current.Dispatcher.CheckAccess())
                            {
                                   Application.Current.Dispatcher.Invoke(new Action(() => AddSystemParameterToCache(parameter)));
                                   return;
                            }
                            lock (syncRoot)
                            {
                                   // A missing MasterData still means nothing happens. A missing
                                   // SystemParameters list, however, is created so the first
                                   // parameter can be stored.
                                   if (cache.MasterData != null)
                                   {
                                          if (cache.MasterData.SystemParameters == null)
                                          {
                                                 cache.MasterData.SystemParameters = new List<SystemParameter>();
                                          }
                                          // Ids stay unique within the cached list. A parameter
                                          // whose id is already there is ignored, and the existing
                                          // entry is not replaced by the new one.
                                          if (cache.MasterData.SystemParameters
                                                       .Exists(p => p.id == parameter.id) == false)
                                          {
                                                 cache.MasterData.SystemParameters.Add(parameter);
                                                 // CachedAt moves only when a parameter was added; a
                                                 // duplicate leaves it unchanged. Adding writes no
                                                 // info log, whatever the configuration says.
                                                 cache.CachedAt = DateTime.Now;
                                          }
                                   }
                            }
                     }
                     catch (Exception ex)
                     {
                            // An error here is logged under its own resource key and the cache is
                            // left as it was.
                            logger.Error(ex, ResourceTable.GetString(153060));
                     }
              }

              /// <summary>
              ///   Removes the system parameter from cache.
              /// </summary>
              /// <param name="parameterId">The parameter id.</param>
              public void RemoveSystemParameterFromCache(long parameterId)
              {
                     try
                     {
                            if (!Application.Current.Dispatcher.CheckAccess())
                            {
                                   Application.Current.Dispatcher.Invoke(new Action(() => RemoveSystemParameterFromCache(parameterId)));
                                   return;
                            }
                            lock (syncRoot)
                            {
                                   if (cache.MasterData != null)
                                   {
                                          // If the list was never created there is nothing to
                                          // remove, and CachedAt keeps its old value.
                                          if (cache.MasterData.SystemParameters != null)
                                          {
                                                 // The timestamp is refreshed before the removal, and
                                                 // it moves even when no entry matches the id.
                                                 cache.CachedAt = DateTime.Now;
                                                 // RemoveAll drops every entry with a matching id,
                                                 // not just the first. The id is cast to int before
                                                 // comparing. Under default unchecked arithmetic, an
                                                 // id outside the int range wraps (4294967297 becomes
                                                 // 1). Under checked arithmetic the cast throws, and
                                                 // the catch logs it.
                                                 cache.MasterData.SystemParameters
                                                          .RemoveAll(p => p.id == (int)parameterId);
                                                 if (Config.LogCacheOperations)
                                                 {
                                                        // The resource string is used as a format template,
                                                        // with the removed id as its argument.
                                                        logger.Info(string.Format(ResourceTable.GetString(153037), parameterId));
                                                 }
                                          }
                                   }
                            }
                     }
                     catch (Exception ex)
                     {
                            logger.Error(ex, ResourceTable.GetString(152637));
                     }
              }

              #endregion

              #region Branch Information Methods

              /// <summary>
              ///   Adds the branch to cache.
              /// </summary>
              public void AddBranchInfoToCache(Branch_Info branchInfo)
              {
                     try
                     {
                            if (!Application.Current.Dispatcher.CheckAccess())
                            {
                                   Application.Current.Dispatcher.Invoke(new Action(() => AddBranchInfoToCache(branchInfo)));
                                   return;
                            }
                            lock (syncRoot)
                            {
                                   if (cache.MasterData != null)
                                   {
                                          // As with system parameters, the branch list is created
                                          // on first use so the add can go ahead.
                                          if (cache.MasterData.BranchInfo == null)
                                          {
                                                 cache.MasterData.BranchInfo = new List<Branch_Info>();
                                          }
                                          // A branch is added only if no cached branch has the
                                          // same id. An existing entry with that id is kept as it
                                          // is.
                                          if (cache.MasterData.BranchInfo
                                                       .Exists(p => p.id == branchInfo.id) == false)
                                          {
                                                 // The caller's Branch_Info object itself is added,
                                                 // so later changes to it are visible in the cache.
                                                 cache.MasterData.BranchInfo.Add(branchInfo);
                                                 cache.CachedAt = DateTime.Now;
                                          }
                                   }
                            }
                     }
                     catch (Exception ex)
                     {
                            logger.Error(ex, ResourceTable.GetString(152682));
                     }
              }

              /// <summary>
              ///   Removes the branch information from cache.
              /// </summary>
              /// <param name="branchId">The branch id.</param>
              public void RemoveBranchInfoFromCache(long branchId)
              {
                     try
                     {
                            if (!Application.Current.Dispatcher.CheckAccess())
                            {
                                   Application.Current.Dispatcher.Invoke(new Action(() => RemoveBranchInfoFromCache(branchId)));
                                   return;
                            }
                            lock (syncRoot)
                            {
                                   if (cache.MasterData != null)
                                   {
                                          if (cache.MasterData.BranchInfo != null)
                                          {
                                                 // CachedAt is updated before the removal, whether or
                                                 // not any branch had this id.
                                                 cache.CachedAt = DateTime.Now;
                                                 // Every branch whose id equals the id cast to int is
                                                 // removed, so the same wrapping rule as for system
                                                 // parameters applies to large ids.
                                                 cache.MasterData.BranchInfo
                                                          .RemoveAll(p => p.id == (int)branchId);
                                                 if (Config.LogCacheOperations)
                                                 {
                                                        // The logged message is formatted with the branch id
                                                        // that was asked for, even when nothing was removed.
                                                        logger.Info(string.Format(ResourceTable.GetString(152648), branchId));
                                                 }
                                          }
                                   }
                            }
                     }
                     catch (Exception ex)
                     {
                            // Failures are logged and swallowed, so a failed removal leaves the
                            // branch in the cache without telling the caller.
                            logger.Error(ex, ResourceTable.GetString(152757));
                     }
              }

              #endregion

              #endregion
       }
}
