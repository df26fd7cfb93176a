/*
 * Writes the settings data of the repository service (company, defaults, running number counters,
 * backup details, system parameters and price information) with Dapper on connections from
 * INVENTORYPLUS_DBDataAccess. The save methods open a connection and begin a transaction. They run
 * their SQL or SimpleCRUD writes and commit. On any exception they roll back, log, and rethrow the
 * full exception text as a FaultException, so callers across the service boundary see the error.
 * SaveSystemParameter and SavePriceInformationMaster do follow-up work only after the commit: they
 * clear or reload cached master data, queue a sync and write an audit row through AuditTrialSave,
 * which swallows errors from its insert.
 */
using Business.Data;
using InventoryPlus.Library;
using System;
using System.Collections.Generic;
using System.Linq;
using System.ServiceModel;
using System.Threading.Tasks;

namespace InventoryPlus.Service
{
    public partial class RepositoryService : IRepositoryService
    {
        #region Public Methods

        /// <summary>
        /// Runs the caller's SELECT text as given and maps each row's columns onto Payment_mode by
        /// name; the query string is not checked or parameterised here.
        /// </summary>
        public async Task<IEnumerable<Payment_mode>> GetPaymentModeAsync(string selectQuery)
        {
            using (var db = DataAccess.INVENTORYPLUS_DBDataAccess.GetOpenConnection())
            {
                // Awaiting inside the using block matters: Dapper's QueryAsync reads the rows
                // before the task completes, so the connection is only disposed after the result
                // list exists.
                return await Dapper.SqlMapper.QueryAsync<Payment_mode>(db, selectQuery);
            }
        }

        /// <summary>
        /// Save Company 
        /// </summary>
        public bool SaveCompany(string deleteQuery, company Company, string postExecutionQuery)
        {
            // Each call gets its own connection; the transaction below covers the optional queries
            // and the update together, so either all three take effect or none do.
            using (var db = DataAccess.INVENTORYPLUS_DBDataAccess.GetOpenConnection())
            {
                using (var transaction = db.BeginTransaction())
                {
                    try
                    {
                        // A null or empty deleteQuery is skipped; otherwise it runs before the
                        // update, so the update sees the rows it leaves.
                        if (!string.IsNullOrEmpty(deleteQuery))
                            Dapper.SqlMapper.Execute(db, deleteQuery);
                        // SimpleCRUD.Update writes the company entity to its row by key; the post
                        // query runs afterwards and can rely on the updated values.
                        Dapper.SimpleCRUD.Update(db, Company);
                        if (!string.IsNullOrEmpty(postExecutionQuery))
                            Dapper.SqlMapper.Execute(db, postExecutionQuery);
                        // Reaching Commit is the only way to get a result, so the method returns
                        // true or throws and never returns false.
                        transaction.Commit();
                        return true;
                    }
                    catch (Exception ex)
                    {
                        transaction.Rollback();
                        logger.Error(ex);
                        // ex.ToString() carries the stack trace as well as the message into the
                        // fault sent to the caller.
                        throw new FaultException(ex.ToString());
                    }
                }
            }
        }
        /// <summary>
        /// Save Defaults 
        /// </summary>
        public bool SaveDefaults(string deleteQuery, defaults Defaults, string postExecutionQuery)
        {
            // Same pattern as SaveCompany: optional delete query, entity update, optional post
            // query, all in one transaction.
            using (var db = DataAccess.INVENTORYPLUS_DBDataAccess.GetOpenConnection())
            {
                using (var transaction = db.BeginTransaction())
                {
                    try
                    {
                        if (!string.IsNullOrEmpty(deleteQuery))
                            Dapper.SqlMapper.Execute(db, deleteQuery);
                        Dapper.SimpleCRUD.Update(db, Defaults);
                        if (!string.IsNullOrEmpty(postExecutionQuery))
                            Dapper.SqlMapper.Execute(db, postExecutionQuery);
                        transaction.Commit();
                        return true;
                    }
                    catch (Exception ex)
                    {
                        transaction.Rollback();
                        logger.Error(ex);
                        throw new FaultException(ex.ToString());
                    }
                }
            }
        }

        /// <summary>
        /// Only the digit-count and padding settings of itm are read; itm itself is not written.
        /// Each of the five counters (current_serial_number, current_spl_cont, current_trf_cont,
        /// ins_cont, lrn_cont) gets the same two optional steps, limited to the default company's
        /// row and to counters that are not empty, null or zero.
        /// </summary>
        public bool SaveRunningSerialDefaults(defaults itm)
        {
            using (var db = DataAccess.INVENTORYPLUS_DBDataAccess.GetOpenConnection())
            {
                using (var transaction = db.BeginTransaction())
                {
                    try
                    {
                        // Set when any offset or padding setting is positive, not when a row
                        // actually changed, so a true result can come back even if every WHERE
                        // clause matched nothing.
                        bool isSerialNumberLenChanged = false;
                        // Truncation clears the low digits by dividing by 10^offset, flooring and
                        // multiplying back; for example 12345 with an offset of 3 gives
                        // floor(12.345) = 12, then 12000.
                        if (itm.serial_number_generation_offset > 0)
                        {
                            Dapper.SqlMapper.Execute(db,
                                $" UPDATE defaults SET current_serial_number = Floor(current_serial_number / POWER(10, {itm.serial_number_generation_offset})) * POWER(10, {itm.serial_number_generation_offset})" +
                                $" WHERE current_serial_number != '' AND current_serial_number IS NOT NULL AND current_serial_number != 0 AND comp_id = { Constants.DefaultCompanyId()}");
                            isSerialNumberLenChanged = true;
                        }
                        // Padding runs after the offset step for the same counter, so the
                        // truncated value is what gets cast; casting to INTEGER drops leading
                        // zeros kept in text, so '00042' is stored as 42.
                        if (itm.serial_number_padding > 0)
                        {
                            Dapper.SqlMapper.Execute(db,
                                $" UPDATE defaults SET current_serial_number = CAST(current_serial_number AS INTEGER)" +
                                $" WHERE current_serial_number != '' AND current_serial_number IS NOT NULL AND current_serial_number != 0 AND comp_id = {Constants.DefaultCompanyId()}");
                            isSerialNumberLenChanged = true;
                        }
                        // Same truncation as the serial number, applied to current_spl_cont with
                        // its own offset.
                        if (itm.spl_num_gen_offset > 0)
                        {
                            Dapper.SqlMapper.Execute(db,
                                $" UPDATE defaults SET current_spl_cont = Floor(current_spl_cont / POWER(10, {itm.spl_num_gen_offset})) * POWER(10, {itm.spl_num_gen_offset})" +
                                $" WHERE current_spl_cont != '' AND current_spl_cont IS NOT NULL AND current_spl_cont != 0 AND comp_id = { Constants.DefaultCompanyId()}");
                            isSerialNumberLenChanged = true;
                        }
                        if (itm.spl_num_padding > 0)
                        {
                            Dapper.SqlMapper.Execute(db,
                                $" UPDATE defaults SET current_spl_cont = CAST(current_spl_cont AS INTEGER)" +
                                $" WHERE current_spl_cont != '' AND current_spl_cont IS NOT NULL AND current_spl_cont != 0 AND comp_id = {Constants.DefaultCompanyId()}");
                            isSerialNumberLenChanged = true;
                        }
                        // Same truncation for current_trf_cont.
                        if (itm.trf_num_gen_offset > 0)
                        {
                            Dapper.SqlMapper.Execute(db,
                                $" UPDATE defaults SET current_trf_cont = Floor(current_trf_cont / POWER(10, {itm.trf_num_gen_offset})) * POWER(10, {itm.trf_num_gen_offset})" +
                                $" WHERE current_trf_cont != '' AND current_trf_cont IS NOT NULL AND current_trf_cont != 0 AND comp_id = { Constants.DefaultCompanyId()}");
                            isSerialNumberLenChanged = true;
                        }
                        if (itm.trf_num_padding > 0)
                        {
                            Dapper.SqlMapper.Execute(db,
                                $" UPDATE defaults SET current_trf_cont = CAST(current_trf_cont AS INTEGER)" +
                                $" WHERE current_trf_cont != '' AND current_trf_cont IS NOT NULL AND current_trf_cont != 0 AND comp_id = {Constants.DefaultCompanyId()}");
                            isSerialNumberLenChanged = true;
                        }
                        // Same truncation for ins_cont.
                        if (itm.ins_num_gen_offset > 0)
                        {
                            Dapper.SqlMapper.Execute(db,
                                $" UPDATE defaults SET ins_cont = Floor(ins_cont / POWER(10, {itm.ins_num_gen_offset})) * POWER(10, {itm.ins_num_gen_offset})" +
                                $" WHERE ins_cont != '' AND ins_cont IS NOT NULL AND ins_cont != 0 AND comp_id = { Constants.DefaultCompanyId()}");
                            isSerialNumberLenChanged = true;
                        }
                        if (itm.ins_num_padding > 0)
                        {
                            Dapper.SqlMapper.Execute(db,
                                $" UPDATE defaults SET ins_cont = CAST(ins_cont AS INTEGER)" +
                                $" WHERE ins_cont != '' AND ins_cont IS NOT NULL AND ins_cont != 0 AND comp_id = {Constants.DefaultCompanyId()}");
                            isSerialNumberLenChanged = true;
                        }
                        // Same truncation for lrn_cont.
                        if (itm.lrn_num_gen_offset > 0)
                        {
                            Dapper.SqlMapper.Execute(db,
                                $" UPDATE defaults SET lrn_cont = Floor(lrn_cont / POWER(10, {itm.lrn_num_gen_offset})) * POWER(10, {itm.lrn_num_gen_offset})" +
                                $" WHERE lrn_cont != '' AND lrn_cont IS NOT NULL AND lrn_cont != 0 AND comp_id = { Constants.DefaultCompanyId()}");
                            isSerialNumberLenChanged = true;
                        }
                        if (itm.lrn_num_padding > 0)
                        {
                            Dapper.SqlMapper.Execute(db,
                                $" UPDATE defaults SET lrn_cont = CAST(lrn_cont AS INTEGER)" +
                                $" WHERE lrn_cont != '' AND lrn_cont IS NOT NULL AND lrn_cont != 0 AND comp_id = {Constants.DefaultCompanyId()}");
                            isSerialNumberLenChanged = true;
                        }
                        // All counter updates commit together; if any statement fails, the
                        // rollback below undoes the ones already run.
                        transaction.Commit();
                        return isSerialNumberLenChanged;
                    }
                    catch (Exception ex)
                    {
                        transaction.Rollback();
                        logger.Error(ex);
                        throw new FaultException(ex.ToString());
                    }
                }
            }
        }

        /// <summary>
        /// type selects the write: 1 runs the raw query and ignores BackupDetails; any other value
        /// updates BackupDetails and ignores the query.
        /// </summary>
        public bool SaveBackupDetails(int type, string query, Backup_details BackupDetails)
        {
            using (var db = DataAccess.INVENTORYPLUS_DBDataAccess.GetOpenConnection())
            {
                using (var transaction = db.BeginTransaction())
                {
                    try
                    {
                        if (type == 1)
                        {
                            // With type 1 and an empty query nothing is written, but the empty
                            // transaction still commits and the method returns true.
                            if (!string.IsNullOrEmpty(query))
                                Dapper.SqlMapper.Execute(db, query);
                        }
                        else
                        {
                            Dapper.SimpleCRUD.Update(db, BackupDetails);
                        }
                        transaction.Commit();
                        return true;
                    }
                    catch (Exception ex)
                    {
                        transaction.Rollback();
                        logger.Error(ex);
                        throw new FaultException(ex.ToString());
                    }
                }
            }
        }
        /// <summary>
        /// Only items whose DateModified falls on today's date are written; deleteQuery and
        /// postExecutionQuery are accepted but not executed here. Each written item adds an old/new
        /// value pair to one audit description, saved after the commit.
        /// </summary>
        public bool SaveSystemParameter(string deleteQuery, List<SystemParameter> SystemParameter, string postExecutionQuery)
        {
            string auditStr = "";
            using (var db = DataAccess.INVENTORYPLUS_DBDataAccess.GetOpenConnection())
            {
                using (var transaction = db.BeginTransaction())
                {
                    try
                    {
                        // The current table is loaded before any update inside the transaction, so
                        // the old values in the audit text are the values from before this save.
                        var SystemParameters = Dapper.SqlMapper.Query<SystemParameter>(db, $"SELECT * FROM SystemParameter", buffered: true).ToList();
                        // Dates are compared as short date strings in the current culture, so any
                        // time of day today matches and an item changed yesterday is skipped.
                        var editedItems = SystemParameter.Where(s => s.DateModified.ToShortDateString() == DateTime.Now.ToShortDateString()).ToList();

                        foreach (var itm in editedItems)
                        {
                            try
                            {
                                Dapper.SimpleCRUD.Update(db, itm);

                                // The old row is looked up by matching parm_catg, and the first
                                // match supplies Old value.
                                var oldData = SystemParameters.Where(s => s.parm_catg == itm.parm_catg).FirstOrDefault();
                                // Each entry ends in " ,", for example " | Parameter name = A, Old
                                // value = 1, New value = 2 ,"; the trailing comma is trimmed once
                                // after the loop.
                                auditStr += " | Parameter name = " + itm.parm_name + ", Old value = " + oldData.parm_value + ", New value = " + itm.parm_value + " ,";
                            }
                            catch (Exception ex)
                            {
                                throw;
                            }
                        }
                        // With no edited items auditStr stays empty and Substring is skipped, so
                        // an empty description is still passed to the audit save.
                        if (!string.IsNullOrEmpty(auditStr))
                        {
                            auditStr = auditStr.Substring(0, auditStr.Length - 1);
                        }
                        // Clearing the cached list makes the next reader load the parameters from
                        // the database.
                        ServiceFactory.MasterData.lstSystemParameter = null;
                        transaction.Commit();
                    }
                    catch (Exception ex)
                    {
                        transaction.Rollback();
                        logger.Error(ex);
                        throw new FaultException(ex.ToString());
                    }
                }
            }
            // Cleared again after the connection is disposed; the audit row is then written on a
            // separate connection, outside the committed transaction.
            ServiceFactory.MasterData.lstSystemParameter = null;
            AuditTrialSave(ServiceFactory.GlobalService.CompName, Business.Data.Constants.AuditOperations.Update, Utility.Instance.AppendString(auditStr));
            return true;
        }
        /// <summary>
        /// Always returns true: the insert runs only when EnableAuditTrial is set, and its errors
        /// are swallowed. A connection is opened even when auditing is off.
        /// </summary>
        public bool AuditTrialSave(string shortNote, Business.Data.Constants.AuditOperations auditOperation, string descrition = "")
        {
            using (var db = DataAccess.INVENTORYPLUS_DBDataAccess.GetOpenConnection())
            {
                if (InventoryPlus.GeneralSettings.PropertySettings.Instance.EnableAuditTrial)
                {
                    try
                    {
                        // Text values go through EscapeSqlString before being placed in quotes.
                        // doc_date uses DateTime.Now's default string form, while created_date and
                        // modified_date use Helper.SqlDateTime. The trailing last_insert_rowid
                        // select is run but its result is not read.
                        Dapper.SqlMapper.Execute(db,
                            $" INSERT INTO AuditTrial (company_name, tran_type, doc_date, trans_num, remarks, shortnote, operation, created_date, modified_date, created_host, modified_host, created_user, modified_user, active , other, Description) VALUES ( " +
                            $" '{Business.Data.Helper.EscapeSqlString(ServiceFactory.GlobalService.CompName)}'," +
                            $" {(int)Constants.TransactionType.Settings }," +
                            $" '{System.DateTime.Now}'," +
                            $" 1 ," +
                            $" ''," +
                            $" '{Business.Data.Helper.EscapeSqlString(shortNote)}'," +
                            $" {(int)auditOperation }," +
                            $" '{Business.Data.Helper.SqlDateTime(System.DateTime.Now)}'," +
                            $" '{Business.Data.Helper.SqlDateTime(System.DateTime.Now)}'," +
                             $" '{Business.Data.Helper.EscapeSqlString(InventoryPlus.Library.Utility.Instance.MachineName)}'," +
                              $" '{Business.Data.Helper.EscapeSqlString(InventoryPlus.Library.Utility.Instance.MachineName)}'," +
                               $" '{Business.Data.Helper.EscapeSqlString(ProtectedSettings.Settings.HostUser)}'," +
                                $" '{Business.Data.Helper.EscapeSqlString(ProtectedSettings.Settings.HostUser)}' ," +
                                $" '{(int)Constants.Active.Yes}'," +
                                $" {Constants.TransactionAdditional.None}," +
                                $" '{Business.Data.Helper.EscapeSqlString(descrition)}'" +
                            $" ); SELECT last_insert_rowid();;"
                        );
                    }
                    catch { }
                }
            }
            return true;
        }
        /// <summary>
        /// saveType is compared with the DbOprType values. Any other value writes nothing, commits
        /// an empty transaction, skips the sync and audit, and still reloads the cache and returns
        /// true.
        /// </summary>
        public bool SavePriceInformationMaster(int saveType, Price_Informations selectedPriceInformations)
        {
            using (var db = DataAccess.INVENTORYPLUS_DBDataAccess.GetOpenConnection())
            {
                using (var transaction = db.BeginTransaction())
                {
                    try
                    {
                        // Called before the switch so that every branch, DELETE included, writes
                        // the entity after ModifyPriceInformation has been applied with the
                        // current UserId.
                        Helper.ModifyPriceInformation(selectedPriceInformations, InventoryPlus.Library.Utility.Instance.UserId);
                        switch (saveType)
                        {
                            case (int)Constants.DbOprType.INSERT:
                                // Only inserts set the created date; updates keep the stored one.
                                Helper.SetCreatedDate(selectedPriceInformations, DateTime.Now);
                                Dapper.SimpleCRUD.Insert(db, selectedPriceInformations, transaction);
                                break;
                            case (int)Constants.DbOprType.UPDATE:
                                Dapper.SimpleCRUD.Update(db, selectedPriceInformations, transaction);
                                break;
                            // Delete is done as an update after SetActiveState, so the row stays
                            // in the table.
                            case (int)Constants.DbOprType.DELETE:
                                Helper.SetActiveState(selectedPriceInformations);
                                Dapper.SimpleCRUD.Update(db, selectedPriceInformations, transaction);
                                break;
                        }
                        transaction.Commit();
                    }
                    catch (Exception ex)
                    {
                        transaction.Rollback();
                        logger.Error(ex);
                        throw new FaultException(ex.ToString());
                    }
                }
            }
            // Sync and audit run only after the commit succeeded, since any failure above has
            // already thrown. Each branch queues the record's surrogate key with the matching sync
            // operation.
            if (saveType == (int)Constants.DbOprType.INSERT)
            {
                SyncService.Instance.QueueSync(Business.Data.Helper.GetSurrogatePriceInformation(selectedPriceInformations).surrogate_key.ToString(), null, Business.Data.Constants.SyncModule.PriceInformations, Business.Data.Constants.SyncOperations.Insert, "");
                AuditTrialSave(ServiceFactory.MasterData.PriceInformations + " | " + Business.Data.Helper.PrintPriceInformation(selectedPriceInformations), Business.Data.Constants.AuditOperations.Insert, "");
            }
            else if (saveType == (int)Constants.DbOprType.UPDATE)
            {
                SyncService.Instance.QueueSync(Business.Data.Helper.GetSurrogatePriceInformation(selectedPriceInformations).surrogate_key.ToString(), null, Business.Data.Constants.SyncModule.PriceInformations, Business.Data.Constants.SyncOperations.Update, "");
                AuditTrialSave(ServiceFactory.MasterData.PriceInformations + " | " + Business.Data.Helper.PrintPriceInformation(selectedPriceInformations), Business.Data.Constants.AuditOperations.Update, "");
            }
            else if (saveType == (int)Constants.DbOprType.DELETE)
            {
                SyncService.Instance.QueueSync(Business.Data.Helper.GetSurrogatePriceInformation(selectedPriceInformations).surrogate_key.ToString(), null, Business.Data.Constants.SyncModule.PriceInformations, Business.Data.Constants.SyncOperations.Delete, "");
                AuditTrialSave(ServiceFactory.MasterData.PriceInformations + " | " + Business.Data.Helper.PrintPriceInformation(selectedPriceInformations), Business.Data.Constants.AuditOperations.Delete, "");
            }
            // Called with true on every path that returns, after the sync and audit steps.
            ServiceFactory.MasterData.GetPriceInformations(true);
            return true;
        }
        #endregion
    }
}
