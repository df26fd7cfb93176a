/*
 * Loads inventory reference data and items from the database through Dapper.
 * GetBusinessDataSetAsync runs two SELECT statements in one round trip and fills a
 * BusinessDataSet. GetItemsAsync times and logs an item fetch and turns any failure into a
 * TimeoutException. ReadBatchAsync builds a query from a base query and a row-numbered fragment,
 * folds the joined item and rate rows into one Items per Id, and adds them to a
 * ConcurrentDictionary that the caller passes in and that more than one batch may fill.
 */
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Text;
using System.Threading.Tasks;
using Business.Data;
using Dapper;

namespace InventoryPlus.Service
{
    public partial class RepositoryService : IRepositoryService
    {
        public async Task<BusinessDataSet> GetBusinessDataSetAsync()
        {
            var dataset = new BusinessDataSet();
            var query = new StringBuilder();
            // Brokerage is filtered by the session's current company, while discount coupons are
            // read unfiltered.
            query.Append("\n            SELECT * FROM Brokerage WHERE Company_Id = " + Session.Current.CompanyId + "; ");
            query.Append("\n            SELECT * FROM Discount_coupon");

            using (var multi = await InvPlusDbHelper.Instance.GetConnection().QueryMultipleAsync(query.ToString()))
            {
                // Dapper's grid reader returns result sets in statement order, so these reads must
                // stay in the same order as the SELECTs above.
                dataset.Brokerage = multi.Read<Brokerage>().ToList();
                dataset.Discount_Coupon = multi.Read<Discount_Coupon>().ToList();
            }

            return dataset;
        }

        public async Task<IEnumerable<Items>> GetItemsAsync(string selectQuery)
        {
            var stopwatch = Stopwatch.StartNew();
            logger.Info("Getting Items, query length: {QueryLength}", selectQuery?.Length ?? 0);
            try
            {
                // All batching is left to GetItemsAsyncParallel; this method only adds timing and
                // logging around it.
                var items = await GetItemsAsyncParallel(selectQuery);
                stopwatch.Stop();
                logger.Info($"Retrieved {items?.Count() ?? 0} items in {stopwatch.ElapsedMilliseconds} ms");
                return items;
            }
            catch (Exception ex)
            {
                stopwatch.Stop();
                // Only the first 150 characters of the query are logged, so a long query does not
                // flood the log.
                logger.Error(ex, $"Error getting items after {stopwatch.ElapsedMilliseconds} ms. Query: {selectQuery?.Substring(0, Math.Min(selectQuery.Length, 150))}...");
                // Every failure, whatever its cause, reaches callers as a TimeoutException, with
                // the original error kept as InnerException.
                throw new TimeoutException("Failed to retrieve items due to timeout or other error", ex);
            }
        }

        private async Task ReadBatchAsync(string baseQuery, int offset, int batchSize, ConcurrentDictionary<long, Items> results, string batchId = null)
        {
            // With no batch id given, the first 12 characters of a new GUID string tag this
            // batch's log lines.
            batchId = batchId ?? Guid.NewGuid().ToString().Substring(0, 12);
            logger.Debug("Starting batch {BatchId} with offset {Offset}, batchSize {BatchSize}", batchId, offset, batchSize);

            // An empty base query logs an error and returns without throwing, leaving results
            // unchanged.
            if (string.IsNullOrEmpty(baseQuery))
            {
                logger.Error("Base query is null or empty for batch {BatchId}", batchId);
                return;
            }

            string query = null;
            // Each row pairs one item with one rate, so the same item can repeat. For example,
            // item 5 with two rates gives two rows, and this dictionary merges them into one Items
            // holding two rates.
            var itemsDict = new Dictionary<long, Items>();
            try
            {
                try
                {
                    // The database type decides which fragment follows the base query. Because the
                    // fragment starts at FROM, the base query must supply the text before it.
                    if ((int)InvPlusDbHelper.Instance.DatabaseType == 1)
                    {
                        query = baseQuery + string.Format("FROM (SELECT TOP {0} * FROM (SELECT * FROM (SELECT ROW_NUMBER() OVER (ORDER BY Items_Pk) AS RowNumber, * ", batchSize, offset);
                        logger.Debug("Using SQL Server row number generation for batch {BatchId}", batchId);
                    }
                    else
                    {
                        query = baseQuery + string.Format("FROM  ( SELECT i.*, ROW_NUMBER() OVER (ORDER BY Items_Pk) RowNumber ", offset, batchSize);
                        logger.Debug("Using MySQL ROW_NUMBER for batch {BatchId}", batchId);
                    }
                }
                catch (Exception ex)
                {
                    logger.Error(ex, "Error modifying query for batch {BatchId}", batchId);
                    throw;
                }

                try
                {
                    // Each batch opens and disposes its own connection, so concurrent batches
                    // never share one.
                    using (var connection = InvPlusDbHelper.Instance.GetConnection())
                    {
                        logger.Debug("Executing query for batch {BatchId}", batchId);

                        // The returned sequence is discarded because the mapping callback has
                        // already built itemsDict.
                        await connection.QueryAsync<Items, Item_rates, Items>(
                            query,

                            (item, rate) =>
                            {
                                Items existing;
                                if (!itemsDict.TryGetValue(item.Id, out existing))
                                {
                                    existing = item;
                                    itemsDict.Add(item.Id, existing);
                                }

                                // A null rate adds nothing, and Item_rates stays null for an item
                                // that never gets a rate.
                                if (rate != null)
                                {
                                    if (existing.Item_rates == null)
                                        existing.Item_rates = new List<Item_rates>();

                                    existing.Item_rates.Add(rate);
                                }
                                return existing;
                            },

                            splitOn: "Pk"
                        );

                        logger.Debug("Query executed successfully for batch {BatchId}, returned {Count} results", batchId, itemsDict.Count);
                    }
                }
                catch (Exception ex)
                {
                    logger.Error(ex, "Error executing query for batch {BatchId}. Query length: {QueryLength}", batchId, query?.Length ?? 0);
                    throw;
                }

                var processedItems = 0;
                var duplicateItems = 0;
                try
                {
                    foreach (var item in itemsDict)
                    {
                        // The first batch to add a key keeps it. A later batch's copy of that item
                        // is skipped, not merged, so its rates are dropped.
                        if (results.TryAdd(item.Key, item.Value))
                        {
                            processedItems++;
                        }
                        else
                        {
                            duplicateItems++;
                            logger.Warn("Duplicate item in batch {BatchId} with key {Key}. Skipping.", batchId, item.Key);
                        }
                    }
                    logger.Debug("Batch {BatchId}: processed {ProcessedCount} items, {DuplicateCount} duplicates", batchId, processedItems, duplicateItems);
                }
                catch (Exception ex)
                {
                    logger.Error(ex, "Error processing results for batch {BatchId}", batchId);
                    throw;
                }

                logger.Debug("Processed batch {BatchId}, results {ResultsCount}", batchId, processedItems);
            }
            catch (Exception ex)
            {
                logger.Error(ex, "Error processing batch {BatchId}, offset {Offset}, batchSize {BatchSize}", batchId, offset, batchSize);
                // Inner catches log and rethrow, so a failure is logged twice and then surfaces as
                // a TimeoutException that carries the batch offset.
                throw new TimeoutException($"Error processing batch at offset {offset}", ex);
            }
        }
    }
}
