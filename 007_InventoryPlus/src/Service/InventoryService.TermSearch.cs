/*
 * Searches three lookup collections (item groups, unit types and sales quicklinks) by a text term.
 * Each search method returns an empty list for a null or empty term. Otherwise it loads the whole
 * collection through a same-named overload that takes a bool, keeps the entries
 * SearchHelper.MatchesSearchTerm accepts, caps the count at maxResults and logs the term and the
 * number found. Any exception is logged with the term and rethrown to the caller.
 */
using Business.Data;
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Linq;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Security.Cryptography;
using System.Threading.Tasks;
using Dapper;
using DevExpress.Xpo.DB;
using NLog;
using static System.Windows.Forms.AxHost;
using System.Data;
using ModelBase.Services;
using InventoryPlus.Helpers;

namespace InventoryPlus.Service
{
    /// <summary>
    /// Implements IInventoryService interface for managing inventory items.
    /// </summary>
    public sealed partial class InventoryService : IInventoryService, IDisposable
    {
        /// <summary>
        /// Gets the item groups matching <paramref name="searchTerm"/>.
        /// If <paramref name="searchTerm"/> is null or empty, returns an empty list.
        /// </summary>
        /// <param name="searchTerm">Search filter string</param>
        /// <param name="maxResults">Maximum number of item groups to return.</param>
        /// <returns>List of matching item groups</returns>
        public async Task<List<Item_groups>> GetItemsGroupsAsync(
            string searchTerm,
            int maxResults
        )
        {
            try
            {
                // An empty term gives no results rather than the whole collection, and nothing is
                // logged in that case.
                if (string.IsNullOrEmpty(searchTerm))
                    return new();

                logger.Info(ErrorIcon.Search + " Searching item groups for '{term}' (max {max})",
                    searchTerm, maxResults);

                // The bool argument picks the loading overload, not this method. The filter runs
                // in parallel without AsOrdered, so the result order, and which matches are kept
                // once the cap is hit, need not follow the loaded list. Take caps the count: 5
                // matches with maxResults 3 give 3 items, and a maxResults of 0 or less gives an
                // empty list.
                var items = (await GetItemsGroupsAsync(false))
                    .AsParallel()
                    .Where(item =>
                        SearchHelper.MatchesSearchTerm(item, searchTerm))
                    .Take(maxResults)
                    .ToList();
                logger.Info("Exiting item group search: found={count}", items.ToList().Count);

                return items;
            }
            catch (Exception ex)
            {
                // Provide the exact context: which method was running and which argument(s)
                logger.Error(ex, SuperIcon.SearchProblem + " GetItemsGroupsAsync failed. " +
                            "Args: searchTerm='{term}'. ", searchTerm);
                // A bare throw keeps the original stack trace after the failure is logged.
                throw;
            }
        }
        /// <summary>
        /// Searches unit types with the same steps as the item group search, including the
        /// empty-term and maxResults rules.
        /// </summary>
        public async Task<List<Unit_type>> GetUnitTypeAsync(
            string searchTerm,
            int maxResults
        )
        {
            try
            {
                if (string.IsNullOrEmpty(searchTerm))
                    return new();

                logger.Info(ErrorIcon.Search + " Searching UnitTypeAsync for '{term}' (max {max})",
                    searchTerm, maxResults);

                // Uses the same parallel filter and cap as the item group search, so the same
                // ordering caveat applies.
                var items = (await GetUnitTypeAsync(false))
                    .AsParallel()
                    .Where(item =>
                        SearchHelper.MatchesSearchTerm(item, searchTerm))
                    .Take(maxResults)
                    .ToList();
                logger.Info("Exiting UnitTypeAsync search: found={count}", items.ToList().Count);

                return items;
            }
            catch (Exception ex)
            {
                // Provide the exact context: which method was running and which argument(s)
                logger.Error(ex, SuperIcon.SearchProblem + " GetUnitTypeAsync failed. " +
                            "Args: searchTerm='{term}'. ", searchTerm);
                // Rethrows after logging, so callers still see the failure.
                throw;
            }
        }
        /// <summary>
        /// Searches sales quicklinks with the same steps as the other two searches.
        /// </summary>
        public async Task<List<sales_quicklink>> GetSalesQuicklinksAsync(
            string searchTerm,
            int maxResults)
        {
            try
            {
                if (string.IsNullOrEmpty(searchTerm))
                    return new();

                logger.Info(ErrorIcon.Search + " Searching Sales Quicklinks for '{term}' (max {max})",
                    searchTerm, maxResults);

                // Loads through the bool overload, then filters and caps as the other searches do.
                var items = (await GetSalesQuicklinksAsync(false))
                    .AsParallel()
                    .Where(item =>
                        SearchHelper.MatchesSearchTerm(item, searchTerm))
                    .Take(maxResults)
                    .ToList();
                logger.Info("Exiting Sales Quicklink search: found={count}", items.ToList().Count);

                return items;
            }
            catch (Exception ex)
            {
                // Provide the exact context: which method was running and which argument(s)
                logger.Error(ex, SuperIcon.SearchProblem + " GetSalesQuicklinksAsync failed. " +
                            "Args: searchTerm='{term}'. ", searchTerm);
                throw;
            }
        }
    }
}
