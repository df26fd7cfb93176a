using Business.Data;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Threading;
using System.Threading.Tasks;

namespace InventoryPlus.Service
{
    /// <summary>
    /// Centralized account/head caching and management service.
    /// </summary>
    public partial interface IAccountingService : IDisposable
    {
        /// <summary>
        /// Gets whether data is currently loading
        /// </summary>
        bool IsLoading { get; }

        /// <summary>
        /// Gets the last load time
        /// </summary>
        DateTime? LastLoadTime { get; }

        /// <summary>
        /// Gets the count of loaded accounts
        /// </summary>
        int TotalAccountsCount { get; }

        /// <summary>
        /// Gets whether cache is loaded and valid
        /// </summary>
        bool IsCacheValid { get; }

        /// <summary>
        /// Event fired when account data is refreshed
        /// </summary>
        event EventHandler AccountRefreshed;

        /// <summary>
        /// Load all accounts from database asynchronously and cache them
        /// </summary>
        /// <param name="forceReload">Force reload even if cache is valid</param>
        /// <param name="cancellationToken">Cancellation token</param>
        Task LoadAllAccountsAsync(bool forceReload = false, CancellationToken cancellationToken = default);

        /// <summary>
        /// Gets all heads from cache, loads if not cached
        /// </summary>
        Task<List<Heads>> GetAllHeadsAsync(bool forceReload = false);

        /// <summary>
        /// Gets traders
        /// </summary>
        Task<ObservableCollection<Heads>> GetTradersAsync(bool forceReload = false);

        /// <summary>
        /// Gets customers
        /// </summary>
        Task<ObservableCollection<Heads>> GetCustomersAsync(bool forceReload = false);

        /// <summary>
        /// Gets cash ledgers
        /// </summary>
        Task<ObservableCollection<Heads>> GetCashLedgersAsync(bool forceReload = false);

        /// <summary>
        /// Gets bank accounts
        /// </summary>
        Task<ObservableCollection<Heads>> GetBankAccountsAsync(bool forceReload = false);

        /// <summary>
        /// Gets all heads synchronously
        /// </summary>
        List<Heads> GetAllHeads(bool forceReload = false);

        /// <summary>
        /// Gets traders synchronously
        /// </summary>
        ObservableCollection<Heads> GetTraders(bool forceReload = false);

        /// <summary>
        /// Gets customers synchronously
        /// </summary>
        ObservableCollection<Heads> GetCustomers(bool forceReload = false);

        /// <summary>
        /// Gets cash ledgers synchronously
        /// </summary>
        ObservableCollection<Heads> GetCashLedgers(bool forceReload = false);

        /// <summary>
        /// Gets bank accounts synchronously
        /// </summary>
        ObservableCollection<Heads> GetBankAccounts(bool forceReload = false);

        /// <summary>
        /// Searches for accounts by name
        /// </summary>
        Task<List<Heads>> SearchAccountsAsync(string searchTerm, int maxResults = 100);

        /// <summary>
        /// Gets accounts by specific group IDs
        /// </summary>
        Task<List<Heads>> GetAccountsByGroupAsync(params long[] groupIds);

        /// <summary>
        /// Manually raises the AccountRefreshed event
        /// </summary>
        void RaiseAccountRefreshed();

        /// <summary>
        /// Clears all cached data
        /// </summary>
        void ClearCache();

        /// <summary>
        /// Adds a new head to the cache
        /// </summary>
        void AddHeadToCache(Heads head);

        /// <summary>
        /// Updates an existing head in the cache
        /// </summary>
        void UpdateHeadInCache(Heads head);

        /// <summary>
        /// Removes a head from the cache
        /// </summary>
        void RemoveHeadFromCache(long headId);
        /// <summary>
        /// Looks up by the same long head id that RemoveHeadFromCache takes. It answers for the
        /// cache only, so a head added elsewhere may report false until the cache is loaded again.
        /// Use it before AddHeadToCache or UpdateHeadInCache to choose between adding and updating
        /// one head.
        /// </summary>
        bool IsHeadInCache(long headId);
    }
}
