/*
 * Exposes typed master-data lists (layouts, locations, labels, prices, payment modes and reports).
 * Each getter loads a MasterDataSet through GetMasterDataSetAsync and asks it for one list. Four
 * of the getters pass forceReload straight through, so a reload rebuilds the whole set. The price
 * and payment getters instead load the set without reloading. When forceReload is true they
 * refetch only their own list from RepositoryServiceRouter, store it on the loaded set, and stamp
 * cache.CachedAt under the syncRoot lock. A null list is replaced by an empty one, and any
 * exception is logged with the method's tag and rethrown unchanged.
 */
namespace InventoryPlus.Service
{
    //MasterDataService.cs

    using Business.Data;
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Threading.Tasks;

    /// <summary>
    /// Service class for managing MasterDataSet caching and retrieval
    /// </summary>
    public sealed partial class MasterDataService : IMasterDataService, IDisposable
    {

        /// <summary>
        /// Returns an empty list instead of null when the set or its layout list is missing, so
        /// callers can enumerate the result directly. The bare throw in the catch rethrows the
        /// original exception after logging, keeping its stack trace.
        /// </summary>
        public async Task<List<Layout_Info>> GetMasterDataLayout(bool forceReload = false)
        {
            try
            {
                MasterDataSet masterData = await GetMasterDataSetAsync(forceReload);
                var result = masterData?.GetMasterDataLayout();
                return result ?? new List<Layout_Info>();
            }
            catch (Exception ex)
            {
                logger.Error(ex, "@MasterDataService.GetMasterDataLayout");
                throw;
            }
        }

        public async Task<List<Locations>> GetMasterDataLocation(bool forceReload = false)
        {
            try
            {
                MasterDataSet masterData = await GetMasterDataSetAsync(forceReload);
                var result = masterData?.GetMasterDataLocation();
                return result ?? new List<Locations>();
            }
            catch (Exception ex)
            {
                logger.Error(ex, "@MasterDataService.GetMasterDataLocation");
                throw;
            }
        }

        public async Task<List<Label_Info>> GetMasterDataLabel(bool forceReload = false)
        {
            try
            {
                MasterDataSet masterData = await GetMasterDataSetAsync(forceReload);
                var result = masterData?.GetMasterDataLabel();
                return result ?? new List<Label_Info>();
            }
            catch (Exception ex)
            {
                logger.Error(ex, "@MasterDataService.GetMasterDataLabel");
                throw;
            }
        }



        public async Task<List<Price_Informations>> GetPriceListAsync(bool forceReload = false)
        {
            try
            {
                // Passes false regardless of forceReload, so the whole set is never rebuilt here;
                // only the price list is refreshed in the block below.
                MasterDataSet _SqlMasterDataSet = await GetMasterDataSetAsync(false);

                if (forceReload)
                {
                    var cachedMasterDataSet = _SqlMasterDataSet;
                    var priceInformations = await RepositoryServiceRouter.Instance.GetPriceInformationsAsync("@CachedData.GetPriceListAsync");
                    // Overwrites Price_Info on the same object that GetMasterDataSetAsync
                    // returned, so later reads of that object see the new prices.
                    cachedMasterDataSet.Price_Info = priceInformations.ToList();

                    // Only the CachedAt write and the optional log line run inside syncRoot; the
                    // list assignment above happens before the lock is taken.
                    lock (syncRoot)
                    {
                        cache.CachedAt = DateTime.Now;
                        if (Config.LogCacheOperations)
                            logger.Info(":@CachedData.GetPriceListAsync Operation");
                    }
                }

                var result = _SqlMasterDataSet.GetPriceList();
                return result ?? new List<Price_Informations>();
            }
            catch (Exception ex)
            {
                logger.Error(ex, "@MasterDataService.GetPriceListAsync");
                throw;
            }
        }

        public async Task<List<Payment_mode>> GetMasterDataPayment_Informations(bool forceReload = false)
        {
            try
            {
                MasterDataSet _SqlMasterDataSet = await GetMasterDataSetAsync(false);

                if (forceReload)
                {
                    var cachedMasterDataSet = _SqlMasterDataSet;
                    // The session's company id is appended to the tag passed to the repository
                    // call. For company 42, the tag ends in "Payment_Informations42".
                    long companyId = SessionState.Current.CompanyId;
                    var paymentModes = await RepositoryServiceRouter.Instance.GetPaymentModeAsync(" @CachedData.GetMasterDataPayment_Informations" + companyId.ToString());
                    cachedMasterDataSet.Payment_Mode = paymentModes.ToList();

                    lock (syncRoot)
                    {
                        cache.CachedAt = DateTime.Now;
                        if (Config.LogCacheOperations)
                            logger.Info("@CachedData.GetMasterDataPayment_Informations Operation :");
                    }
                }

                var result = _SqlMasterDataSet?.GetMasterDataPayment_Informations();
                return result ?? new List<Payment_mode>();
            }
            catch (Exception ex)
            {
                logger.Error(ex, "@MasterDataService.GetMasterDataPayment_Informations");
                throw;
            }
        }

        public async Task<List<Reports_Info>> GetMasterDataReports_Info(bool forceReload = false)
        {
            try
            {
                // Unlike the price and payment getters, this forwards forceReload to
                // GetMasterDataSetAsync, so a reload refreshes the whole set before the reports
                // list is read.
                var masterData = await GetMasterDataSetAsync(forceReload);
                var result = masterData?.GetMasterDataReports_Info();
                return result ?? new List<Reports_Info>();
            }
            catch (Exception ex)
            {
                logger.Error(ex, "@MasterDataService.GetMasterDataReports_Info");
                throw;
            }
        }

    }
}
