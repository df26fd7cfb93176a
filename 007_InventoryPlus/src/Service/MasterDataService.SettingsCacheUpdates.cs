/*
 * Replaces single sections of the in-memory master-data cache, with one public method per section
 * and the same steps in each. Every call first moves itself onto the WPF application dispatcher
 * thread with a blocking Invoke. It then takes syncRoot, swaps its section into cache.MasterData
 * and stamps cache.CachedAt. Company settings, system parameters, default settings, branch info
 * and backup details are also passed on to ServiceFactory.MasterData, while payment modes,
 * locations, SMS and email settings are not. Failures are logged and never thrown to the caller.
 */
#region Using Directives

using System;
using System.Collections.Generic;
using System.Windows;
using Business.Data;

#endregion

namespace InventoryPlus.Service
{
    public sealed partial class MasterDataService : IMasterDataService, IDisposable
    {
        #region Public Methods

        /// <summary>
        /// Replaces the cached company settings. A null argument, or a cache whose MasterData is
        /// still null, leaves everything unchanged and logs nothing.
        /// </summary>
        public void UpdateCompanySettingsInCache(company companySettings)
        {
            // The catch below turns any failure into an error log entry, including one raised
            // while dispatching, so callers get no signal that the update did not happen.
            try
            {
                // CheckAccess is false on any thread other than the dispatcher's. In that case the
                // method re-runs itself on the dispatcher thread, and this invocation ends.
                if (!Application.Current.Dispatcher.CheckAccess())
                {
                    // Invoke blocks until the dispatcher has run the re-entered call. When this
                    // method returns, the cache has already been updated or the failure has been
                    // logged.
                    Application.Current.Dispatcher.Invoke(() => UpdateCompanySettingsInCache(companySettings));
                    return;
                }

                // The lock serializes the swap with any other code in the class that takes
                // syncRoot. A Monitor lock is re-entrant, so taking it again on the same thread
                // does not block.
                lock (this.syncRoot)
                {
                    // MasterData is not created here, so until it has been loaded elsewhere,
                    // updates are dropped instead of building a partial cache.
                    if (this.cache.MasterData != null)
                    {
                        if (companySettings != null)
                        {
                            // The whole object reference is replaced rather than merged field by
                            // field.
                            this.cache.MasterData.CompanySettings = companySettings;
                            // This runs after the local field is set. If it throws, the new
                            // settings stay in the cache, CachedAt keeps its old value, and the
                            // catch logs the error.
                            ServiceFactory.MasterData.UpdateCompanySettingsInCache(companySettings);
                            // Uses local time. CachedAt records the last change to any section,
                            // not to this section alone.
                            this.cache.CachedAt = DateTime.Now;

                            // The static Config flag switches only the logging of successful
                            // updates; errors are logged either way.
                            if (MasterDataService.Config.LogCacheOperations)
                            {
                                this.logger.Info("Cache: Add/Updated company settings");
                            }
                        }
                    }
                }
            }
            catch (Exception e)
            {
                logger.Error(e, "Failed to update company settings cache");
            }
        }

        /// <summary>
        /// Replaces the whole system parameter list. An empty list is not null, so it is stored and
        /// leaves no cached parameters.
        /// </summary>
        public void UpdateSystemParametersInCache(List<Business.Data.SystemParameter> systemParameters)
        {
            try
            {
                // The same dispatcher hop as the company settings update, so the list is swapped
                // only on the UI thread.
                if (!Application.Current.Dispatcher.CheckAccess())
                {
                    Application.Current.Dispatcher.Invoke(() => UpdateSystemParametersInCache(systemParameters));
                    return;
                }

                lock (this.syncRoot)
                {
                    if (this.cache.MasterData != null)
                    {
                        if (systemParameters != null)
                        {
                            this.cache.MasterData.SystemParameters = systemParameters;
                            // Forwarded in the same order as company settings, so a throw here
                            // leaves the new list in place with the old CachedAt.
                            ServiceFactory.MasterData.UpdateSystemParametersInCache(systemParameters);
                            this.cache.CachedAt = DateTime.Now;

                            if (MasterDataService.Config.LogCacheOperations)
                            {
                                this.logger.Info("Cache: Add/Updated system parameters");
                            }
                        }
                    }
                }
            }
            catch (Exception e)
            {
                logger.Error(e, "Failed to update system parameters cache");
            }
        }

        /// <summary>
        /// Follows the company settings flow for the default settings object, including forwarding
        /// before the timestamp.
        /// </summary>
        public void UpdateDefaultSettingsInCache(defaults defaultSettings)
        {
            try
            {
                if (!Application.Current.Dispatcher.CheckAccess())
                {
                    Application.Current.Dispatcher.Invoke(() => UpdateDefaultSettingsInCache(defaultSettings));
                    return;
                }

                lock (this.syncRoot)
                {
                    // If nothing has been loaded yet, the incoming defaults are discarded
                    // silently.
                    if (this.cache.MasterData != null)
                    {
                        if (defaultSettings != null)
                        {
                            this.cache.MasterData.DefaultSettings = defaultSettings;
                            // A failure in this forward is caught below after the cached defaults
                            // have already changed.
                            ServiceFactory.MasterData.UpdateDefaultSettingsInCache(defaultSettings);
                            this.cache.CachedAt = DateTime.Now;

                            if (MasterDataService.Config.LogCacheOperations)
                            {
                                this.logger.Info("Cache: Add/Updated default settings");
                            }
                        }
                    }
                }
            }
            catch (Exception e)
            {
                logger.Error(e, "Failed to Update default settings cache");
            }
        }

        /// <summary>
        /// Payment modes follow the same flow but are stored only in this cache, with nothing
        /// forwarded to ServiceFactory.MasterData.
        /// </summary>
        public void UpdatePaymentModesInCache(List<Payment_mode> paymentModes)
        {
            try
            {
                if (!Application.Current.Dispatcher.CheckAccess())
                {
                    Application.Current.Dispatcher.Invoke(() => UpdatePaymentModesInCache(paymentModes));
                    return;
                }

                lock (this.syncRoot)
                {
                    if (this.cache.MasterData != null)
                    {
                        // A null list is ignored, while an empty list is stored and replaces all
                        // cached payment modes.
                        if (paymentModes != null)
                        {
                            this.cache.MasterData.PaymentModes = paymentModes;
                            // With no forwarding step before it, the timestamp follows the swap
                            // directly, so the two cannot get out of step here.
                            this.cache.CachedAt = DateTime.Now;

                            if (MasterDataService.Config.LogCacheOperations)
                            {
                                this.logger.Info("Cache: Add/Updated payment modes");
                            }
                        }
                    }
                }
            }
            catch (Exception e)
            {
                logger.Error(e, "Failed to update payment modes cache");
            }
        }

        /// <summary>
        /// Branch info is forwarded like the settings objects. For example, an empty list is stored
        /// locally, then forwarded, then CachedAt is stamped.
        /// </summary>
        public void UpdateBranchInfoInCache(List<Branch_Info> branchInfo)
        {
            try
            {
                if (!Application.Current.Dispatcher.CheckAccess())
                {
                    Application.Current.Dispatcher.Invoke(() => UpdateBranchInfoInCache(branchInfo));
                    return;
                }

                lock (this.syncRoot)
                {
                    if (this.cache.MasterData != null)
                    {
                        if (branchInfo != null)
                        {
                            this.cache.MasterData.BranchInfo = branchInfo;
                            // If this throws, the cached branch info is already the new list, but
                            // CachedAt is not advanced.
                            ServiceFactory.MasterData.UpdateBranchInfoInCache(branchInfo);
                            this.cache.CachedAt = DateTime.Now;

                            if (MasterDataService.Config.LogCacheOperations)
                            {
                                this.logger.Info("Cache: Add/Updated branch info");
                            }
                        }
                    }
                }
            }
            catch (Exception e)
            {
                logger.Error(e, "Failed to update branch info cache");
            }
        }

        /// <summary>
        /// Locations, like payment modes, stay local to this cache and are not forwarded.
        /// </summary>
        public void UpdateLocationsInCache(List<Locations> locations)
        {
            try
            {
                if (!Application.Current.Dispatcher.CheckAccess())
                {
                    Application.Current.Dispatcher.Invoke(() => UpdateLocationsInCache(locations));
                    return;
                }

                lock (this.syncRoot)
                {
                    if (this.cache.MasterData != null)
                    {
                        if (locations != null)
                        {
                            this.cache.MasterData.Locations = locations;
                            // A successful call here advances CachedAt for the whole cache, even
                            // though only locations changed.
                            this.cache.CachedAt = DateTime.Now;

                            if (MasterDataService.Config.LogCacheOperations)
                            {
                                this.logger.Info("Cache: Add/Updated locations");
                            }
                        }
                    }
                }
            }
            catch (Exception e)
            {
                logger.Error(e, "Failed to update locations cache");
            }
        }

        /// <summary>
        /// SMS settings are stored only in this cache, so ServiceFactory.MasterData does not
        /// receive them.
        /// </summary>
        public void UpdateSMSSettingsInCache(SMS_Settings smsSettings)
        {
            try
            {
                if (!Application.Current.Dispatcher.CheckAccess())
                {
                    Application.Current.Dispatcher.Invoke(() => UpdateSMSSettingsInCache(smsSettings));
                    return;
                }

                lock (this.syncRoot)
                {
                    if (this.cache.MasterData != null)
                    {
                        // A null object is ignored, so this method cannot clear the SMS settings.
                        if (smsSettings != null)
                        {
                            this.cache.MasterData.SMSSettings = smsSettings;
                            this.cache.CachedAt = DateTime.Now;

                            if (MasterDataService.Config.LogCacheOperations)
                            {
                                this.logger.Info("Cache: Add/Updated SMS settings");
                            }
                        }
                    }
                }
            }
            catch (Exception e)
            {
                logger.Error(e, "Failed to update SMS settings cache");
            }
        }

        /// <summary>
        /// Email settings take the local-only path, with swap, timestamp and optional log.
        /// </summary>
        public void UpdateEmailSettingsInCache(Email_Settings emailSettings)
        {
            try
            {
                if (!Application.Current.Dispatcher.CheckAccess())
                {
                    Application.Current.Dispatcher.Invoke(() => UpdateEmailSettingsInCache(emailSettings));
                    return;
                }

                lock (this.syncRoot)
                {
                    if (this.cache.MasterData != null)
                    {
                        // A null object is ignored, so this method cannot clear the email
                        // settings.
                        if (emailSettings != null)
                        {
                            this.cache.MasterData.EmailSettings = emailSettings;
                            this.cache.CachedAt = DateTime.Now;

                            if (MasterDataService.Config.LogCacheOperations)
                            {
                                this.logger.Info("Cache: Add/Updated email settings");
                            }
                        }
                    }
                }
            }
            catch (Exception e)
            {
                logger.Error(e, "Failed to update email settings cache");
            }
        }

        /// <summary>
        /// Backup details are forwarded, so the order matches company settings: local swap, then
        /// forward, then stamp.
        /// </summary>
        public void UpdateBackupDetailsInCache(Backup_details backupDetails)
        {
            try
            {
                if (!Application.Current.Dispatcher.CheckAccess())
                {
                    Application.Current.Dispatcher.Invoke(() => UpdateBackupDetailsInCache(backupDetails));
                    return;
                }

                lock (this.syncRoot)
                {
                    if (this.cache.MasterData != null)
                    {
                        if (backupDetails != null)
                        {
                            this.cache.MasterData.BackupDetails = backupDetails;
                            // This forward is the last step that can fail before CachedAt moves.
                            ServiceFactory.MasterData.UpdateBackupDetailsInCache(backupDetails);
                            this.cache.CachedAt = DateTime.Now;

                            if (MasterDataService.Config.LogCacheOperations)
                            {
                                this.logger.Info("Cache: Add/Updated backup details");
                            }
                        }
                    }
                }
            }
            catch (Exception e)
            {
                // The message names the section, so the log entry shows which update failed.
                logger.Error(e, "Failed to update backup details cache");
            }
        }

        #endregion
    }
}
