/*
 * Reads and saves master records (discount coupons, item groups, item categories, unit types,
 * users and locations) through Dapper on connections from InvPlusDbHelper. Every Save method runs
 * the same steps on one opened connection: begin a transaction, run the caller's optional delete
 * query, insert or update the record, insert any child rows, run the optional post query, then
 * commit. On any exception it rolls back, logs the exception and rethrows it as a WCF
 * FaultException that carries only the message text. The readers either run the caller's SQL
 * unchanged or first expand a bare condition with WholeQuery.
 */
using Business.Data;
using Dapper;
using InventoryPlus;
using NLog;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.ServiceModel;
using System.Threading.Tasks;

namespace InventoryPlus.Service
{
    public partial class RepositoryService : IRepositoryService
    {
        #region discount coupons
        /// <summary>
        /// Saves a coupon and its item rows, then returns the coupon ID that was used. The ID comes
        /// from the Insert call on create, or is the one already on the object on edit.
        /// </summary>
        public long SaveDiscountCoupon(bool IsEdit, string deleteQuery, Business.Data.Discount_Coupon selectedCoupon, string postExecutionQuery)
        {
            using (var connection = InvPlusDbHelper.Instance.CreateDbConnection())
            {
                connection.Open();
                using (var transactionScope = connection.BeginTransaction())
                {
                    try
                    {
                        // Runs before the insert or update, so the caller can clear older rows
                        // (such as previous item rows) before they are written again. A null or
                        // blank query is skipped.
                        if (!string.IsNullOrWhiteSpace(deleteQuery))
                            transactionScope.Connection.Execute(deleteQuery);

                        if (!IsEdit)
                        {
                            // With multiple branches disabled, the next ID is computed here as the
                            // highest existing ID plus one. With branches enabled this step is
                            // skipped, and the ID comes only from the Insert call.
                            if (!InventoryPlus.GeneralSettings.PropertySettings.Instance.EnableMultipleBranch)
                            {
                                // The DefaultIfEmpty(0) makes an empty table yield 0 rather than
                                // throw in Max. Max over long? ignores null rows, and returns null
                                // only when every row is null.
                                var maxId = transactionScope.Connection.Query<long?>("SELECT [Discount_Coupon_ID] FROM Discount_Coupon" + InvPlusDbHelper.Instance.ReadPastHint).Select(s => s).DefaultIfEmpty(0).Max();
                                // Trace: existing IDs 3 and 7 give 8; an empty table gives 0 + 1 =
                                // 1; a null maximum also gives 1.
                                selectedCoupon.Discount_Coupon_ID = maxId == null ? 1 : Convert.ToInt64(maxId) + 1;
                            }
                            // The value returned by Insert overwrites the precomputed ID, so the
                            // caller always gets back the key reported by the insert.
                            selectedCoupon.Discount_Coupon_ID = transactionScope.Connection.Insert<long, Discount_Coupon>(selectedCoupon);
                        }
                        else
                        {
                            transactionScope.Connection.Update<Discount_Coupon>(selectedCoupon);
                        }

                        // The items are inserted on edit as well as on create, never updated. Any
                        // older item rows have to be removed by deleteQuery, which ran earlier. A
                        // null or empty list skips this step.
                        if (selectedCoupon.Discount_Items != null && selectedCoupon.Discount_Items.Count() > 0)
                        {
                            foreach (Discount_Items existingItem in selectedCoupon.Discount_Items)
                            {
                                // Each child takes the parent's final ID. It must be set after the
                                // insert or update above, so that a new coupon's returned key is
                                // the one used.
                                existingItem.Discount_Coupon_ID = selectedCoupon.Discount_Coupon_ID;
                                transactionScope.Connection.Insert<Discount_Items>(existingItem);
                            }
                        }

                        // Runs after all rows are written and before Commit. If it fails, control
                        // goes to the catch block like any other step.
                        if (!string.IsNullOrWhiteSpace(postExecutionQuery))
                            transactionScope.Connection.Execute(postExecutionQuery);

                        transactionScope.Commit();
                    }
                    catch (Exception ex)
                    {
                        // Rollback comes before logging and rethrowing, so the transaction is
                        // ended before the using blocks dispose it.
                        transactionScope.Rollback();
                        logger.Error(ex);
                        // Only ex.Message crosses the service boundary. The full exception, with
                        // its stack, is kept only in the log.
                        throw new FaultException(ex.Message);
                    }
                }
            }
            // Called with true only after the transaction and connection are disposed. It is
            // reached only on success, because the catch block always throws.
            ServiceFactory.BusinessData.GetDiscountCoupons(true);
            return selectedCoupon.Discount_Coupon_ID;
        }
        #endregion

        #region Item_groups
        /// <summary>
        /// Runs selectQuery exactly as given, with no WholeQuery expansion. The await sits inside
        /// the using block, so the connection is disposed only after the query finishes.
        /// </summary>
        public async Task<IEnumerable<Item_groups>> GetItem_groupsAsync(string selectQuery)
        {
            using (var connection = InvPlusDbHelper.Instance.CreateDbConnection())
            {
                return await connection.QueryAsync<Item_groups>(selectQuery);
            }
        }

        /// <summary>
        /// Same steps as SaveDiscountCoupon, but with no child rows and no follow-up call after the
        /// transaction.
        /// </summary>
        public long SaveItemGroups(bool IsEdit, string deleteQuery, Item_groups selectedItemGroups, string postExecutionQuery)
        {
            // Assigned only after Commit succeeds. The catch block always throws, so the return
            // below never sees this variable unset.
            long _Item_groups_ID;
            using (var connection = InvPlusDbHelper.Instance.CreateDbConnection())
            {
                connection.Open();
                using (var transactionScope = connection.BeginTransaction())
                {
                    try
                    {
                        if (!string.IsNullOrWhiteSpace(deleteQuery))
                            transactionScope.Connection.Execute(deleteQuery);
                        if (!IsEdit)
                        {
                            if (!InventoryPlus.GeneralSettings.PropertySettings.Instance.EnableMultipleBranch)
                            {
                                var maxId = transactionScope.Connection.Query<long?>
                                    ("SELECT [Item_groups_ID] FROM Item_groups" + InvPlusDbHelper.Instance.ReadPastHint).Select(s => s).DefaultIfEmpty(0).Max();
                                selectedItemGroups.Item_groups_ID = maxId == null ? 1 : Convert.ToInt64(maxId) + 1;
                            }
                            selectedItemGroups.Item_groups_ID = transactionScope.Connection.Insert<long, Item_groups>(selectedItemGroups);
                        }
                        else
                            transactionScope.Connection.Update(selectedItemGroups);
                        if (!string.IsNullOrWhiteSpace(postExecutionQuery))
                            transactionScope.Connection.Execute(postExecutionQuery);

                        transactionScope.Commit();
                        _Item_groups_ID = selectedItemGroups.Item_groups_ID;
                    }
                    catch (Exception ex)
                    {
                        transactionScope.Rollback();
                        logger.Error(ex);
                        throw new FaultException(ex.Message);
                    }
                    return _Item_groups_ID;
                }
            }
        }
        #endregion

        #region Item_Category
        /// <summary>
        /// Same steps as SaveItemGroups. The ID is returned after both using blocks have closed,
        /// and returning it needs no further database access.
        /// </summary>
        public long SaveItemCategory(bool IsEdit, string deleteQuery, Item_Category selectedItemCategory, string postExecutionQuery)
        {
            using (var connection = InvPlusDbHelper.Instance.CreateDbConnection())
            {
                connection.Open();
                using (var transactionScope = connection.BeginTransaction())
                {
                    try
                    {
                        if (!string.IsNullOrWhiteSpace(deleteQuery))
                            transactionScope.Connection.Execute(deleteQuery);
                        if (!IsEdit)
                        {
                            if (!InventoryPlus.GeneralSettings.PropertySettings.Instance.EnableMultipleBranch)
                            {
                                var maxId = transactionScope.Connection.Query<long?>
                                    ("SELECT [Item_Category_ID] FROM Item_Category" + InvPlusDbHelper.Instance.ReadPastHint).Select(s => s).DefaultIfEmpty(0).Max();
                                selectedItemCategory.Item_Category_ID = maxId == null ? 1 : Convert.ToInt64(maxId) + 1;
                            }
                            selectedItemCategory.Item_Category_ID = transactionScope.Connection.Insert<long, Item_Category>(selectedItemCategory);
                        }
                        else
                            transactionScope.Connection.Update(selectedItemCategory);
                        if (!string.IsNullOrWhiteSpace(postExecutionQuery))
                            transactionScope.Connection.Execute(postExecutionQuery);

                        transactionScope.Commit();

                    }
                    catch (Exception ex)
                    {
                        transactionScope.Rollback();
                        logger.Error(ex);
                        throw new FaultException(ex.Message);
                    }
                }
            }
            return selectedItemCategory.Item_Category_ID;
        }
        #endregion
        #region Unit_type
        /// <summary>
        /// Returns Dapper's task directly, with selectQuery used unchanged. Unlike
        /// GetItem_groupsAsync, it has no using block around the connection.
        /// </summary>
        public Task<IEnumerable<Unit_type>> GetUnit_typeAsync(string selectQuery)
        {
            return InvPlusDbHelper.Instance.CreateDbConnection().QueryAsync<Unit_type>(selectQuery);
        }

        /// <summary>
        /// Same steps as SaveItemGroups, for the [unit_type] table. The returned ID is read after
        /// Commit, inside the using blocks.
        /// </summary>
        public long SaveUnitType(bool IsEdit, string deleteQuery, Unit_type selectedUnitType, string postExecutionQuery)
        {
            using (var connection = InvPlusDbHelper.Instance.CreateDbConnection())
            {
                connection.Open();
                using (var transactionScope = connection.BeginTransaction())
                {
                    try
                    {
                        if (!string.IsNullOrWhiteSpace(deleteQuery))
                            transactionScope.Connection.Execute(deleteQuery);
                        if (!IsEdit)
                        {
                            if (!InventoryPlus.GeneralSettings.PropertySettings.Instance.EnableMultipleBranch)
                            {
                                var maxId = transactionScope.Connection.Query<long?>
                                    ("SELECT [unit_type_ID] FROM [unit_type]" + InvPlusDbHelper.Instance.ReadPastHint).Select(s => s).DefaultIfEmpty(0).Max();
                                selectedUnitType.unit_type_ID = maxId == null ? 1 : Convert.ToInt64(maxId) + 1;
                            }
                            selectedUnitType.unit_type_ID = transactionScope.Connection.Insert<long, Unit_type>(selectedUnitType);
                        }
                        else
                            transactionScope.Connection.Update(selectedUnitType);
                        if (!string.IsNullOrWhiteSpace(postExecutionQuery))
                            transactionScope.Connection.Execute(postExecutionQuery);

                        transactionScope.Commit();
                    }
                    catch (Exception ex)
                    {
                        transactionScope.Rollback();
                        logger.Error(ex);
                        throw new FaultException(ex.Message);
                    }
                    return selectedUnitType.unit_type_ID;
                }
            }
        }
        #endregion

        #region Users
        /// <summary>
        /// The query is passed through WholeQuery against UsersRole, so callers may send a bare
        /// condition, a WHERE clause, or a full SELECT.
        /// </summary>
        public IEnumerable<UsersRole> GetUsersRole(string query)
        {
            return InvPlusDbHelper.Instance.CreateDbConnection().Query<UsersRole>
                (WholeQuery("UsersRole", query), commandTimeout: null, buffered: true);
        }

        /// <summary>
        /// Most callers of these readers pass only the condition ("WHERE Id = 1", "Id = 1", or nothing for every row);
        /// a condition is made the whole query over the reader's table, a whole query stays as it is.
        /// </summary>
        private static string WholeQuery(string table, string query)
        {
            // Trimming means that leading spaces or a null argument cannot hide a SELECT or WHERE
            // prefix from the checks below.
            string condition = (query ?? "").Trim();
            // The check is case-insensitive, so "select Name from X" is returned as the trimmed
            // string, untouched by the table argument.
            if (condition.StartsWith("SELECT", StringComparison.OrdinalIgnoreCase))
                return condition;
            // Trace: "Id = 1" becomes "WHERE Id = 1"; "where Id = 1" is kept as it is; an empty
            // string stays empty, so every row is read.
            if (condition.Length > 0 && !condition.StartsWith("WHERE", StringComparison.OrdinalIgnoreCase))
                condition = "WHERE " + condition;
            // Trace for table "Locations": "" gives "SELECT * FROM Locations " (with a trailing
            // space), and "Id = 1" gives "SELECT * FROM Locations WHERE Id = 1".
            return "SELECT * FROM " + table + " " + condition;
        }

        /// <summary>
        /// Saves a user together with its role rows, following the same transaction steps as
        /// SaveDiscountCoupon. It returns the ID from the insert, or the existing ID on edit.
        /// </summary>
        public long SaveUser(bool IsEdit, string deleteQuery, Users selectedUsers, string postExecutionQuery)
        {
            using (var connection = InvPlusDbHelper.Instance.CreateDbConnection())
            {
                connection.Open();
                using (var transactionScope = connection.BeginTransaction())
                {
                    try
                    {
                        if (!string.IsNullOrWhiteSpace(deleteQuery))
                            transactionScope.Connection.Execute(deleteQuery);
                        if (!IsEdit)
                        {
                            if (!InventoryPlus.GeneralSettings.PropertySettings.Instance.EnableMultipleBranch)
                            {
                                var maxId = transactionScope.Connection.Query<long?>
                                    ("SELECT [Users_ID] FROM [Users]" + InvPlusDbHelper.Instance.ReadPastHint).Select(s => s).DefaultIfEmpty(0).Max();
                                selectedUsers.Users_ID = maxId == null ? 1 : Convert.ToInt64(maxId) + 1;
                            }
                            selectedUsers.Users_ID = transactionScope.Connection.Insert<long, Users>(selectedUsers);
                        }
                        else
                            transactionScope.Connection.Update(selectedUsers);
                        // As with coupon items, the roles are inserted on both create and edit,
                        // never updated. Any older role rows have to be removed beforehand by
                        // deleteQuery.
                        if (selectedUsers.UsersRole != null && selectedUsers.UsersRole.Count() > 0)
                        {
                            foreach (UsersRole existingUserrole in selectedUsers.UsersRole)
                            {
                                // Binds each role to the user's final ID, which is set above by
                                // the insert or already present for an edit.
                                existingUserrole.Users_ID = selectedUsers.Users_ID;
                                transactionScope.Connection.Insert<UsersRole>(existingUserrole);
                            }
                        }

                        if (!string.IsNullOrWhiteSpace(postExecutionQuery))
                            transactionScope.Connection.Execute(postExecutionQuery);

                        transactionScope.Commit();
                    }
                    catch (Exception ex)
                    {
                        transactionScope.Rollback();
                        logger.Error(ex);
                        throw new FaultException(ex.Message);
                    }
                    return selectedUsers.Users_ID;
                }
            }
        }
        #endregion

        #region LocationSettingsDialog
        /// <summary>
        /// Reads branch locations. A bare condition is expanded into a full query over
        /// Branch_Locations by WholeQuery.
        /// </summary>
        public IEnumerable<Branch_Locations> GetBranch_Locations(string selectQuery)
        {
            return InvPlusDbHelper.Instance.CreateDbConnection().Query<Branch_Locations>
                (WholeQuery("Branch_Locations", selectQuery), commandTimeout: null, buffered: true);
        }
        #endregion

        #region LocationsDialog
        /// <summary>
        /// Reads locations, with selectQuery passed through WholeQuery over the Locations table.
        /// </summary>
        public IEnumerable<Locations> GetLocations(string selectQuery)
        {
            return InvPlusDbHelper.Instance.CreateDbConnection().Query<Locations>
                (WholeQuery("Locations", selectQuery), commandTimeout: null, buffered: true);
        }

        /// <summary>
        /// Same save steps as SaveItemCategory, for Locations, with one follow-up call after the
        /// transaction has ended.
        /// </summary>
        public long SaveLocations(bool IsEdit, string deleteQuery, Locations selectedLocation, string postExecutionQuery)
        {
            using (var connection = InvPlusDbHelper.Instance.CreateDbConnection())
            {
                connection.Open();
                using (var transactionScope = connection.BeginTransaction())
                {
                    try
                    {
                        if (!string.IsNullOrWhiteSpace(deleteQuery))
                            transactionScope.Connection.Execute(deleteQuery);
                        if (!IsEdit)
                        {
                            if (!InventoryPlus.GeneralSettings.PropertySettings.Instance.EnableMultipleBranch)
                            {
                                var maxId = transactionScope.Connection.Query<long?>
                                    ("SELECT [Locations_ID] FROM Locations" + InvPlusDbHelper.Instance.ReadPastHint).Select(s => s).DefaultIfEmpty(0).Max();
                                selectedLocation.Locations_ID = maxId == null ? 1 : Convert.ToInt64(maxId) + 1;
                            }
                            selectedLocation.Locations_ID = transactionScope.Connection.Insert<long, Locations>(selectedLocation);
                        }
                        else
                            transactionScope.Connection.Update(selectedLocation);
                        if (!string.IsNullOrWhiteSpace(postExecutionQuery))
                            transactionScope.Connection.Execute(postExecutionQuery);

                        transactionScope.Commit();
                    }
                    catch (Exception ex)
                    {
                        transactionScope.Rollback();
                        logger.Error(ex);
                        throw new FaultException(ex.Message);
                    }
                }
            }
            // Called with true only after a successful commit and after the connection is
            // disposed. A failure is rethrown from the catch block before this line is reached.
            ServiceFactory.MasterData.GetLocations(true);
            return selectedLocation.Locations_ID;
        }
        #endregion
    }
}
