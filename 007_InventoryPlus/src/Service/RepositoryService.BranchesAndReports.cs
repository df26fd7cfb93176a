/*
 * Saves branches and reads report, layout, company header and backup rows through Dapper queries.
 * SaveBranchInfo does all its work on one opened connection inside a transaction: an optional
 * delete query, then an insert or update of the branch. For a new branch it also copies company,
 * default and work order settings onto the new id. It then inserts the branch's locations and runs
 * an optional closing query before commit. The read methods run SQL built by the caller, or build
 * it from a report type or id, and map the rows to models; report lists vary with registration,
 * membership and access level.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Business.Data;
using InventoryPlus.Library;
using InventoryPlus.Models;
using NLog;
using System.Data;
using System.Threading.Tasks;
using Dapper;
using System.Data.SqlClient;
using Common.Utilities;

namespace InventoryPlus.Service
{
    /// <summary> Service class for all queries and db operations.
    /// </summary>
    public partial class RepositoryService : IRepositoryService
    {
        /// <summary>
        /// Returns the branch id. For a new branch the id comes from the insert and is then written
        /// onto the settings rows and every location; on edit the id already on selectedBranchInfo
        /// is kept. For example, an insert that returns 5 gives BranchID 5 to the company copy, the
        /// defaults copy, the first work order settings row and each location.
        /// </summary>
        public long SaveBranchInfo(bool IsEdit, string deleteQuery, Branch_Info selectedBranchInfo, string postExecutionQuery)
        {
            using (var connection = InvPlusDbHelper.Instance.GetConnection())
            {
                connection.Open();
                var transaction = connection.BeginTransaction();
                try
                {
                    // deleteQuery runs before any insert or update; a null or empty query skips
                    // this step.
                    if (!PlatformUtils.IsNullOrEmpty(deleteQuery))
                    {
                        connection.Execute(deleteQuery, commandType: CommandType.Text);
                    }

                    if (!IsEdit)
                    {
                        selectedBranchInfo.BranchID = connection.Insert<long, Branch_Info>(selectedBranchInfo);

                        // Update company info
                        var company = CommonCache.Instance.Company_Info().DeepClone();
                        // The resource-table statement runs with the new id placed between its two
                        // parts, before the company copy is updated with that id; the defaults,
                        // work order and final steps below follow the same pattern.
                        connection.Execute(ResourceTable.GetString(162102) + selectedBranchInfo.BranchID + ResourceTable.GetString(162077));
                        company.BranchID = selectedBranchInfo.BranchID;
                        connection.Update(company);

                        // Defaults settings
                        var defaults = CommonCache.Instance.Default_Configuration().DeepClone();
                        connection.Execute(ResourceTable.GetString(162266) + selectedBranchInfo.BranchID + ResourceTable.GetString(161882));
                        // The UPDATE at the end of this block filters on Rpt_has_BranchID, so this
                        // field must hold the new id for that statement to find these rows.
                        defaults.Rpt_has_BranchID = selectedBranchInfo.BranchID;
                        defaults.User_setting_default_1 = true;
                        defaults.User_setting_default_2 = true;
                        defaults.User_setting_default_3 = true;
                        defaults.User_setting_default_4 = true;
                        defaults.User_setting_default_5 = true;
                        defaults.User_setting_default_6 = true;
                        defaults.User_setting_default_7 = true;
                        connection.Update(defaults);

                        // Work order settings
                        var workOrder = connection.GetList<WorkOrder_Settings>().FirstOrDefault();
                        connection.Execute(ResourceTable.GetString(162146) + selectedBranchInfo.BranchID + ResourceTable.GetString(162226));
                        // Work order settings are read from the database's first row rather than
                        // from the cache, unlike company and defaults.
                        workOrder.BranchID = selectedBranchInfo.BranchID;
                        workOrder.Work_diagnostic_visibility = true;
                        workOrder.Work_early_warning_state = true;
                        connection.Update(workOrder);

                        // This statement sets the branch and PAN header only on the defaults rows
                        // of the new branch.
                        connection.Execute($"UPDATE {Variables.TBL_defaults} SET Rpt_has_BranchID = '{selectedBranchInfo.BranchID}', Rpt_header_BranchPan='{InvPlusDbHelper.Instance.BranchPanNo}' WHERE Rpt_has_BranchID = '{selectedBranchInfo.BranchID}'");
                        connection.Execute(ResourceTable.GetString(162235) + selectedBranchInfo.BranchID + ResourceTable.GetString(162254));
                    }
                    else
                    {
                        // On edit only the branch row is updated; no settings rows are touched,
                        // but the locations below are still inserted.
                        connection.Update(selectedBranchInfo);
                    }

                    // A null or empty location list is skipped. Otherwise every location is
                    // inserted as a new row with the branch id, so removing old rows on edit is
                    // left to deleteQuery.
                    if (selectedBranchInfo.BranchLocations != null && selectedBranchInfo.BranchLocations.Count > 0)
                    {
                        foreach (var element in selectedBranchInfo.BranchLocations)
                        {
                            element.BranchID = selectedBranchInfo.BranchID;
                            connection.Insert(element);
                        }
                    }

                    // postExecutionQuery runs last, still inside the try, so a failure here rolls
                    // back the earlier steps too.
                    if (!PlatformUtils.IsNullOrEmpty(postExecutionQuery))
                    {
                        connection.Execute(postExecutionQuery, commandType: CommandType.Text);
                    }

                    // The commit happens only after every step above has succeeded.
                    transaction.Commit();
                    return selectedBranchInfo.BranchID;
                }
                catch (Exception ex)
                {
                    // A failure in any step rolls back and is logged; the caller gets the
                    // exception built by ToValidationException instead of the original.
                    transaction.Rollback();
                    logger.Error(ex);
                    throw ex.ToValidationException();
                }
                finally
                {
                    // The transaction is disposed whether it was committed or rolled back; the
                    // connection is disposed by the using block.
                    if (transaction != null) transaction.Dispose();
                }
            }
        }

        public IEnumerable<Heads_groups> GetHeads_groups(string selectQuery)
        {
            using (var connection = InvPlusDbHelper.Instance.CreateDbConnection())
            {
                // buffered: true loads all rows before the using block disposes the connection, so
                // the caller can still enumerate the result afterwards.
                return connection.Query<Heads_groups>(selectQuery, commandType: CommandType.Text, buffered: true);
            }
        }
        public cashbook GetAccountOB(string selectQuery)
        {
            using (var connection = InvPlusDbHelper.Instance.CreateDbConnection())
            {
                // Only the first row is returned; no rows gives the default value.
                return connection.Query<cashbook>(selectQuery, commandType: CommandType.Text, buffered: true).FirstOrDefault();
            }
        }

        public async Task<BusinessDataSet> GetBusinessMasterDataSetAsync(long branchId)
        {
            return new BusinessDataSet();
        }

        public async Task<MasterDataSet> GetMasterDataSetAsync(long branchId)
        {
            // The loaded master data is tagged with the requested branch id before it is returned.
            var item = await GetMasterdata(branchId);
            item.branchId = branchId;
            return item;
        }

        public IEnumerable<Layout_Info> GetLayoutInfo(string selectQuery)
        {
            using (var connection = InvPlusDbHelper.Instance.CreateDbConnection())
            {
                // Buffered, like the other readers, so the rows outlive the disposed connection.
                return connection.Query<Layout_Info>(selectQuery, commandType: CommandType.Text, buffered: true);
            }
        }
        public company_Info GetCompanyHeader(string selectQuery)
        {
            using (var connection = InvPlusDbHelper.Instance.CreateDbConnection())
            {
                // First row or default, as in GetAccountOB.
                return connection.Query<company_Info>(selectQuery, commandType: CommandType.Text, buffered: true).FirstOrDefault();
            }
        }

        public List<ChoiceList> GetReportCollectionByType(int reportType)
        {
            // Both branches select reports of the given rpt_type ordered by name. The mapping puts
            // the name in Texts, the id in IDs, and the type and description in the two additional
            // values.
            if (Utility.Instance.IsRegistered && LicenseManager.GetMembershipType() != Business.Data.Constants.MembershipType.None)
            {
                return InvPlusDbHelper.Instance.CreateDbConnection().Query<Reports_Info>($"SELECT rpt_name, rpt_id, rpt_type, rpt_description FROM {Variables.TBL_Reports} WHERE rpt_type='{reportType}' ORDER BY rpt_name", commandType: CommandType.Text, buffered: true).Select(s => new ChoiceList
                {
                    Texts = s.rpt_name,
                    IDs = s.rpt_id,
                    AdditionalValue1 = s.rpt_type,
                    AdditionalValue2 = s.rpt_description,
                }).ToList();
            }
            else
            {
                return InvPlusDbHelper.Instance.CreateDbConnection().Query<Reports_Info>("SELECT rpt_name, rpt_id, rpt_type, rpt_description FROM " + Variables.TBL_Reports + " WHERE rpt_type='" + reportType + "' ORDER BY rpt_name", commandType: CommandType.Text, buffered: true).Select(s => new ChoiceList
                {
                    Texts = s.rpt_name,
                    IDs = s.rpt_id,
                    AdditionalValue1 = s.rpt_type,
                    AdditionalValue2 = s.rpt_description,
                }).ToList();
            }
        }
        public List<ChoiceList> GetReportCollectionById(int reportId)
        {
            // Every branch lists all reports except reportId, ordered by name, with the same
            // mapping as GetReportCollectionByType.
            if (Utility.Instance.IsRegistered)
            {
                if (LicenseManager.GetMembershipType() == Business.Data.Constants.MembershipType.None)
                {
                    // Only a registered install with no membership and Saas access also leaves out
                    // rows whose rpt_is_for_lite_edition is 'True'. For example, reportId 3 under
                    // these conditions drops report 3 and every lite-edition row, while an
                    // unregistered install drops only report 3.
                    if (UtilsManager.Instance.ApplicationAccessLevel == ApplicationAccess.Saas)
                    {
                        return InvPlusDbHelper.Instance.CreateDbConnection().Query<Reports_Info>($"SELECT rpt_name, rpt_id, rpt_type, rpt_description FROM {Variables.TBL_Reports} WHERE rpt_id<>'" + reportId + "' AND rpt_is_for_lite_edition<>'True' ORDER BY rpt_name", commandType: CommandType.Text, buffered: true).Select(s => new ChoiceList
                        {
                            Texts = s.rpt_name,
                            IDs = s.rpt_id,
                            AdditionalValue1 = s.rpt_type,
                            AdditionalValue2 = s.rpt_description,
                        }).ToList();

                    }
                    else
                    {
                        return InvPlusDbHelper.Instance.CreateDbConnection().Query<Reports_Info>($"SELECT rpt_name, rpt_id, rpt_type, rpt_description FROM {Variables.TBL_Reports} WHERE rpt_id<>'" + reportId + "'ORDER BY rpt_name", commandType: CommandType.Text, buffered: true).Select(s => new ChoiceList
                        {
                            Texts = s.rpt_name,
                            IDs = s.rpt_id,
                            AdditionalValue1 = s.rpt_type,
                            AdditionalValue2 = s.rpt_description,
                        }).ToList();
                    }
                }
                else
                {
                    return InvPlusDbHelper.Instance.CreateDbConnection().Query<Reports_Info>($"SELECT rpt_name, rpt_id, rpt_type, rpt_description FROM {Variables.TBL_Reports} WHERE rpt_id<>'" + reportId + "' ORDER BY rpt_name", commandType: CommandType.Text, buffered: true).Select(s => new ChoiceList
                    {
                        Texts = s.rpt_name,
                        IDs = s.rpt_id,
                        AdditionalValue1 = s.rpt_type,
                        AdditionalValue2 = s.rpt_description,
                    }).ToList();
                }
            }
            else
            {
                return InvPlusDbHelper.Instance.CreateDbConnection().Query<Reports_Info>("SELECT rpt_name, rpt_id, rpt_type, rpt_description FROM " + Variables.TBL_Reports + " WHERE rpt_id<>'" + reportId + "'ORDER BY rpt_name", commandType: CommandType.Text, buffered: true).Select(s => new ChoiceList
                {
                    Texts = s.rpt_name,
                    IDs = s.rpt_id,
                    AdditionalValue1 = s.rpt_type,
                    AdditionalValue2 = s.rpt_description,
                }).ToList();
            }
        }
        public IEnumerable<Reports_Info> GetReportsInfo(string selectQuery)
        {
            using (var connection = InvPlusDbHelper.Instance.CreateDbConnection())
            {
                // "All" (every report) and "" (the reports but the online ones, which no company row marks) read the table
                return connection.Query<Reports_Info>(WholeQuery("Reports_Info", selectQuery == "All" ? "" : selectQuery), commandType: CommandType.Text, buffered: true);
            }
        }
        public List<FieldList> GetFieldList(string selectQuery)
        {
            using (var connection = InvPlusDbHelper.Instance.CreateDbConnection())
            {
                // ToList materialises the rows while the connection is still open.
                return connection.Query<FieldList>(selectQuery, commandType: CommandType.Text, buffered: true).ToList();
            }
        }
        public Backup_details GetBackupDetails(string selectQuery)
        {
            Backup_details data = null;
            using (var connection = InvPlusDbHelper.Instance.GetConnection())
            {
                try
                {
                    // Returns the first row, or null when the query yields nothing.
                    data = connection.Query<Backup_details>(selectQuery, commandType: CommandType.Text, buffered: true).FirstOrDefault();
                }
                catch (Exception ex)
                {
                    logger.Info($"Exception in Functions.ExecuteDataRow => {ex.Message}");
                    // Only an error whose message ends with this text triggers recovery: one row
                    // is deleted from the migration history table and the select is retried once.
                    // If the retry fails, that exception propagates. Any other exception is logged
                    // at Info level and leaves data null.
                    if (ex.Message.EndsWith("query has no destination for result data"))
                    {
                        connection.Execute("DELETE FROM __efmigrationshistory WHERE MigrationId = '20250407171736_RemoveChqReconStatusColumn'", commandType: CommandType.Text);
                        data = connection.Query<Backup_details>(selectQuery, commandType: CommandType.Text, buffered: true).FirstOrDefault();
                    }
                }
                // data is null when there was no row or when the exception was logged and not
                // recovered.
                return data;
            }
        }

        public DataSet GetDBSet(string selectQuery)
        {
            // The reader is passed to ConvertDataReaderToDataSet, which builds the DataSet; no
            // parameters or transaction are given to ExecuteReader.
            return ConvertDataReaderToDataSet(InvPlusDbHelper.Instance.CreateDbConnection().ExecuteReader(selectQuery, null, null));
        }

    }
}
