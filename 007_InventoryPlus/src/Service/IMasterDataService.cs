using Business.Data;
using DevExpress.Mvvm.POCO;
using InventoryPlus.Helpers;
using System;
using System.Collections.Generic;
using System.Threading;
using System.Threading.Tasks;

namespace InventoryPlus.Service
{
    /// <summary>
    /// Interface for Master data service
    /// </summary>
    public partial interface IMasterDataService : IDisposable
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
        /// Gets whether the cache is valid and not expired
        /// </summary>
        bool IsCacheValid { get; }

        #endregion

        #region Async Load Methods

        /// <summary>
        /// Loads all master data asynchronously and caches it
        /// </summary>
        Task LoadMasterDataAsync(bool forceReload = false, CancellationToken cancellationToken = default);

        #endregion

        #region Async Get Methods (POCO Convention)

        /// <summary>
        /// POCO component for async complete dataset fetch
        /// </summary>
        Task<MasterDataSet> GetMasterDataSetAsync(bool forceReload = false);

        /// <summary>
        /// POCO component for async company settings fetch
        /// </summary>
        Task<company> GetCompanySettingsAsync(bool forceReload = false);

        /// <summary>
        /// POCO component for async system parameters fetch
        /// </summary>
        Task<List<SystemParameter>> GetSystemParametersAsync(bool forceReload = false);

        /// <summary>
        /// POCO component for async default settings fetch
        /// </summary>
        Task<defaults> GetDefaultSettingsAsync(bool forceReload = false);

        /// <summary>
        /// POCO component for async payment modes fetch
        /// </summary>
        Task<List<Payment_mode>> GetPaymentModesAsync(bool forceReload = false);

        /// <summary>
        /// POCO component for async branch info fetch
        /// </summary>
        Task<List<Branch_Info>> GetBranchInfoAsync(bool forceReload = false);

        /// <summary>
        /// POCO component for async locations fetch
        /// </summary>
        Task<List<Locations>> GetLocationsAsync(bool forceReload = false);

        /// <summary>
        /// POCO component for async SMS settings fetch
        /// </summary>
        Task<SMS_Settings> GetSMSSettingsAsync(bool forceReload = false);

        /// <summary>
        /// POCO component for async email settings fetch
        /// </summary>
        Task<Email_Settings> GetEmailSettingsAsync(bool forceReload = false);

        /// <summary>
        /// POCO component for async backup details fetch
        /// </summary>
        Task<Backup_details> GetBackupDetailsAsync(bool forceReload = false);

        /// <summary>
        /// POCO component for async label info fetch
        /// </summary>
        Task<List<Label_Info>> GetLabelInfoAsync(bool forceReload = false);

        /// <summary>
        /// POCO component for async layout info fetch
        /// </summary>
        Task<List<Layout_Info>> GetLayoutInfoAsync(bool forceReload = false);

        /// <summary>
        /// POCO component for async custom field master fetch
        /// </summary>
        Task<List<Custom_field_master>> GetCustomFieldMasterAsync(bool forceReload = false);

        /// <summary>
        /// POCO component for async price informations fetch
        /// </summary>
        Task<List<Price_Informations>> GetPriceInformationsAsync(bool forceReload = false);

        /// <summary>
        /// POCO component for async tax informations fetch
        /// </summary>
        Task<List<Tax_Informations>> GetTaxInformationsAsync(bool forceReload = false);

        /// <summary>
        /// POCO component for async reports info fetch
        /// </summary>
        Task<List<Reports_Info>> GetReportsInfoAsync(bool forceReload = false);

        #endregion

        #region Synchronous Get Methods

        /// <summary>
        /// Returns every master table below in one MasterDataSet; the individual getters that
        /// follow give access to a single part of the same cached data.
        /// </summary>
        MasterDataSet GetMasterDataSet(bool forceReload = false);
        /// <summary>
        /// Company settings come back as a single object, not a list, so callers receive one
        /// company record.
        /// </summary>
        company GetCompanySettings(bool forceReload = false);
        /// <summary>
        /// System parameters come back as a list of entries rather than a single settings object.
        /// </summary>
        List<SystemParameter> GetSystemParameters(bool forceReload = false);
        /// <summary>
        /// Default settings are one object, like company settings.
        /// </summary>
        defaults GetDefaultSettings(bool forceReload = false);
        /// <summary>
        /// Payment modes as a list; the whole list can be replaced through
        /// UpdatePaymentModesInCache.
        /// </summary>
        List<Payment_mode> GetPaymentModes(bool forceReload = false);
        /// <summary>
        /// Branch details as a list of Branch_Info entries.
        /// </summary>
        List<Branch_Info> GetBranchInfo(bool forceReload = false);
        /// <summary>
        /// Stock locations as a list of Locations entries.
        /// </summary>
        List<Locations> GetLocations(bool forceReload = false);
        /// <summary>
        /// SMS settings as a single object.
        /// </summary>
        SMS_Settings GetSMSSettings(bool forceReload = false);
        /// <summary>
        /// Email settings as a single object.
        /// </summary>
        Email_Settings GetEmailSettings(bool forceReload = false);
        /// <summary>
        /// Backup details as a single object.
        /// </summary>
        Backup_details GetBackupDetails(bool forceReload = false);
        /// <summary>
        /// Label definitions as a list of Label_Info entries.
        /// </summary>
        List<Label_Info> GetLabelInfo(bool forceReload = false);
        /// <summary>
        /// Layout definitions as a list of Layout_Info entries.
        /// </summary>
        List<Layout_Info> GetLayoutInfo(bool forceReload = false);
        /// <summary>
        /// Custom field definitions as a list of Custom_field_master entries.
        /// </summary>
        List<Custom_field_master> GetCustomFieldMaster(bool forceReload = false);
        /// <summary>
        /// Price information as a list of Price_Informations entries.
        /// </summary>
        List<Price_Informations> GetPriceInformations(bool forceReload = false);
        /// <summary>
        /// Tax information as a list of Tax_Informations entries.
        /// </summary>
        List<Tax_Informations> GetTaxInformations(bool forceReload = false);
        /// <summary>
        /// Report definitions as a list of Reports_Info entries.
        /// </summary>
        List<Reports_Info> GetReportsInfo(bool forceReload = false);

        #endregion

        #region Cache Management

        /// <summary>
        /// Clears all cached data
        /// </summary>
        void ClearCache();

        /// <summary>
        /// Updates the cached company settings
        /// </summary>
        void UpdateCompanySettingsInCache(company companySettings);

        /// <summary>
        /// Updates the cached system parameters
        /// </summary>
        void UpdateSystemParametersInCache(List<SystemParameter> systemParameters);

        /// <summary>
        /// Updates the cached default settings
        /// </summary>
        void UpdateDefaultSettingsInCache(defaults defaultSettings);

        /// <summary>
        /// Updates the cached payment modes
        /// </summary>
        void UpdatePaymentModesInCache(List<Payment_mode> paymentModes);

        /// <summary>
        /// Updates the cached branch info
        /// </summary>
        void UpdateBranchInfoInCache(List<Branch_Info> branchInfo);

        /// <summary>
        /// Updates the cached locations
        /// </summary>
        void UpdateLocationsInCache(List<Locations> locations);

        /// <summary>
        /// Updates the cached SMS settings
        /// </summary>
        void UpdateSMSSettingsInCache(SMS_Settings smsSettings);

        /// <summary>
        /// Updates the cached email settings
        /// </summary>
        void UpdateEmailSettingsInCache(Email_Settings emailSettings);

        /// <summary>
        /// Updates the cached backup details
        /// </summary>
        void UpdateBackupDetailsInCache(Backup_details backupDetails);

        /// <summary>
        /// Updates the cached label info
        /// </summary>
        void UpdateLabelInfoInCache(List<Label_Info> labelInfo);

        /// <summary>
        /// Updates the cached layout info
        /// </summary>
        void UpdateLayoutInfoInCache(List<Layout_Info> layoutInfo);

        /// <summary>
        /// Updates the cached custom field master
        /// </summary>
        void UpdateCustomFieldMasterInCache(List<Custom_field_master> customFieldMaster);

        /// <summary>
        /// Updates the cached price informations
        /// </summary>
        void UpdatePriceInformationsInCache(List<Price_Informations> priceInformations);

        /// <summary>
        /// Updates the cached tax informations
        /// </summary>
        void UpdateTaxInformationsInCache(List<Tax_Informations> taxInformations);

        /// <summary>
        /// Updates the cached reports info
        /// </summary>
        void UpdateReportsInfoInCache(List<Reports_Info> reportsInfo);

        #endregion
    }
}
