/*
 * Saves tax records, payment modes, custom fields, email and SMS settings, and print templates.
 * Each save opens its own connection and wraps every write in one transaction, passed to each
 * Dapper call. On any exception the transaction is rolled back, the error is logged and rethrown
 * as a FaultException carrying only the message. Once the connection is disposed, the tax and
 * payment mode saves queue a sync entry, write an audit record and reload their master-data list.
 * Every path that does not throw returns true, so callers learn of failure only through the fault.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Linq.Expressions;
using System.ServiceModel;
using System.Timers;
using Business.Data;
using static Business.Data.Constants;
using Common;
using CsvHelper;
using CsvHelper.Configuration;
using Dapper;
using DevExpress.Xpf.Printing;
using InventoryPlus.Library;
using ModelBase;
using NLog;
using InvDBProvider = InvPlusDBProvider.InvDBProvider;

namespace InventoryPlus.Service
{
    public partial class RepositoryService : IRepositoryService
    {
        #region Tax Information

        /// <summary>
        /// Save Tax Information to Database
        /// </summary>
        /// <param name="saveType"></param>
        /// <param name="selectedTaxInformations"></param>
        /// <returns></returns>
        public bool SaveTaxInformationMaster(int saveType, Tax_Informations selectedTaxInformations)
        {
            // The connection is created before the try so the outer finally can reach it even if
            // Open throws; the using block below also disposes it.
            IDbConnection dbConnection = InvDBProvider.GetNewConnection(ProviderDB.InventoryPlusDB);
            try
            {
                using (dbConnection)
                {
                    dbConnection.Open();
                    // Every write in the switch gets this transaction, so an insert, update or
                    // soft delete either commits as a whole or leaves the table untouched.
                    var transaction = dbConnection.BeginTransaction();
                    try
                    {
                        // ModifiedBy is set before the switch, so inserts, updates and soft
                        // deletes all record the current user.
                        selectedTaxInformations.ModifiedBy = Utility.Instance.ModifiedUser;
                        // A saveType matching none of the three cases writes nothing but still
                        // commits an empty transaction. It then skips all sync and audit branches
                        // below, yet still reaches the cache reload and returns true.
                        switch (saveType)
                        {
                            case (int)DbOprType.INSERT:
                                // CreateDate is stamped only on insert; updates and deletes keep
                                // whatever value the caller's object already holds.
                                selectedTaxInformations.CreateDate = DateTimeUtil.GetSystemDate();
                                // With multiple branches off, the BranchID is the active master
                                // branch's ID. With no such row, DefaultIfEmpty(1) gives 1. With a
                                // row holding NULL, ?? turns it into 1. With master branch 5, the
                                // value is 5.
                                if (InventoryPlus.GeneralSettings.PropertySettings.Instance.EnableMultipleBranch)
                                    selectedTaxInformations.BranchID = Utility.Instance.GetSelectedBranchId();
                                else
                                    selectedTaxInformations.BranchID = (dbConnection.Query<long?>(
                                        "SELECT BranchID FROM Branches WHERE IsMasterBranch=1 AND IsActive=1", null, transaction)
                                        .Select(s => s).DefaultIfEmpty(1).FirstOrDefault()) ?? 1;
                                // The returned key is stored on the object so the TaxId queued for
                                // sync afterwards is the new row's ID.
                                selectedTaxInformations.TaxId = dbConnection.Insert<long, Tax_Informations>(selectedTaxInformations, transaction);
                                break;
                            // Update writes the whole object by its key, so the caller must pass a
                            // TaxId that exists; a missing row raises no error here.
                            case (int)DbOprType.UPDATE:
                                //Edit/update
                                dbConnection.Update(selectedTaxInformations, transaction);
                                break;
                            case (int)DbOprType.DELETE:
                                //Delete or make it InActive Status
                                selectedTaxInformations.IsActive = false;
                                // Delete is soft: the row stays with IsActive false, yet the sync
                                // entry below is still queued as a Delete operation.
                                dbConnection.Update(selectedTaxInformations, transaction);
                                break;
                        }

                        // Commit runs only after the chosen write returns; if the insert or update
                        // throws, control jumps to the rollback and nothing is kept.
                        transaction.Commit();
                    }
                    catch (Exception ex)
                    {
                        // Rolling back before logging keeps the connection clean. The
                        // FaultException sends only ex.Message across the service boundary, so the
                        // stack trace survives only in the log.
                        transaction.Rollback();
                        logger.Error(ex);
                        throw new FaultException(ex.Message);
                    }
                    finally
                    {
                        // The transaction is disposed whether the commit succeeded or the fault
                        // was rethrown.
                        transaction?.Dispose();
                    }

                }
            }
            finally
            {
                // This outer finally covers failures from Open or BeginTransaction, which occur
                // before the inner try exists.
                dbConnection?.Dispose();
            }

            //ASYNCHRONISATION
            if (saveType == (int)DbOprType.INSERT)
            {
                // Sync and audit run only after a successful commit and after the connection is
                // closed. If either throws, the tax row stays committed. For inserts TaxId is the
                // key returned by Insert, so the sync entry names the new row.
                SyncService.Instance.QueueSync(selectedTaxInformations.TaxId.ToString(), null, Constants.SyncModule.Taxinformation, Constants.SyncOperations.Insert, "");
                AuditTrialSave("ADD New Tax Information " + selectedTaxInformations.ToString(), AuditOperations.Add, "");
            }
            else if (saveType == (int)DbOprType.UPDATE)
            {
                // Updates queue sync with the TaxId the caller supplied, since the update does not
                // change it.
                SyncService.Instance.QueueSync(selectedTaxInformations.TaxId.ToString(), null, Constants.SyncModule.Taxinformation, Constants.SyncOperations.Update, "");
                AuditTrialSave("Update Tax Information " + selectedTaxInformations.ToString(), AuditOperations.Update, "");
            }
            else if (saveType == (int)DbOprType.DELETE)
            {
                // The Delete sync operation refers to the row that was only marked inactive, not
                // removed.
                SyncService.Instance.QueueSync(selectedTaxInformations.TaxId.ToString(), null, Constants.SyncModule.Taxinformation, Constants.SyncOperations.Delete, "");
                AuditTrialSave("DELETE Tax Information " + selectedTaxInformations.ToString(), AuditOperations.Delete, "");
            }

            // The tax list is re-read with true after every save, including a saveType that
            // matched no case, so the cached list reflects the committed change.
            ServiceFactory.MasterData.GetTaxInformations(true);
            return true;
        }

        #endregion

        #region EMAIL settings

        /// <summary>
        /// Save EMail Settings to Database
        /// </summary>
        /// <returns></returns>
        public bool SaveEmailSettings(Email_Settings emailSettings)
        {
            // Email settings are only ever updated, never inserted, so the settings row must
            // already exist.
            IDbConnection dbConnection = InvDBProvider.GetNewConnection(ProviderDB.InventoryPlusDB);
            try
            {
                using (dbConnection)
                {
                    dbConnection.Open();
                    var transaction = dbConnection.BeginTransaction();
                    try
                    {
                        // Update writes every mapped column of the settings object by its key.
                        dbConnection.Update(emailSettings, transaction);
                        //update to caches
                        ServiceFactory.MasterData.UpdateEmailSettingsInCache(emailSettings);

                        // The commit follows the cache update made above, so both happen in the
                        // same try and a failure in either triggers the rollback.
                        transaction.Commit();
                    }
                    catch (Exception ex)
                    {
                        transaction.Rollback();
                        logger.Error(ex);
                        throw new FaultException(ex.Message);
                    }
                    finally
                    {
                        transaction?.Dispose();
                    }

                }
            }
            finally
            {
                dbConnection?.Dispose();
            }
            // Only an audit record follows the save; unlike tax and payment mode, no sync entry is
            // queued for email settings.
            AuditTrialSave("Update Email Settings", AuditOperations.Update, "");
            
            return true;
        }

        #endregion

        #region SMS settings

        /// <summary>
        /// Save SMS Settings to Database
        /// </summary>
        /// <returns></returns>
        public bool SaveSMSSettings(SMS_Settings smsSettings)
        {
            // Follows the same update-only flow as the email settings save, against the SMS
            // settings row.
            IDbConnection dbConnection = InvDBProvider.GetNewConnection(ProviderDB.InventoryPlusDB);
            try
            {
                using (dbConnection)
                {
                    dbConnection.Open();
                    var transaction = dbConnection.BeginTransaction();
                    try
                    {
                        // The whole settings object is written by its key; a key matching no row
                        // updates nothing without raising an error.
                        dbConnection.Update(smsSettings, transaction);
                        //update to caches
                        ServiceFactory.MasterData.UpdateSMSSettingsInCache(smsSettings);

                        // The commit comes after the cache update, so an exception from either one
                        // rolls the row back.
                        transaction.Commit();
                    }
                    catch (Exception ex)
                    {
                        transaction.Rollback();
                        logger.Error(ex);
                        throw new FaultException(ex.Message);
                    }
                    finally
                    {
                        transaction?.Dispose();
                    }

                }
            }
            finally
            {
                dbConnection?.Dispose();
            }
            // The audit is written only once the commit has succeeded and the connection is
            // disposed; no sync entry is queued.
            AuditTrialSave("Update SMS Settings", AuditOperations.Update, "");

            return true;
        }
        #endregion

        #region Payment Mode

        /// <summary>
        /// Save Sales Payment Information to Database
        /// </summary>
        /// <param name="saveType"></param>
        /// <param name="selectedSalesPaymentMode"></param>
        /// <returns></returns>
        public bool SavePaymentMode(int saveType, Payment_mode selectedSalesPaymentMode)
        {
            // Payment modes use the same insert, update and delete dispatch as tax records, but
            // deletion here removes the row.
            IDbConnection dbConnection = InvDBProvider.GetNewConnection(ProviderDB.InventoryPlusDB);
            try
            {
                using (dbConnection)
                {
                    dbConnection.Open();
                    var transaction = dbConnection.BeginTransaction();
                    try
                    {
                        // ModifiedBy is set even for a delete, though the deleted row keeps no
                        // record of it.
                        selectedSalesPaymentMode.ModifiedBy = Utility.Instance.ModifiedUser;
                        switch (saveType)
                        {
                            case (int)DbOprType.INSERT:
                                // The generated key is written back onto the object so the sync
                                // entry queued after commit names the new row.
                                selectedSalesPaymentMode.PaymentModeId = dbConnection.Insert<long, Payment_mode>(selectedSalesPaymentMode, transaction);
                                break;
                            case (int)DbOprType.UPDATE:
                                //Edit/update
                                dbConnection.Update(selectedSalesPaymentMode, transaction);
                                break;
                            case (int)DbOprType.DELETE:
                                // This is a hard delete, unlike the soft delete used for tax
                                // records. The object keeps its PaymentModeId, so the Delete sync
                                // entry below can still name it.
                                dbConnection.Delete(selectedSalesPaymentMode, transaction);
                                break;
                        }

                        transaction.Commit();
                    }
                    catch (Exception ex)
                    {
                        transaction.Rollback();
                        logger.Error(ex);
                        throw new FaultException(ex.Message);
                    }
                    finally
                    {
                        transaction?.Dispose();
                    }

                }
            }
            finally
            {
                dbConnection?.Dispose();
            }

            //ASYNCHRONISATION
            if (saveType == (int)DbOprType.INSERT)
            {
                // Sync and audit happen only after the commit and after the connection is
                // disposed; a failure here leaves the payment mode change committed.
                SyncService.Instance.QueueSync(selectedSalesPaymentMode.PaymentModeId.ToString(), null,
                    Constants.SyncModule.Paymentmode, Constants.SyncOperations.Insert, "");
                AuditTrialSave("ADD New PaymentMode Information " + selectedSalesPaymentMode.ToString(), AuditOperations.Add, "");
            }
            else if (saveType == (int)DbOprType.UPDATE)
            {
                SyncService.Instance.QueueSync(selectedSalesPaymentMode.PaymentModeId.ToString(), null,
                    Constants.SyncModule.Paymentmode, Constants.SyncOperations.Update, "");
                AuditTrialSave("Update PaymentMode " + selectedSalesPaymentMode.ToString(), AuditOperations.Update, "");
            }
            else if (saveType == (int)DbOprType.DELETE)
            {
                SyncService.Instance.QueueSync(selectedSalesPaymentMode.PaymentModeId.ToString(), null,
                    Constants.SyncModule.Paymentmode, Constants.SyncOperations.Delete, "");
                AuditTrialSave("DELETE Payment Mode " + selectedSalesPaymentMode.ToString(), AuditOperations.Delete, "");
            }

            // The payment mode list is re-read with true after every save, regardless of saveType.
            ServiceFactory.MasterData.GetPaymentModes(true);
            return true;
        }

        #endregion

        #region Custom Fields

        /// <summary>
        /// Save the information in Custom Fields Master table
        /// </summary>
        /// <param name="customfieldmasterColl"></param>
        /// <returns></returns>
        public bool SaveCustomField(List<Custom_field_master> customfieldmasterColl)
        {
            // Custom fields are only updated; the caller supplies existing rows with their keys.
            IDbConnection dbConnection = InvDBProvider.GetNewConnection(ProviderDB.InventoryPlusDB);
            try
            {
                using (dbConnection)
                {
                    dbConnection.Open();
                    var transaction = dbConnection.BeginTransaction();
                    try
                    {
                        // All fields share one transaction, so one failing update rolls back every
                        // earlier one in the list. An empty list commits nothing but still writes
                        // the audit and updates the cache.
                        foreach (var singleField in customfieldmasterColl)
                        {
                            // GetSystemDate is called once per field, so fields in the same save
                            // can carry slightly different ModifiedOn values.
                            singleField.ModifiedOn = DateTimeUtil.GetSystemDate();
                            singleField.ModifiedBy = Utility.Instance.ModifiedUser;
                            // Each field is written by its own key; a key matching no row updates
                            // nothing.
                            dbConnection.Update(singleField, transaction);
                        }

                        transaction.Commit();
                    }
                    catch (Exception ex)
                    {
                        transaction.Rollback();
                        logger.Error(ex);
                        throw new FaultException(ex.Message);
                    }
                    finally
                    {
                        transaction?.Dispose();
                    }

                }
            }
            finally
            {
                dbConnection?.Dispose();
            }
            // The audit records one entry for the whole batch, not one per field.
            AuditTrialSave("Customfields SETTINGS UPDATED", AuditOperations.Update, "");
            // The cache is updated with the caller's list only after the commit, so a rolled-back
            // save leaves the cache unchanged.
            ServiceFactory.MasterData.UpdateCustomFieldMasterInCache(customfieldmasterColl);
            return true;
        }

        #endregion

        #region Print Templates

        /// <summary>
        /// Save the information in File Template tables
        /// </summary>
        /// <param name="fileTemplate"></param>
        /// <param name="templateDetails"></param>
        /// <param name="saveType"></param>
        /// <returns></returns>
        public bool SaveFileTemplateInfo(FileTemplate fileTemplate, List<FileTemplateDetails> templateDetails, int saveType)
        {
            IDbConnection dbConnection = InvDBProvider.GetNewConnection(ProviderDB.InventoryPlusDB);
            try
            {
                using (dbConnection)
                {
                    dbConnection.Open();
                    var transaction = dbConnection.BeginTransaction();
                    try
                    {
                        // The header and its detail rows are written in one transaction, so a
                        // failure in any detail insert also rolls back the header insert or
                        // update.
                        switch (saveType)
                        {

                            // The header is inserted first because each detail needs the
                            // FileTemplateId it returns.
                            case (int)DbOprType.INSERT: //Insert
                                fileTemplate.ModifiedBy = Utility.Instance.ModifiedUser;
                                fileTemplate.ModifiedOn = DateTimeUtil.GetSystemDate();
                                fileTemplate.CreatedBy = Utility.Instance.ModifiedUser;
                                fileTemplate.CreatedOn = DateTimeUtil.GetSystemDate();
                                fileTemplate.FileTemplateId = dbConnection.Insert<long, FileTemplate>(fileTemplate, transaction);
                                // The counter numbers details by list order, so three details get
                                // RowNo 0, 1 and 2.
                                int count = 0;
                                foreach (var fileTemplateDetail in templateDetails)
                                {
                                    fileTemplateDetail.FileTemplateId = fileTemplate.FileTemplateId;
                                    fileTemplateDetail.RowNo = count;
                                    fileTemplateDetail.IsActive = true;
                                    fileTemplateDetail.CreatedOn = DateTimeUtil.GetSystemDate();
                                    fileTemplateDetail.CreatedBy = Utility.Instance.ModifiedUser;
                                    fileTemplateDetail.ModifiedBy = Utility.Instance.ModifiedUser;
                                    fileTemplateDetail.ModifiedOn = DateTimeUtil.GetSystemDate();
                                    // Each detail's ID is reset to 0 so it goes in as a new row
                                    // whatever ID it carried. Insert's return value is ignored, so
                                    // the objects keep 0 afterwards.
                                    fileTemplateDetail.FileTemplateDetailId = 0;
                                    dbConnection.Insert(fileTemplateDetail, transaction);

                                    count += 1;
                                }
                                break;

                            case (int)DbOprType.UPDATE: //Update
                                // Inside this case the condition always holds, so the block runs
                                // on every update.
                                if (saveType == (int)DbOprType.UPDATE)
                                {
                                    // The counter is declared in the INSERT section, but all
                                    // sections of a switch share one scope. It is reassigned here
                                    // so numbering restarts at 0.
                                    count = 0;
                                    fileTemplate.ModifiedBy = Utility.Instance.ModifiedUser;
                                    fileTemplate.ModifiedOn = DateTimeUtil.GetSystemDate();
                                    // The header row is updated before its details are replaced.
                                    dbConnection.Update(fileTemplate, transaction);

                                    //delete details first then insert
                                    string sqldelete = "DELETE FROM File_Template_Details WHERE FileTemplateId=" + fileTemplate.FileTemplateId;
                                    // Every existing detail row for this template is deleted and
                                    // the list is reinserted, so RowNo is renumbered from 0 on
                                    // each save. An empty list leaves the template with no
                                    // details.
                                    dbConnection.Execute(sqldelete, null, transaction);

                                    foreach (var fileTemplateDetail in templateDetails)
                                    {
                                        // The ID is cleared so each detail is inserted as a new
                                        // row, since the delete above removed the old ones.
                                        fileTemplateDetail.FileTemplateDetailId = 0;
                                        fileTemplateDetail.FileTemplateId = fileTemplate.FileTemplateId;
                                        fileTemplateDetail.RowNo = count;
                                        fileTemplateDetail.ModifiedBy = Utility.Instance.ModifiedUser;
                                        fileTemplateDetail.ModifiedOn = DateTimeUtil.GetSystemDate();
                                        // The deleted rows' creation data is lost, so each new
                                        // detail takes CreatedOn and CreatedBy from the header
                                        // object the caller passed.
                                        fileTemplateDetail.CreatedOn = fileTemplate.CreatedOn;
                                        fileTemplateDetail.CreatedBy = fileTemplate.CreatedBy;
                                        fileTemplateDetail.IsActive = true;
                                        dbConnection.Insert(fileTemplateDetail, transaction);
                                        count += 1;
                                    }

                                }
                                break;

                            // Template deletion is soft: the header is marked inactive and its
                            // detail rows are left as they are.
                            case (int)DbOprType.DELETE: //Delete
                                fileTemplate.ModifiedBy = Utility.Instance.ModifiedUser;
                                fileTemplate.ModifiedOn = DateTimeUtil.GetSystemDate();
                                fileTemplate.IsActive = false;
                                dbConnection.Update(fileTemplate, transaction);
                                break;
                        } transaction.Commit();
                    }
                    catch (Exception ex)
                    {
                        // A failure in the header write, the bulk delete or any detail insert
                        // rolls back all of them.
                        transaction.Rollback();
                        logger.Error(ex);
                        throw new FaultException(ex.Message);
                    }
                    finally
                    {
                        transaction?.Dispose();
                    }

                }
            }
            finally
            {
                // The connection is released before the audit, so the audit write does not hold
                // this connection open.
                dbConnection?.Dispose();
            }
            // Print templates get only an audit entry: no sync is queued and no cached list is
            // reloaded, and an unmatched saveType writes no audit at all.
            if (saveType == (int)DbOprType.INSERT)
                AuditTrialSave("ADD New Print Template " + fileTemplate.ToString(), AuditOperations.Add, "");
            else if (saveType == (int)DbOprType.UPDATE)
                AuditTrialSave("Update Print Template " + fileTemplate.ToString(), AuditOperations.Update, "");
            else if (saveType == (int)DbOprType.DELETE)
                AuditTrialSave("DELETE Print Template " + fileTemplate.ToString(), AuditOperations.Delete, "");
            
            // Returns true once the commit and audit have completed; any earlier failure has
            // already surfaced as a FaultException.
            return true;
        }
        #endregion
    }
}
