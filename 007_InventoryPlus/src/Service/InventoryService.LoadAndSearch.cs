using NLog;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Data;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using Business.Data;
using Common;
using Application = System.Windows.Application;
namespace InventoryPlus.Service
{
    /// <summary>
    /// Provides inventory-related services including loading, searching, and refreshing inventory items, bundles, groups, units, and quicklinks.
    /// </summary>
    public sealed partial class InventoryService : IInventoryService, IDisposable
    {
        /// <summary>
        ///     Asynchronously retrieves all quicklink entries, using cached data when appropriate.
        /// </summary>
        /// <remarks>
        ///     If a cached copy exists and <paramref name="forceReload" /> is false, returns cached data.
        /// </remarks>
        /// <param name="forceReload">
        ///     True to force a fresh fetch from the database; false to allow using an existing cache when available.
        /// </param>
        /// <returns>
        /// A Task that completes when quicklink data has been loaded (from cache or database).
        /// </returns>
        public async Task LoadQuicklinksAsync(bool forceReload = false)
        {
            // Check if we already have data and don't need to force reload
            if (!forceReload && cache.QuickLinks != null)
            {
                logger.Debug("Quicklinks already loaded, skipping load operation (parameter provided)");
                return;
            }

            try
            {
                logger.Debug("Starting to load quicklinks from database");
                var tmpObj= await RepositoryServiceRouter.Instance.Getsales_quicklinkAsync("iPlus");
                cache.QuickLinks = tmpObj.ToList();
                // LastRefreshed is shared with the unit type load, so it shows the most recent
                // load of either one and not the age of the quicklinks.
                cache.LastRefreshed = DateTime.Now;
                logger.Debug($"Successfully loaded {cache.QuickLinks?.Count ?? 0} quicklinks");
            }
            catch (Exception ex)
            {
                logger.Error(ex, "Unexpected error while loading quicklinks");
                // After a failure the cache is cleared before rethrowing. This means
                // later calls without forceReload try the database again.
                cache.QuickLinks = null;
                throw;
            }
        }

        /// <summary>
        ///     Ensures the cached unit type collection is populated, optionally reloading it from the database.
        /// </summary>
        /// <remarks>
        ///     If <paramref name="forceReload" /> is false and a cached collection exists, the method returns without
        ///     accessing the database.
        ///     When a database load occurs, the cache and its last-refreshed timestamp are updated.
        /// </remarks>
        /// <param name="forceReload">
        ///     True to force a fresh fetch from the database even if a cached collection exists; otherwise false.
        /// </param>
        /// <returns>A Task that represents the asynchronous load operation.</returns>
        public async Task LoadUnitTypeAsync(bool forceReload = false)
        {
            // Check if we already have data and don't need to force reload
            if (!forceReload && cache.UnitType != null)
            {
                logger.Debug("Unit types already loaded, skipping load operation (parameter provided)");
                return;
            }

            try
            {
                logger.Debug("Starting to load unit types from database");
                var tmpObj = await RepositoryServiceRouter.Instance.GetUnit_typeAsync("iPlus");
                cache.UnitType = tmpObj.ToList();
                // LastRefreshed is shared with the quicklink load, so it does not show when the
                // unit types in particular were fetched.
                cache.LastRefreshed = DateTime.Now;
                logger.Debug($"Successfully loaded {cache.UnitType?.Count ?? 0} unit types");
            }
            catch (Exception ex)
            {
                logger.Error(ex, "Unexpected error while loading unit types");
                // After a failure the cache is cleared before rethrowing, so later
                // calls without forceReload try the database again.
                cache.UnitType = null;
                throw;
            }
        }

        /// <summary>
        ///     Asynchronously populates the cached item collection and its filtered, name-sorted subset with the provided items.
        /// </summary>
        /// <remarks>
        ///     Await the returned task to ensure the collections have been fully populated.
        /// </remarks>
        /// <param name="items">
        ///     The enumerable collection of items to store. Cannot be null. Only items meeting the filter
        ///     criteria will be added to the filtered collection.
        /// </param>
        /// <param name="cancellationToken">A token that can be used to cancel the asynchronous operation before it starts.</param>
        /// <returns>
        ///     A task that represents the asynchronous operation of populating the collections. The task
        ///     completes when all relevant items have been added.
        /// </returns>
        public async Task LoadFormItemFilter(IEnumerable<Business.Data.Items> items, CancellationToken cancellationToken)
        {
            // The token is passed only to Task.Run, so it can stop the work only before it starts.
            // Once the body runs, the cache is replaced in full even if the token is cancelled
            // later.
            await Task.Run(() => {
                try
                {
                    logger.Debug("Starting automatic call to Application.Current.Dispatcher.Invoke");
                    // Items is rebuilt from the items argument before FilteredItems is derived
                    // from it, so the subset always matches the new full list. A null argument
                    // throws here, which is logged and rethrown.
                    cache.Items = new ObservableCollection<Items>(items);
                    // FilteredItems keeps only items whose saleitem_idx is at most 8999 or at
                    // least 12000, so an index of 9000 to 11999 stays in Items but is left out of
                    // FilteredItems. The kept items are then ordered by Manage.GetName, so
                    // FilteredItems is sorted by name and not in source order.
                    cache.FilteredItems = new ObservableCollection<Items>(cache.Items.Where(s => { return s.saleitem_idx.ToInt() <= 8999 || s.saleitem_idx.ToInt() >= 12000; }).OrderBy(s => { return Manage.GetName(s); }));
                    logger.Debug("Number of items loaded: {0}", cache.Items.Count);
                }
                catch (Exception ex)
                {
                    logger.Error(ex, "Error in LoadFormItemFilter");
                    throw;
                }
                return;
            }, cancellationToken);
        }

        /// <summary>
        ///     Asynchronously searches for item bundles that match the specified search term and returns a list of up to the
        ///     maximum number of results.
        /// </summary>
        /// <remarks>
        ///     The search is performed asynchronously and may utilize cached results for improved
        ///     performance.
        /// </remarks>
        /// <param name="searchTerm">
        ///     The term used to search for matching item bundles by name. Cannot be null or empty.
        /// </param>
        /// <param name="maxResults">
        ///     The maximum number of item bundles to return in the result list.
        /// </param>
        /// <returns>
        ///     A task that represents the asynchronous search operation. The result contains a list of item
        ///     bundles matching the search criteria, limited to the specified maximum number of results. Returns an empty
        ///     list if no matches are found.
        /// </returns>
        public async Task<List<Item_Bundle>> GetItemBundlesByNameAsync(string searchTerm, int maxResults)
        {
            // A blank term returns an empty list without loading any bundles. maxResults is not
            // checked, so zero or a negative count also gives an empty list.
            if (string.IsNullOrWhiteSpace(searchTerm))
                return [];

            try
            {
                logger.Debug($"Searching item bundles for term: '{searchTerm}' (max results: {maxResults})");

                var bundles = await GetItemBundlesAsync(forceReload: false);

                // Bundle names are matched as an ordinal, case-insensitive substring, in source
                // order, and the first maxResults matches are kept. A null bundle_name throws
                // here.
                var results = bundles.Where(ib => ib.bundle_name.IndexOf(searchTerm, StringComparison.OrdinalIgnoreCase) >= 0)
                                    .Take(maxResults)
                                    .ToList();
                logger.Debug($"Found {results.Count} matching item bundles");
                return results;
            }
            catch (Exception ex)
            {
                logger.Error(ex, $"Error searching item bundles with term: '{searchTerm}'");
                throw;
            }
        }

        /// <summary>
        ///     Asynchronously retrieves a list of item groups whose names match the specified search term, up to the maximum
        ///     number of results.
        /// </summary>
        /// <remarks>
        ///     The search is performed asynchronously and may utilize parallel processing for performance
        ///     optimization. If the search term is null, empty, or consists only of white-space characters, an empty list
        ///     is returned. Exceptions encountered during the operation are logged and rethrown to the caller.
        /// </remarks>
        /// <param name="searchTerm">
        ///     The string used to filter item groups by name (case-insensitive). Cannot be null, empty, or consist solely
        ///     of white-space characters.
        /// </param>
        /// <param name="maxResults">
        ///     The maximum number of item groups to return. Must be greater than zero; otherwise, an empty list is
        ///     returned.
        /// </param>
        /// <returns>
        ///     A task that represents the asynchronous search operation. The result contains a list of item groups
        ///     matching the search term, limited to the specified maximum number of results. The list is empty if no
        ///     matches are found or if the input parameters are invalid.
        /// </returns>
        public async Task<List<Item_groups>> GetItemGroupsByMatchAsync(string searchTerm, int maxResults)
        {
            // A blank term or a maxResults of zero or less returns an empty list before any data
            // is loaded.
            if (string.IsNullOrWhiteSpace(searchTerm) || maxResults <= 0)
            {
                return [];
            }

            try
            {
                logger.Debug($"Searching item bundles for term: '{searchTerm}' (max results: {maxResults})");
                // useCache is false, so each search requests the full group list again, while the
                // bundle search passes true.
                var groups = await GetAllItemGroupsAsync(useCache: false);
                Func<string, string, bool> matchFunc;
                // Group names are matched by whole-string equality with case ignored, so "Drinks"
                // matches "drinks" but not "Soft Drinks". A group whose group_name is null makes
                // Equals throw inside the parallel query.
                matchFunc= (value, term) => value.Equals(term, StringComparison.OrdinalIgnoreCase);

                // Use parallel processing for large datasets
                var results = groups.AsParallel()
                    .Where(s => matchFunc(s.group_name, searchTerm))
                    .Take(maxResults)
                    .ToList();
                logger.Debug($"Search operation returned {results.Count} results");
                return results;
            }
            catch (Exception ex)
            {
                logger.Error(ex, $"Error searching item bundles with term: '{searchTerm}'");
                throw;
            }
        }

        /// <summary>
        ///     Asynchronously searches for items that match the specified search term and field, returning up to a specified
        ///     maximum number of results.
        /// </summary>
        /// <remarks>
        ///     If null or whitespace is provided as the search term, the method returns an empty list. The search is
        ///     performed in parallel for large datasets to optimize performance.
        /// </remarks>
        /// <param name="searchTerm">
        ///     The string used to match item properties. Cannot be null, empty, or consist only of white-space characters.
        /// </param>
        /// <param name="field">
        ///     The item field to search within, such as name, code, or barcode. Determines which property of the item will be
        ///     compared against the search term.
        /// </param>
        /// <param name="exactMatch">
        /// true to require an exact match for the search term; false to allow partial matches.
        /// </param>
        /// <param name="maxResults">
        ///     The maximum number of matching items to return. Must be greater than zero; otherwise, an empty list is
        ///     returned.
        /// </param>
        /// <returns>
        ///     A task that represents the asynchronous search operation. The result contains a list of items that match the
        ///     search criteria, limited to the specified maximum number of results. Returns an empty list if no matches are
        ///     found or if the input is invalid.
        /// </returns>
        public async Task<List<Items>> SearchItemsAsync(string searchTerm, Constants.ItemSearchField field, bool exactMatch, int maxResults)
        {
            // Unlike the group search, maxResults is not checked here, and Take with zero or a
            // negative count gives an empty list.
            if (string.IsNullOrWhiteSpace(searchTerm))
                return new List<Items>();
            try
            {
                logger.Debug("SearchItemsAsync for term: '{0}', field: {1}, ExactMatch: {2}, MaxResults: {3}", searchTerm, field, exactMatch, maxResults);
                // forceReload is true, so every search asks for a fresh item list rather than
                // reusing the one stored by LoadFormItemFilter.
                var items = await GetAllItemsAsync(forceReload: true);
                // Pre-compile the search term for faster comparison
                Func<string, string, bool> matchFunc;

                if (exactMatch)
                {
                    matchFunc = (value, term) => value.Equals(term, StringComparison.OrdinalIgnoreCase);
                }
                else
                {
                    // A partial match is an ordinal, case-insensitive substring test. For example,
                    // "ban" matches "Banana" and "Turban". A null field value throws, and the
                    // parallel query surfaces it as an AggregateException.
                    matchFunc = (value, term) => value.IndexOf(term, StringComparison.OrdinalIgnoreCase) >= 0;
                }

                // Use parallel processing for large datasets
                var results = items.AsParallel()
                    .Where(field switch
                    {
                        Constants.ItemSearchField.Name => item => matchFunc(item.saleitem_name, searchTerm),
                        Constants.ItemSearchField.Code => item => matchFunc(item.saleitem_code, searchTerm),
                        Constants.ItemSearchField.Barcode => item => matchFunc(item.saleitem_barcode, searchTerm),
                        Constants.ItemSearchField.Description => item => matchFunc(item.saleitem_desc, searchTerm),
                        Constants.ItemSearchField.SpecialCode => item => matchFunc(item.saleitem_spec_code, searchTerm),
                        Constants.ItemSearchField.ExpirationDays => item => matchFunc(item.item_expiration_days, searchTerm),
                        _ => item => matchFunc(item.saleitem_name, searchTerm)
                    })
                    .Take(maxResults)
                    .ToList();
                logger.Debug($"Search operation returned {results.Count} results");
                return results;
            }
            catch (Exception ex)
            {
                logger.Error(ex, "Error searching items with term: {0} in field {1}", searchTerm, field);
                throw;
            }
        }
    }
}
