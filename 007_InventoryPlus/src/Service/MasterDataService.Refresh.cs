/*
 * Refreshes the cached master data set and serves parts of it to callers. RefreshMasterDataAsync
 * skips work while the cache is valid; otherwise it takes loadLock, cancels any earlier load's
 * token source, loads a new set, stores it with a timestamp and applies it. The getters read
 * through GetMasterDataSetAsync and turn missing lists into empty ones. The tax getter can reload
 * just the tax list from the repository router and restamp the cache time under syncRoot. Every
 * method logs an error and rethrows it.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using System.Diagnostics;
using Business.Data;
using NLog;

namespace InventoryPlus.Service
{
    /// <summary>
    /// Implementation of master data service
    /// </summary>
    public sealed partial class MasterDataService : IMasterDataService, IDisposable
    {
        /// <summary>
        /// Refreshes master data asynchronously
        /// </summary>
        public async Task RefreshMasterDataAsync(bool forceReload = false, CancellationToken cancellationToken = default(CancellationToken))
        {
            // This lock-free check only spares most callers a wait on loadLock; it is repeated
            // once the lock is held, because another caller may have finished a refresh meanwhile.
            if (!forceReload && this.IsCacheValid)
            {
                if (MasterDataService.Config.LogCacheOperations)
                {
                    this.logger.Trace("e116_refresh_concurrent_blocked");
                }

                return;
            }

            // The wait sits before the try, so a caller cancelled while waiting never reaches the
            // finally and never releases a lock it does not hold.
            await this.loadLock.WaitAsync(cancellationToken);
            try
            {
                try
                {
                    if (!forceReload && this.IsCacheValid)
                    {
                        if (MasterDataService.Config.LogCacheOperations)
                        {
                            this.logger.Trace("Master data cache is valid, refresh skipped");
                        }

                        return;
                    }

                    this.isLoading = true;
                    Stopwatch watch = Stopwatch.StartNew();
                    this.logger.Debug("MSYS_312");
                    // Any earlier source is cancelled so that work still tied to its token stops
                    // before a new load starts.
                    CancellationTokenSource previousSource = this.cancellationSource;
                    if (previousSource != null)
                    {
                        previousSource.Cancel();
                    }
                    
                    // With a linked source, this load stops either when the caller cancels or when
                    // a later refresh cancels this source.
                    this.cancellationSource = CancellationTokenSource.CreateLinkedTokenSource(new CancellationToken[]
                    {
                        cancellationToken
                    });
                    
                    MasterDataSet masterData = await this.LoadMasterDataSetAsync(this.cancellationSource.Token);
                    // A null result leaves the cache untouched, and the timing is then logged at
                    // Info instead of Debug.
                    if (masterData != null)
                    {
                        // The cache and CachedAt are set before the data is applied, so a failure
                        // in ApplyMasterDataAsync still leaves the new set cached.
                        this.cache.MasterData = masterData;
                        this.cache.CachedAt = DateTime.Now;
                        await this.ApplyMasterDataAsync(masterData, this.cancellationSource.Token);
                    
                        watch.Stop();
                        this.logger.Debug(string.Format("MSYS_313 - {0}", watch.Elapsed));
                        return;
                    }

                    watch.Stop();
                    this.logger.Info(string.Format("MSYS_313 - {0}", watch.Elapsed));
                }
                catch (OperationCanceledException)
                {
                    this.logger.Debug("MSYS_314");
                    throw;
                }
                catch (Exception ex)
                {
                    this.logger.Error(ex, "MSYS_731");
                    throw;
                }
            }
            finally
            {
                // This runs on every exit after the lock was taken, including the early return and
                // rethrown exceptions, so the next caller can enter.
                this.isLoading = false;
                this.loadLock.Release();
            }
        }

        public async Task<List<Tax_Informations>> GetTaxInformationsAsync(bool forceReload = false)
        {
            try
            {
                // Here false is passed whatever forceReload is; forceReload reloads only the tax
                // list below, not the whole set.
                MasterDataSet masterDataSet = await this.GetMasterDataSetAsync(false);
                if (forceReload)
                {
                    // The fresh tax list replaces the old one on the set returned above.
                    MasterDataSet target = masterDataSet;
                    IEnumerable<Tax_Informations> taxInformations = await RepositoryServiceRouter.Instance.GetTaxInformationsAsync("InventoryPlus.Service");
                    target.TaxInformations = taxInformations.ToList<Tax_Informations>();
                    lock (this.syncRoot)
                    {
                        // CachedAt is restamped under syncRoot after the tax list swap.
                        this.cache.CachedAt = DateTime.Now;
                        if (MasterDataService.Config.LogCacheOperations)
                        {
                            this.logger.Trace("MSYS_411");
                        }
                    }
                }

                List<Tax_Informations> result = masterDataSet.TaxInformations;
                // A null list becomes a new empty list, so callers never receive null.
                if (result == null)
                {
                    result = new List<Tax_Informations>();
                }
                return result;
            }
            catch (Exception ex)
            {
                this.logger.Error(ex, "MSYS_2428");
                throw;
            }
        }

        public async Task<List<Reports_Info>> GetReports_InfoAsync(bool forceReload = false)
        {
            try
            {
                MasterDataSet masterDataSet = await this.GetMasterDataSetAsync(forceReload);
                // Either a null set or a null list yields an empty list.
                List<Reports_Info> result = (masterDataSet != null) ? masterDataSet.ReportsInfo : null;
                if (result == null)
                {
                    result = new List<Reports_Info>();
                }
                return result;
            }
            catch (Exception ex)
            {
                this.logger.Error(ex, "MSYS_2462");
                throw;
            }
        }

        public async Task<SMS_Settings> GetSMS_SettingsAsync(bool forceReload = false)
        {
            SMS_Settings result;
            try
            {
                MasterDataSet masterDataSet = await this.GetMasterDataSetAsync(forceReload);
                // Unlike the list getters, this returns null when the set or its SMS settings are
                // missing.
                result = ((masterDataSet != null) ? masterDataSet.SmsSettings : null);
            }
            catch (Exception ex)
            {
                this.logger.Error(ex, "MSYS_2479");
                throw;
            }
            return result;
        }
    }
}
