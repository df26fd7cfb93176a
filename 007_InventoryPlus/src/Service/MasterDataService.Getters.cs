/*
 * Provides synchronous wrappers over the service's async master-data lookups, plus two methods
 * that edit the cached payment-mode list in place. Each getter runs its async counterpart on the
 * thread pool and blocks until it finishes. Any failure is logged and then rethrown, so callers
 * still see it. The forceReload flag is passed through unchanged, and the async methods decide how
 * caching works. The payment-mode editors first move onto the WPF dispatcher thread, then take the
 * syncRoot lock before touching the shared cache object.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using NLog;
using Business.Data;

namespace InventoryPlus.Service
{
    public sealed partial class MasterDataService : IMasterDataService, IDisposable
    {
        /// <summary>
        /// Retrieves the SMS settings from the cache or reloads them from the database if necessary.
        /// </summary>
        /// <param name="forceReload">If set to true, forces a reload of the SMS settings from the database
        /// even if they are already cached.</param>
        /// <returns>The SMS settings if available; otherwise, null.</returns>
        public SMS_Settings GetSMSSettings(bool forceReload = false)
        {
            try
            {
                // Task.Run starts the async method on a thread-pool thread, so its continuations
                // don't need the caller's synchronization context, which the wait below blocks.
                // Calling this from the UI thread still freezes the UI until the load completes.
                Task<SMS_Settings> getTask = Task.Run(() => this.GetSMSSettingsAsync(forceReload));
                // GetAwaiter().GetResult() rethrows the original exception instead of wrapping it
                // in an AggregateException, so the catch logs and rethrows the real error type.
                return getTask.GetAwaiter().GetResult();
            }
            catch (Exception er)
            {
                this.logger.Error(er, "Error in GetSMSSettings");
                // A bare throw keeps the original stack trace, and callers must still handle the
                // failure themselves.
                throw;
            }
        }

        #region Get Email Setting
        /// <summary>
        /// Retrieves the Email Setting from the cache or reloads them from the database if necessary.
        /// </summary>
        /// <param name="forceReload">If set to true, forces a reload of the Email Settings from the database
        /// even if they are already cached.</param>
        /// <returns>The Email Settings if available; otherwise, null.</returns>
        public Email_Settings GetEmailSettings(bool forceReload = false)
        {
            try
            {
                // Uses the same thread-pool offload and unwrapped wait as GetSMSSettings.
                Task<Email_Settings> getTask = Task.Run(() => this.GetEmailSettingsAsync(forceReload));
                return getTask.GetAwaiter().GetResult();
            }
            catch (Exception er)
            {
                this.logger.Error(er, "Error in GetEmailSetting");
                throw;
            }
        }
        #endregion

        public Backup_details GetBackupDetails(bool forceReload = false)
        {
            try
            {
                // This uses .Result, so a failure inside GetBackupDetailsAsync reaches the catch
                // as an AggregateException wrapping the real error. That wrapper is what gets
                // logged and rethrown.
                return Task.Run(() => GetBackupDetailsAsync(forceReload)).Result;
            }
            catch (Exception er)
            {
                this.logger.Error(er, "Error in GetSMSSettings");
                throw;
            }
        }

        public List<Label_Info> GetLabelInfo(bool forceReload = false)
        {
            try
            {
                // Uses the same .Result pattern as GetBackupDetails, so errors arrive wrapped in
                // an AggregateException.
                return Task.Run(() => GetLabelInfoAsync(forceReload)).Result;
            }
            catch (Exception er)
            {
                this.logger.Error(er, "Error in GetSMSSettings");
                throw;
            }
        }

        public List<Layout_Info> GetLayoutInfo(bool forceReload = false)
        {
            try
            {
                return Task.Run(() => GetLayoutInfoAsync(forceReload)).Result;
            }
            catch (Exception er)
            {
                this.logger.Error(er, "Error in GetSMSSettings");
                throw;
            }
        }

        public List<Custom_field_master> GetCustomFieldMaster(bool forceReload = false)
        {
            try
            {
                return Task.Run(() => GetCustomFieldMasterAsync(forceReload)).Result;
            }
            catch (Exception er)
            {
                this.logger.Error(er, "Error in GetSMSSettings");
                throw;
            }
        }

        public List<Price_Informations> GetPriceInformations(bool forceReload = false)
        {
            try
            {
                return Task.Run(() => GetPriceInformationsAsync(forceReload)).Result;
            }
            catch (Exception er)
            {
                this.logger.Error(er, "Error in GetSMSSettings");
                throw;
            }
        }

        public List<Tax_Informations> GetTaxInformations(bool forceReload = false)
        {
            try
            {
                return Task.Run(() => GetTaxInformationsAsync(forceReload)).Result;
            }
            catch (Exception er)
            {
                this.logger.Error(er, "Error in GetSMSSettings");
                throw;
            }
        }

        public List<Reports_Info> GetReportsInfo(bool forceReload = false)
        {
            try
            {
                return Task.Run(() => GetReportsInfoAsync(forceReload)).Result;
            }
            catch (Exception er)
            {
                this.logger.Error(er, "Error in GetSMSSettings");
                throw;
            }
        }

        public void AddPaymentModeToCache(Payment_mode paymentMode)
        {
            // Errors here are logged and swallowed, so a caller gets no signal that the cache was
            // left unchanged.
            try
            {
                // CheckAccess is false off the UI thread. Dispatcher.Invoke then runs this same
                // method synchronously on the UI thread, where the check passes. The early return
                // stops the original thread from adding the entry a second time.
                if (!Application.Current.Dispatcher.CheckAccess())
                {
                    Application.Current.Dispatcher.Invoke(new Action(() =>
                    {
                        AddPaymentModeToCache(paymentMode);
                    }));
                    return;
                }
                lock (syncRoot)
                {
                    // If no master data is loaded yet, the call does nothing and the payment mode
                    // is not stored anywhere.
                    if (cache.MasterData != null)
                    {
                        if (cache.MasterData.PaymentMode == null)
                            cache.MasterData.PaymentMode = new List<Payment_mode>();
                        // Entries are keyed by Payment_mode_id, so adding an ID that is already
                        // present changes nothing and leaves CachedAt alone. For example, with IDs
                        // 1 and 3 cached, adding 3 is ignored, while adding 4 appends it and
                        // stamps CachedAt with local time.
                        if (!cache.MasterData.PaymentMode.Any(p => p.Payment_mode_id == paymentMode.Payment_mode_id))
                        {
                            cache.MasterData.PaymentMode.Add(paymentMode);
                            cache.CachedAt = DateTime.Now;
                        }
                    }
                }
            }
            catch (Exception er) { this.logger.Error(er, "Error in GetSMSSettings"); }
        }

        public void RemovePaymentModeFromCache(long paymentModeId)
        {
            try
            {
                // Uses the same dispatcher hop as AddPaymentModeToCache, so the list is only
                // edited on the UI thread.
                if (!Application.Current.Dispatcher.CheckAccess())
                {
                    Application.Current.Dispatcher.Invoke(new Action(() =>
                    {
                        RemovePaymentModeFromCache(paymentModeId);
                    }));
                    return;
                }
                lock (syncRoot)
                {
                    if (cache.MasterData != null)
                    {
                        if (cache.MasterData.PaymentMode != null)
                        {
                            // RemoveAll drops every entry with that ID, and CachedAt is stamped
                            // even when nothing matched. For example, removing 9 from a list
                            // holding 1 and 3 removes nothing but still refreshes the timestamp.
                            cache.MasterData.PaymentMode.RemoveAll(p => p.Payment_mode_id == paymentModeId);
                            cache.CachedAt = DateTime.Now;
                            // Logging is opt-in through the static Config flag, and the message is
                            // written whether or not an entry was actually removed.
                            if (MasterDataService.Config.LogCacheOperations)
                                logger.Info($"Removed Payment mode with ID {paymentModeId} from cache.");
                        }
                    }
                }
            }
            catch (Exception er) { this.logger.Error(er, "Error in GetSMSSettings"); }
        }
    }
}
