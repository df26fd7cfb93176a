using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Diagnostics;
using System.Linq;
using System.ServiceModel.Discovery;
using System.Threading;
using System.Threading.Tasks;
using System.Windows;
using Business.Data;
using Common.Utilities;
using NLog;

namespace InventoryPlus.Service
{
    /// <summary>
    /// Centralized service for managing all accounting head data.
    /// Implements caching and parallel processing of the loaded heads.
    /// Thread-safe singleton pattern with LazyThreadSafetyMode.ExecutionAndPublication.
    /// </summary>
    public sealed partial class AccountingService : IAccountingService, IDisposable
    {
        #region State & Cache Models

        /// <summary>
        /// Internal state container for cached accounting data.
        /// </summary>
        private class HeadCache
        {
            // Cached account data storage
            public List<Heads> AllHeads { get; set; }
            public ObservableCollection<Heads> Traders { get; set; }
            public ObservableCollection<Heads> Customers { get; set; }
            public ObservableCollection<Heads> CashLedgers { get; set; }
            public ObservableCollection<Heads> BankAccounts { get; set; }

            // Timestamp for cache expiry validation
            public DateTime? LoadedAt { get; set; }

            // Computed properties for state checking
            public bool IsFresh =>
                LoadedAt.HasValue &&
                (DateTime.Now - LoadedAt.Value) < Config.CacheExpiry;

            public void Clear()
            {
                AllHeads?.Clear();
                Traders?.Clear();
                Customers?.Clear();
                CashLedgers?.Clear();
                BankAccounts?.Clear();
                LoadedAt = null;
            }
        }
        #endregion

        #region Singleton

        /// <summary>
        /// ExecutionAndPublication ensures that only one instance is ever constructed, even if
        /// several threads touch Instance at the same time.
        /// </summary>
        private static readonly Lazy<AccountingService> _lazyInstance = new Lazy<AccountingService>(() => new AccountingService(),
            LazyThreadSafetyMode.ExecutionAndPublication);

        public static AccountingService Instance => _lazyInstance.Value;

        private AccountingService()
        {
            _log = LogManager.GetCurrentClassLogger();
            _state = new HeadCache();
        }

        #endregion

        #region Private Fields

        private readonly Logger _log;
        private readonly HeadCache _state;
        private readonly SemaphoreSlim _loadLock = new SemaphoreSlim(1, 1);  // Thread-safe async lock
        private volatile bool _isLoading;  // Memory-barrier enforced via volatile
        private CancellationTokenSource _loadCts;
        private EventHandler _accountRefreshed;
        #endregion

        #region Configuration

        public static class Config
        {
            /// <summary>
            /// Cache expiry time. Cache is automatically invalidated after this duration.
            /// </summary>
            public static TimeSpan CacheExpiry { get; set; } = TimeSpan.FromMinutes(30);
            /// <summary>
            /// Account count above which categorization runs in parallel.
            /// </summary>
            public static int BatchSize { get; set; } = 50;
            /// <summary>
            /// Enable parallel processing for data filtering.
            /// </summary>
            public static bool UseParallelProcessing { get; set; } = true;
            /// <summary>
            /// Maximum degree of parallelism for PLINQ operations.
            /// </summary>
            public static int MaxDegreeOfParallelism { get; set; } = Environment.ProcessorCount;
        }

        #endregion

        #region Properties
        /// <summary>
        /// Event raised when accounts are refreshed.
        /// </summary>
        public event EventHandler AccountRefreshed
        {
            // A lock-free compare-and-swap loop retries until no other thread has changed the
            // delegate between the read and the write, so concurrent subscribers are never lost.
            add
            {
                EventHandler current, newValue;
                do
                {
                    current = _accountRefreshed;
                    newValue = (EventHandler)Delegate.Combine(current, value);
                } while (System.Threading.Interlocked.CompareExchange(ref _accountRefreshed, newValue, current) != current);
            }
            // This uses the same retry loop as add. Removing a handler that was never added leaves
            // the delegate unchanged.
            remove
            {
                EventHandler current, newValue;
                do
                {
                    current = _accountRefreshed;
                    newValue = (EventHandler)Delegate.Remove(current, value);
                } while (System.Threading.Interlocked.CompareExchange(ref _accountRefreshed, newValue, current) != current);
            }
        }
        /// <summary>
        /// Get whether accounts are currently being loaded.
        /// </summary>
        public bool IsLoading => _isLoading;

        /// <summary>
        /// Get the last time accounts were loaded.
        /// </summary>
        public DateTime? LastLoadTime => _state.LoadedAt;

        /// <summary>
        /// Get the total number of accounts in cache.
        /// </summary>
        public int TotalAccountsCount => _state.AllHeads?.Count ?? 0;

        /// <summary>
        /// Get whether the cache is still valid.
        /// </summary>
        public bool IsCacheValid => _state.IsFresh;
        #endregion
        #region Cache Management

        /// <summary>
        /// Clear all cached accounting data.
        /// </summary>
        public void ClearCache()
        {
            // Clearing empties the existing collections in place and resets LoadedAt, so the next
            // load call always goes to the database. It runs without the load lock and raises no
            // refresh event.
            _state.Clear();
            _log.Info(Resources.Resources.AccountCacheCleared);
        }

        /// <summary>
        /// Add a head to all relevant caches. Used for single-head refresh operations.
        /// </summary>
        /// <param name="head">The head to add to caches</param>
        public void AddHeadToCache(Heads head)
        {
            if (head == null)
                return;
            // A head that arrives before the first load is dropped. The next full load will pick
            // it up from the database.
            if (_state.AllHeads == null)
                return; // Cache not initialized yet

            // The filtered lists are ObservableCollections that may be bound to WPF views, so they
            // are changed only on the dispatcher thread. Calls from other threads are queued and
            // return at once, before the change is applied.
            if (!Application.Current.Dispatcher.CheckAccess())
            {
                Application.Current.Dispatcher.InvokeAsync(() => AddHeadToCache(head));
                return;
            }

            try
            {
                // Add to main cache
                _state.AllHeads.Add(head);

                // Add to relevant caches based on Group
                var groupIds = HeadGroups.GroupIds();

                // SundryCreditor and SundryDebtor heads go into both Traders and Customers. Only
                // TradeCreditor is trader-only and only TradeDebtor is customer-only.
                if (_state.Traders != null && (head.Group == groupIds.TradeCreditor || head.Group == groupIds.SundryCreditor || head.Group == groupIds.SundryDebtor))
                {
                    // The sort key falls back to AliasName when Title is null, the same key the
                    // full load uses, so insertion keeps the existing order.
                    InsertInSortedOrder(_state.Traders, head, h => h.Title ?? h.AliasName);
                }

                if (_state.Customers != null && (head.Group == groupIds.TradeDebtor || head.Group == groupIds.SundryCreditor || head.Group == groupIds.SundryDebtor))
                {
                    InsertInSortedOrder(_state.Customers, head, h => h.Title ?? h.AliasName);
                }

                if (_state.CashLedgers != null && head.Group == groupIds.CashAccount)
                {
                    InsertInSortedOrder(_state.CashLedgers, head, h => h.AliasName);
                }

                if (_state.BankAccounts != null && head.Group == groupIds.BankAccount)
                {
                    InsertInSortedOrder(_state.BankAccounts, head, h => h.AliasName);
                }

                _log.Debug(Resources.Resources.AccountCacheAdded, head.Id, head.AliasName);
                RaiseAccountRefreshed();
            }
            catch (Exception ex)
            {
                _log.Error(ex, Resources.Resources.AccountCacheAddError, head.Id);
            }
        }

        /// <summary>
        /// Update an existing head in all relevant caches. Used for single-head refresh operations.
        /// </summary>
        /// <param name="updatedHead">The head with updated data</param>
        public void UpdateHeadInCache(Heads updatedHead)
        {
            if (updatedHead == null)
                return;
            if (_state.AllHeads == null)
                return; // Cache not initialized yet

            if (!Application.Current.Dispatcher.CheckAccess())
            {
                Application.Current.Dispatcher.InvokeAsync(() => UpdateHeadInCache(updatedHead));
                return;
            }

            try
            {
                // An IsEmpty head is treated as a deletion, and the removal path raises the
                // refresh event itself.
                if (updatedHead.IsEmpty)
                {
                    RemoveHeadFromCache(updatedHead.Id);
                    return;
                }

                // Find and update in main cache
                var existingHead = _state.AllHeads.FirstOrDefault(h => h.Id == updatedHead.Id);
                // A head that is not already in AllHeads is not added to it here, but it can still
                // be inserted into the filtered lists below.
                if (existingHead != null)
                {
                    var index = _state.AllHeads.IndexOf(existingHead);
                    _state.AllHeads[index] = updatedHead;
                }

                // Update in all relevant filtered caches
                var groupIds = HeadGroups.GroupIds();

                // The old entry is removed and the head re-inserted, rather than replaced in
                // place, so that a changed title or group moves it to its correct list and sort
                // position.
                if (_state.Traders != null)
                {
                    var existingTrader = _state.Traders.FirstOrDefault(h => h.Id == updatedHead.Id);
                    if (existingTrader != null)
                    {
                        _state.Traders.Remove(existingTrader);
                    }
                    if (updatedHead.Group == groupIds.TradeCreditor || updatedHead.Group == groupIds.SundryCreditor || updatedHead.Group == groupIds.SundryDebtor)
                    {
                        InsertInSortedOrder(_state.Traders, updatedHead, h => h.Title ?? h.AliasName);
                    }
                }

                if (_state.Customers != null)
                {
                    var existingCustomer = _state.Customers.FirstOrDefault(h => h.Id == updatedHead.Id);
                    if (existingCustomer != null)
                    {
                        _state.Customers.Remove(existingCustomer);
                    }
                    if (updatedHead.Group == groupIds.TradeDebtor || updatedHead.Group == groupIds.SundryCreditor || updatedHead.Group == groupIds.SundryDebtor)
                    {
                        InsertInSortedOrder(_state.Customers, updatedHead, h => h.Title ?? h.AliasName);
                    }
                }

                if (_state.CashLedgers != null)
                {
                    var existingLedger = _state.CashLedgers.FirstOrDefault(h => h.Id == updatedHead.Id);
                    if (existingLedger != null)
                    {
                        _state.CashLedgers.Remove(existingLedger);
                    }
                    if (updatedHead.Group == groupIds.CashAccount)
                    {
                        InsertInSortedOrder(_state.CashLedgers, updatedHead, h => h.AliasName);
                    }
                }

                if (_state.BankAccounts != null)
                {
                    var existingBank = _state.BankAccounts.FirstOrDefault(h => h.Id == updatedHead.Id);
                    if (existingBank != null)
                    {
                        _state.BankAccounts.Remove(existingBank);
                    }
                    if (updatedHead.Group == groupIds.BankAccount)
                    {
                        InsertInSortedOrder(_state.BankAccounts, updatedHead, h => h.AliasName);
                    }
                }

                _log.Debug(Resources.Resources.AccountCacheUpdated, updatedHead.Id, updatedHead.AliasName);
                RaiseAccountRefreshed();
            }
            catch (Exception ex)
            {
                _log.Error(ex, Resources.Resources.AccountCacheUpdateError, updatedHead.Id);
            }
        }

        /// <summary>
        /// Remove a head from all caches. Used for single-head refresh operations.
        /// </summary>
        /// <param name="headId">The ID of the head to remove</param>
        public void RemoveHeadFromCache(long headId)
        {
            if (_state.AllHeads == null)
                return;

            if (!Application.Current.Dispatcher.CheckAccess())
            {
                Application.Current.Dispatcher.InvokeAsync(() => RemoveHeadFromCache(headId));
                return;
            }

            try
            {
                // Remove from main cache
                var head = _state.AllHeads.FirstOrDefault(h => h.Id == headId);
                if (head != null)
                {
                    _state.AllHeads.Remove(head);
                }

                // Remove from all filtered caches
                if (_state.Traders != null)
                {
                    var trader = _state.Traders.FirstOrDefault(h => h.Id == headId);
                    if (trader != null)
                    {
                        _state.Traders.Remove(trader);
                    }
                }

                if (_state.Customers != null)
                {
                    var customer = _state.Customers.FirstOrDefault(h => h.Id == headId);
                    if (customer != null)
                    {
                        _state.Customers.Remove(customer);
                    }
                }

                if (_state.CashLedgers != null)
                {
                    var ledger = _state.CashLedgers.FirstOrDefault(h => h.Id == headId);
                    if (ledger != null)
                    {
                        _state.CashLedgers.Remove(ledger);
                    }
                }

                if (_state.BankAccounts != null)
                {
                    var bank = _state.BankAccounts.FirstOrDefault(h => h.Id == headId);
                    if (bank != null)
                    {
                        _state.BankAccounts.Remove(bank);
                    }
                }

                _log.Debug(Resources.Resources.AccountCacheRemoved, headId);
                RaiseAccountRefreshed();
            }
            catch (Exception ex)
            {
                _log.Error(ex, Resources.Resources.AccountCacheRemoveError, headId);
            }
        }

        /// <summary>
        /// Check if a head exists in the cache.
        /// </summary>
        public bool IsHeadInCache(long headId)
        {
            return _state.AllHeads?.Any(h => h.Id == headId) ?? false;
        }

        /// <summary>
        /// This is a linear scan that inserts before the first key that is equal or greater under
        /// an ordinal, case-insensitive compare. For example, inserting "beta" into [Alpha, Gamma]
        /// places it at index 1. A null key sorts before all other keys. The full load orders with
        /// the default comparer instead, so for some strings the two orders can disagree.
        /// </summary>
        private void InsertInSortedOrder<T>(IList<T> collection, T item, Func<T, string> keySelector)
        {
            if (collection == null)
                return;

            var itemKey = keySelector(item);
            for (var i = 0; i < collection.Count; i++)
            {
                var currentKey = keySelector(collection[i]);
                if (string.Compare(currentKey, itemKey, StringComparison.OrdinalIgnoreCase) >= 0)
                {
                    collection.Insert(i, item);
                    return;
                }
            }

            collection.Add(item);
        }
        #endregion

        #region Public Async Loading Methods

        /// <summary>
        /// Load all accounting heads with intelligent caching.
        /// </summary>
        public async Task LoadAllAccountsAsync(bool forceReload = false, CancellationToken cancellationToken = default)
        {
            // Check if cache is still valid
            if (!forceReload && _state.IsFresh)
            {
                _log.Debug(Resources.Resources.AccessingCachedData);
                return;
            }

            // Only one load runs at a time. Waiting callers queue here and may be cancelled
            // through their token before they get the lock.
            await _loadLock.WaitAsync(cancellationToken);
            try
            {
                // Another caller may have filled the cache while this one waited for the lock
                if (!forceReload && _state.IsFresh)
                    return;

                _isLoading = true;
                var stopwatch = Stopwatch.StartNew();

                _log.Info(Resources.Resources.LoadingAccounts);

                // Cancel previous load if in progress
                _loadCts?.Cancel();
                // The linked source is cancelled when either the caller's token or the next load's
                // Cancel fires. The replaced source is cancelled but not disposed here.
                _loadCts = CancellationTokenSource.CreateLinkedTokenSource(cancellationToken);

                // Load all heads in a single DB call
                var allHeads = await RepositoryServiceRouter.Instance.GetHeadsAsync(Resources.Resources.LoadAccountingHeadsQuery);

                // The heads list is replaced before categorization, so readers can briefly see new
                // AllHeads next to the old Traders, Customers, CashLedgers and BankAccounts lists.
                _state.AllHeads = allHeads.ToList();

                // An empty result leaves LoadedAt unset, so the cache stays stale and every later
                // call reloads. The four filtered lists keep their previous contents in that case.
                if (_state.AllHeads != null && _state.AllHeads.Count > 0)
                {
                    // Categorize heads using parallel processing for performance with large datasets
                    await CategorizeHeadsAsync(_state.AllHeads, _loadCts.Token);

                    // The timestamp is set only after categorization finishes. A cancelled or
                    // failed load therefore leaves the cache stale.
                    _state.LoadedAt = DateTime.Now;
                }

                stopwatch.Stop();
                _log.Info(Resources.Resources.AccountsLoadedInTime, stopwatch.ElapsedMilliseconds, _state.AllHeads?.Count ?? 0);
            }
            catch (OperationCanceledException)
            {
                _log.Info(Resources.Resources.AccountLoadingCancelled);
                throw;
            }
            catch (Exception ex)
            {
                _log.Error(ex, Resources.Resources.ErrorLoadingAccounting);
                throw;
            }
            finally
            {
                // The loading flag is cleared before the lock is released, so a caller that gets
                // the lock next always sees the flag as false.
                _isLoading = false;
                // Release the lock
                _loadLock.Release();
            }
        }

        #endregion

        #region Private Categorization Helper Methods

        /// <summary>
        /// Categorize heads into appropriate groups using parallel processing for optimal performance
        /// with large datasets.
        /// </summary>
        private async Task CategorizeHeadsAsync(List<Heads> heads, CancellationToken cancellationToken)
        {
            // Categorization runs off the calling thread. Each filter replaces its own collection
            // on _state, so the four filters write to separate properties and can run concurrently
            // without touching each other's output.
            await Task.Run(() =>
            {
                var groupIds = HeadGroups.GroupIds();

                // For large datasets, use parallel processing
                if (Config.UseParallelProcessing && heads.Count > Config.BatchSize)
                {
                    // Runs the four filters at once only when parallelism is enabled and the list
                    // holds more than Config.BatchSize heads. With the default of 50, a list of 51
                    // heads runs in parallel and a list of 50 runs in sequence. Task.WaitAll wraps
                    // a filter failure in an AggregateException, so LoadAllAccountsAsync logs it
                    // as a general error rather than as a cancellation.
                    Task.WaitAll(new[]
                    {
                        Task.Run(() => FilterTradersInternal(heads, groupIds.TradeCreditor, groupIds.SundryCreditor, groupIds.SundryDebtor, cancellationToken), cancellationToken),
                        Task.Run(() => FilterCustomersInternal(heads, groupIds.TradeDebtor, groupIds.SundryCreditor, groupIds.SundryDebtor, cancellationToken), cancellationToken),
                        Task.Run(() => FilterCashLedgersInternal(heads, groupIds.CashAccount, cancellationToken), cancellationToken),
                        Task.Run(() => FilterBankAccountsInternal(heads, groupIds.BankAccount, cancellationToken), cancellationToken)
                    }, cancellationToken);
                    return;
                }

                // Sequential processing for small datasets
                FilterTradersInternal(heads, groupIds.TradeCreditor, groupIds.SundryCreditor, groupIds.SundryDebtor, cancellationToken);
                FilterCustomersInternal(heads, groupIds.TradeDebtor, groupIds.SundryCreditor, groupIds.SundryDebtor, cancellationToken);
                FilterCashLedgersInternal(heads, groupIds.CashAccount, cancellationToken);
                FilterBankAccountsInternal(heads, groupIds.BankAccount, cancellationToken);
            }, cancellationToken);
        }

        /// <summary>
        /// Filter trader accounts (Creditors)
        /// </summary>
        private void FilterTradersInternal(List<Heads> heads, long tradeCreditor, long sundryCreditor, long sundryDebtor, CancellationToken cancellationToken)
        {
            try
            {
                cancellationToken.ThrowIfCancellationRequested();
                HashSet<long> targetGroupIds = new HashSet<long> { tradeCreditor, sundryCreditor, sundryDebtor };
                // The ordered parallel query returns results in OrderBy order, whatever the degree
                // of parallelism. Heads whose Title and AliasName are both null sort first.
                var traders = heads
                    .AsParallel()
                    .WithCancellation(cancellationToken)
                    .WithDegreeOfParallelism(Config.MaxDegreeOfParallelism)
                    .Where(s => targetGroupIds.Contains(s.Group))
                    .OrderBy(s => s.Title ?? s.AliasName)
                    .ToList();
                // The whole collection is replaced rather than refilled, so views bound to the old
                // instance do not see the reload. Callers have to fetch again, for example on
                // AccountRefreshed.
                _state.Traders = traders.ToObservableCollection<Heads>();
                _log.Debug(Resources.Resources.TradersLoaded, traders.Count);
            }
            catch (OperationCanceledException) 
            { 
                throw;
            }
            catch (Exception ex)
            {
                _log.Error(ex, Resources.Resources.ErrorFilteringTraders);
                throw;
            }
        }

        /// <summary>
        /// Filter customer accounts (Debtors)
        /// </summary>
        private void FilterCustomersInternal(List<Heads> heads, long tradeDebtor, long sundryCreditor, long sundryDebtor, CancellationToken cancellationToken)
        {
            try
            {
                cancellationToken.ThrowIfCancellationRequested();
                HashSet<long> targetGroupIds = new HashSet<long> { tradeDebtor, sundryCreditor, sundryDebtor };
                var customers = heads
                    .AsParallel()
                    .WithCancellation(cancellationToken)
                    .WithDegreeOfParallelism(Config.MaxDegreeOfParallelism)
                    .Where(s => targetGroupIds.Contains(s.Group))
                    .OrderBy(s => s.Title ?? s.AliasName)
                    .ToList();

                _state.Customers = customers.ToObservableCollection<Heads>();
                _log.Debug(Resources.Resources.CustomersLoaded, customers.Count);
            }
            catch (OperationCanceledException) 
            { 
                throw;
            }
            catch (Exception ex)
            {
                _log.Error(ex, Resources.Resources.ErrorFilteringCustomers);
                throw;
            }
        }

        /// <summary>
        /// Filter cash ledger accounts
        /// </summary>
        private void FilterCashLedgersInternal(List<Heads> heads, long cashAccount, CancellationToken cancellationToken)
        {
            try
            {
                cancellationToken.ThrowIfCancellationRequested();
                // Cash and bank heads are filtered sequentially, with no PLINQ, and are ordered by
                // AliasName only.
                var cashLedgers = heads
                    .Where(s => s.Group == cashAccount)
                    .OrderBy(s => s.AliasName)
                    .ToList();

                _state.CashLedgers = cashLedgers.ToObservableCollection<Heads>();
                _log.Debug(Resources.Resources.CashLedgersLoaded, cashLedgers.Count);
            }
            catch (OperationCanceledException) 
            { 
                throw;
            }
            catch (Exception ex)
            {
                _log.Error(ex, Resources.Resources.ErrorFilteringCashLedgers);
                throw;
            }
        }

        /// <summary>
        /// Filter bank accounts
        /// </summary>
        private void FilterBankAccountsInternal(List<Heads> heads, long bankAccount, CancellationToken cancellationToken)
        {
            try
            {
                cancellationToken.ThrowIfCancellationRequested();
                var bankAccounts = heads
                    .Where(s => s.Group == bankAccount)
                    .OrderBy(s => s.AliasName)
                    .ToList();

                _state.BankAccounts = bankAccounts.ToObservableCollection<Heads>();
                _log.Debug(Resources.Resources.BankAccountsLoaded, bankAccounts.Count);
            }
            catch (OperationCanceledException) 
            { 
                throw;
            }
            catch (Exception ex)
            {
                _log.Error(ex, Resources.Resources.ErrorFilteringBankAccounts);
                throw;
            }
        }

        #endregion

        #region Public Data Access Methods

        /// <summary>
        /// Get all cached accounting heads.
        /// Loads if cache is invalid.
        /// </summary>
        public async Task<List<Heads>> GetAllHeadsAsync(bool forceReload = false)
        {
            await LoadAllAccountsAsync(forceReload);

            // When the cache was never filled, a new empty list is returned. Otherwise the live
            // cached list is returned, not a copy.
            return _state.AllHeads ?? [];
        }

        /// <summary>
        /// Get all accounting heads synchronously. Loads accounts if cache is invalid.
        /// </summary>
        public List<Heads> GetAllHeads(bool forceReload = false)
        {
            // The wait is moved to a thread-pool thread so that the async chain does not resume
            // onto a blocked UI context. The calling thread still blocks until the load completes.
            return Task.Run(() => GetAllHeadsAsync(forceReload).GetAwaiter().GetResult()).Result;
        }

        /// <summary>
        /// Get traders (creditors) synchronously. Loads accounts if cache is invalid.
        /// </summary>
        public ObservableCollection<Heads> GetTraders(bool forceReload = false)
        {
            return Task.Run(() => GetTradersAsync(forceReload).GetAwaiter().GetResult()).Result;
        }

        /// <summary>
        /// Get customers (debtors) synchronously. Loads accounts if cache is invalid.
        /// </summary>
        public ObservableCollection<Heads> GetCustomers(bool forceReload = false)
        {
            return Task.Run(() => GetCustomersAsync(forceReload).GetAwaiter().GetResult()).Result;
        }

        /// <summary>
        /// Get cash ledgers synchronously. Loads accounts if cache is invalid.
        /// </summary>
        public ObservableCollection<Heads> GetCashLedgers(bool forceReload = false)
        {
            return Task.Run(() => GetCashLedgersAsync(forceReload).GetAwaiter().GetResult()).Result;
        }

        /// <summary>
        /// Get bank accounts synchronously. Loads accounts if cache is invalid.
        /// </summary>
        public ObservableCollection<Heads> GetBankAccounts(bool forceReload = false)
        {
            return Task.Run(() => GetBankAccountsAsync(forceReload).GetAwaiter().GetResult()).Result;
        }

        /// <summary>
        /// Get traders (creditors) specifically. Loads accounts if cache is invalid.
        /// </summary>
        public async Task<ObservableCollection<Heads>> GetTradersAsync(bool forceReload = false)
        {
            await LoadAllAccountsAsync(forceReload);

            // The live collection is returned, so later single-head updates show up in it until
            // the next full reload replaces it.
            return _state.Traders ?? [];
        }

        /// <summary>
        /// Get customers (debtors) specifically. Loads accounts if cache is invalid.
        /// </summary>
        public async Task<ObservableCollection<Heads>> GetCustomersAsync(bool forceReload = false)
        {
            await LoadAllAccountsAsync(forceReload);

            return _state.Customers ?? [];
        }

        /// <summary>
        /// Get cash ledgers specifically. Loads accounts if cache is invalid.
        /// </summary>
        public async Task<ObservableCollection<Heads>> GetCashLedgersAsync(bool forceReload = false)
        {
            await LoadAllAccountsAsync(forceReload);

            return _state.CashLedgers ?? [];
        }

        /// <summary>
        /// Get bank accounts specifically. Loads accounts if cache is invalid.
        /// </summary>
        public async Task<ObservableCollection<Heads>> GetBankAccountsAsync(bool forceReload = false)
        {
            await LoadAllAccountsAsync(forceReload);

            return _state.BankAccounts ?? [];
        }

        /// <summary>
        /// Search accounts by alias name or title. Returns filtered list.
        /// </summary>
        public async Task<List<Heads>> SearchAccountsAsync(string searchTerm, int maxResults = 100)
        {
            // A null or empty term returns an empty list without loading the cache.
            if (string.IsNullOrEmpty(searchTerm))
                return [];

            var allHeads = await GetAllHeadsAsync();

            // AsParallel without AsOrdered means Take can return any matching heads, not the first
            // ones in list order. AliasName must not be null for this filter, while Title may be.
            return allHeads
                .AsParallel()
                .Where(h => 
                h.AliasName.IndexOf(searchTerm, StringComparison.OrdinalIgnoreCase) >= 0
                    || (h.Title != null && h.Title.IndexOf(searchTerm, StringComparison.OrdinalIgnoreCase) >= 0))
                .Take(maxResults)
                .ToList();
        }


        /// <summary>
        /// Get accounts by specific group(s)
        /// </summary>
        public async Task<List<Heads>> GetAccountsByGroupAsync(params long[] groupIds)
        {
            var allHeads = await GetAllHeadsAsync();
            
            // Duplicate group ids are merged by the set. Passing no ids returns an empty list,
            // though the cache is still loaded.
            var groupSet = new HashSet<long>(groupIds);
            return allHeads
                .AsParallel()
                .Where(h => groupSet.Contains(h.Group))
                .ToList();
        }

        #endregion

        #region Event Raising

        /// <summary>
        /// Raises the AccountRefreshed event to notify subscribers that account caches have been updated.
        /// </summary>
        public void RaiseAccountRefreshed()
        {
            try
            {
                // The delegate is copied into a local first, so an unsubscribe that happens
                // between the null check and the call cannot cause a null reference. A handler
                // that throws stops the handlers after it, and the error is swallowed.
                var handler = _accountRefreshed;
                handler?.Invoke(this, EventArgs.Empty);
            }
            catch
            {
                // Suppress errors in event raising to prevent cascading failures
            }
        }
        #endregion
        #region IDisposable Implementation
        /// <summary>
        /// Releases the lock, the pending load and the cached data.
        /// </summary>
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        private bool _isDisposed;
        private void Dispose(bool disposing)
        {
            // Dispose runs only once. The singleton cannot be recreated afterwards, so later loads
            // would use a disposed lock.
            if (!_isDisposed && disposing)
            {
                _loadCts?.Cancel();
                _loadCts?.Dispose();
                _loadLock?.Dispose();
                _state?.Clear();
                _isDisposed = true;
            }
        }

        #endregion
    }
}
