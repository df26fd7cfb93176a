/*
 * Edits account heads (ledgers) for the active company: it loads the groups and ledgers, keeps an
 * editable copy of the selected head, and saves it as an insert, update or delete. LoadContent
 * fills GroupColl and LedgerColl, then starts a blank head through SelectedNewItem. Every
 * assignment to SelectedItem passes through its setter, which copies the head and, for stored
 * heads, loads the opening balance. Save writes the current SelectedItem, queues a sync entry and
 * updates the head cache, then calls LoadContent again. Each query and save is scoped by
 * Activation.ICompany's company id.
 */
using Business.Data;
using Common;
using Common.Utilities;
using DevExpress.Mvvm;
using InventoryPlus;
using InventoryPlus.GeneralSettings;
using InventoryPlus.Library;
using InventoryPlus.Service;
using NLog;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;

namespace InventoryPlus.ViewModel
{
    public class AccountInfoViewModel : BindableBase
    {
        private int _Errors;
        /// <summary>
        /// Set only by the SelectedItem setter: true for heads whose Id is above zero, false
        /// otherwise.
        /// </summary>
        private bool _isDeleteBtnEnable;
        private List<Heads_groups> _GroupColl;
        private List<Heads> _LedgerColl;
        private Heads _SelectedItem;
        public AccountInfoViewModel()
        {
        }

        public int Errors
        {
            get { return _Errors; }
            set { _Errors = value; RaisePropertyChanged(nameof(Errors)); }
        }

        public bool isDeleteBtnEnable
        {
            get { return _isDeleteBtnEnable; }
            set { _isDeleteBtnEnable = value; RaisePropertyChanged(nameof(isDeleteBtnEnable)); }
        }
        public List<Heads_groups> GroupColl
        {
            get { return _GroupColl; }
            set { _GroupColl = value; RaisePropertyChanged(nameof(GroupColl)); }
        }
        public List<Heads> LedgerColl
        {
            get { return _LedgerColl; }
            set { _LedgerColl = value; RaisePropertyChanged(nameof(LedgerColl)); }
        }
        
        /// <summary>
        /// Holds the result of DeepClone rather than the object passed in.
        /// </summary>
        public Heads SelectedItem
        {
            get
            {
                return _SelectedItem;
            }

            set
            {
                // A null assignment keeps the previous head but still raises the change
                // notification.
                if (value != null)
                {
                    _SelectedItem = Extensions.DeepClone(value);
                    // Id above zero marks a head already stored; only these get an opening balance
                    // lookup and an enabled delete button.
                    if (_SelectedItem.Id > 0)
                    {
                        // old record
                        cashbook companyTransaction = RepositoryServiceRouter.Instance.GetAccountOB(CSQL.Eq(nameof(Entities.company_transaction.ledger_id), _SelectedItem.Id, nameof(Entities.company_transaction.company_id), Activation.ICompany.CompanyId));
                        // Resets to zero debit first, so a head with no opening-balance row shows
                        // 0 debit rather than values carried in the clone.
                        _SelectedItem.OpeningBalance = 0;
                        _SelectedItem.Dc = GeneralConstants.OPENING_BALANCE_DEBIT;
                        if (companyTransaction != null)
                        {
                            // Debit takes priority. Debit 200 and Credit 500 gives 200 debit.
                            // Debit null or 0 with Credit 500 gives 500 credit. Both null gives 0
                            // credit.
                            if ((companyTransaction.Debit ?? 0) != 0)
                            {
                                _SelectedItem.OpeningBalance = companyTransaction.Debit ?? 0;
                                _SelectedItem.Dc = GeneralConstants.OPENING_BALANCE_DEBIT;
                            }
                            else
                            {
                                _SelectedItem.OpeningBalance = companyTransaction.Credit ?? 0;
                                _SelectedItem.Dc = GeneralConstants.OPENING_BALANCE_CREDIT;
                            }
                        }


                        // For the credit card group the side is inverted for display. Save inverts
                        // it back, so these two flips must stay paired.
                        if (Utils.ToLong(AccountingGroups.CreditCard) == _SelectedItem.GroupId)
                        {
                            if (_SelectedItem.Dc == GeneralConstants.OPENING_BALANCE_DEBIT)
                            { _SelectedItem.Dc = GeneralConstants.OPENING_BALANCE_CREDIT; }
                            else
                            { _SelectedItem.Dc = GeneralConstants.OPENING_BALANCE_DEBIT; }
                        }

                        isDeleteBtnEnable = true;
                    }
                    else
                    {
                        isDeleteBtnEnable = false;
                    }
                    RaisePropertyChanged(nameof(SelectedItem));
                }
                else
                {
                    RaisePropertyChanged(nameof(SelectedItem));
                }
            }
        }


        /// <summary>
        /// Written to only in the update and delete catch blocks before rethrowing.
        /// </summary>
        private static NLog.Logger logger = LogManager.GetCurrentClassLogger();
        /// <summary>
        /// Called again at the end of each successful Save, so after saving the form returns to a
        /// fresh blank head.
        /// </summary>
        public void LoadContent()
        {

            //Groups Name 
            GroupColl = RepositoryServiceRouter.Instance.GetHeads_groups(Filters.GetStatus([StatusPattern.DeletedStatus], false) + " and " + CSQL.Eq3([nameof(Entities.heads_groups.company_id), Utils.ToLong(Activation.ICompany.CompanyId), nameof(Entities.heads_groups.type_of_voucher_id), Utils.ToLong(TypeOfVoucher.Ledger)], true)).OrderBy(s => s.GetTrimmedName()).ToList();

            //Ledgers Name
            LedgerColl = ServiceFactory.Accounting.GetAllHeads(false).Where(s => s.GroupId != Utils.ToLong(AccountingGroups.Cash) && s.GroupId != Utils.ToLong(AccountingGroups.BankAccounts)).ToList();


            //Select a new item
            SelectedNewItem();

        }

        /// <summary>
        /// Assigning through SelectedItem runs the setter, so the blank head is cloned and, with
        /// its Id not above zero, the delete button is disabled.
        /// </summary>
        public void SelectedNewItem()
        {
            Heads newHead = new Heads();
            newHead.IsActive = false;
            newHead.OpeningBalance = default;
            newHead.Dc = GeneralConstants.OPENING_BALANCE_DEBIT;
            newHead.IsDefault = 1;
            newHead.IsModified = false;
            SelectedItem = newHead;
        }

        /// <summary>
        /// Returns three counts through out parameters and leaves the decision to the caller. A
        /// non-zero count means the ledger id appears in that table for the current company. The Id
        /// and company id are inserted straight into the SQL text.
        /// </summary>
        public void IsLedgerExistInTransaction(long Id, out long purchase, out long sales, out long Ledger)
        {
            #region Checking Purchase Transactions

            purchase = RepositoryServiceRouter.Instance.RecordCount($"select count(*) from {DBTableName.ProductMaster} where {DBFieldName.CompanyId} ={Activation.ICompany.CompanyId} and Ledger_Id={Id}");

            #endregion

            #region checking total ledger accounts


            // Counts ledger-posting rows for this ledger, filtered on the literal CompanyId
            // column.
            Ledger = RepositoryServiceRouter.Instance.RecordCount($"select count(*) from {DBTableName.LedgerPostings} where CompanyId ={Activation.ICompany.CompanyId} and Ledger_Id={Id}");

            #endregion

            #region Checking Sales Transaction


            // This counts product-master rows whose ledger matches the given Id and whose Id also
            // appears in the sales master.
            sales = RepositoryServiceRouter.Instance.RecordCount($"select count(*) from {DBTableName.ProductMaster} where " + DBFieldName.CompanyId + "=" + Activation.ICompany.CompanyId + " and Ledger_Id=" + Id + " and Id in ( Select Id from " + DBTableName.SalesMaster + " )");


            #endregion
        }

        /// <summary>
        /// saveType 1 inserts, 2 updates and 3 deletes. Any other value persists nothing and
        /// returns before touching the cache or reloading.
        /// </summary>
        public void Save(int saveType)
        {

            var sb = new StringBuilder();
            bool saved = false;
            if (SelectedItem != null)
            {
                // For cash, bank and credit card groups, IncludeFC becomes 1 or 0 depending on
                // whether HeadsFCs has any entries.
                if (SelectedItem.GroupId == Utils.ToLong(AccountingGroups.Cash) || SelectedItem.GroupId == Utils.ToLong(AccountingGroups.BankAccounts) || SelectedItem.GroupId == Utils.ToLong(AccountingGroups.CreditCard))
                {
                    SelectedItem.IncludeFC = Utils.ToInt(SelectedItem.HeadsFCs.Any());
                }
            }

            SelectedItem.CompanyId = Utils.ToLong(Activation.ICompany.CompanyId);

            // Reverses the display flip made in the setter. A stored Debit 1000 is shown as credit
            // and saved back as debit. A new head never went through that flip, so a debit chosen
            // for a new credit card head is stored as credit.
            if (Utils.ToLong(AccountingGroups.CreditCard) == SelectedItem.GroupId)
            {
                if (SelectedItem.Dc == GeneralConstants.OPENING_BALANCE_DEBIT)
                {
                    SelectedItem.Dc = GeneralConstants.OPENING_BALANCE_CREDIT;
                }
                else
                {
                    SelectedItem.Dc = GeneralConstants.OPENING_BALANCE_DEBIT;
                }
            }

            //Save New Record
            if (saveType == 1 && SelectedItem != null)
            {

                try
                {
                    if (Utils.ToLong(AccountingGroups.Cash) == SelectedItem.GroupId || Utils.ToLong(AccountingGroups.BankAccounts) == SelectedItem.GroupId)
                    {
                        SelectedItem.IncludeFC = Utils.ToInt(SelectedItem.HeadsFCs.Any());
                    }


                    SelectedItem.Createdby = Utils.ToLong(Activation.ICompany.CompanyUserId);
                    SelectedItem.CreatedTimestamp = DateTime.Now;
                    SelectedItem.Updatedby = Utils.ToLong(Activation.ICompany.CompanyUserId);
                    SelectedItem.UpdatedTimestamp =DateTime.Now;
                    // SaveHeads returns the new Id, which is written back so that the sync entry
                    // and the cache use it.
                    SelectedItem.Id = RepositoryServiceRouter.Instance.SaveHeads(false, "", SelectedItem, "");
                    saved = true;
                }
                catch (Exception ex)
                {

                    throw ex;
                }
                // Reached only if the insert did not throw, because the catch rethrows.
                SyncService.Instance.QueueSync(SelectedItem.Id.ToString(), null, Business.Data.Constants.SyncModule.Heads, Business.Data.Constants.SyncOperations.Insert, "");
            }

            //Update Existing Record

            if (saveType == 2 && SelectedItem != null)
            {
                try
                {
                    SelectedItem.Updatedby = Utils.ToLong(Activation.ICompany.CompanyUserId);
                    SelectedItem.UpdatedTimestamp =DateTime.Now;
                    // With auditing on, the audit SQL is built into sb and passed to SaveHeads as
                    // its last argument. A failure while building the audit record is swallowed,
                    // so the save goes ahead with whatever sb holds.
                    if (PropertySettings.Instance.EnableAuditTrial)
                    {
                        var Old = SelectedItem.GetOriginalUnChanged();
                        var changes = sb.GetAuditDataOnUpate(Old, SelectedItem);
                        try
                        {
                            var IP = Global.GetIPAddress();

                            // The two timestamps are the fourth and fifth entries of the current
                            // culture's GetDateTimeFormats list, inserted as text.
                            sb.Append(new DBMatConnection().GetAuditRecord(DBTableName.Heads, CSQL.Eq(nameof(Data.Models.heads.Id), SelectedItem.Id),
                                    DBFieldName.IPAddress + "='" + IP + "'",
                                    DBFieldName.UpdatedTimestamp + "='" + DateTime.Now.GetDateTimeFormats()[3] + "'",
                                    DBFieldName.UpdatedTimestamp + "ToLocal='" + DateTime.Now.GetDateTimeFormats()[4] + "'",
                                    DBFieldName.Updatedby + "='" + Activation.ICompany.CompanyUserId + "'"));
                        }
                        catch
                        { }
                    }

                    RepositoryServiceRouter.Instance.SaveHeads(true, "", SelectedItem, sb.ToString());
                    saved = true;

                }
                catch (Exception ex)
                {

                    logger.Error("There was exception in Account Info Save Head " + ex);

                    throw ex;
                }

                SyncService.Instance.QueueSync(SelectedItem.Id.ToString(), null, Business.Data.Constants.SyncModule.Heads, Business.Data.Constants.SyncOperations.Update, "");
            }


            //Delete Ledger Record
            if (saveType == 3 && SelectedItem != null)
            {
                try
                {

                    SelectedItem.Updatedby = Utils.ToLong(Activation.ICompany.CompanyUserId);
                    SelectedItem.UpdatedTimestamp =DateTime.Now;
                    // A delete goes through the same SaveHeads update call as saveType 2. It
                    // differs only by IsModified being true, a Delete sync entry and removal from
                    // the cache.
                    SelectedItem.IsModified = true;

                    if (PropertySettings.Instance.EnableAuditTrial)
                    {
                        var Old = SelectedItem.GetOriginalUnChanged();
                        var changes = sb.GetAuditDataOnUpate(Old, SelectedItem);
                        try
                        {
                            var IP = Global.GetIPAddress();

                            sb.Append(new DBMatConnection().GetAuditRecord(DBTableName.Heads, CSQL.Eq(nameof(Data.Models.heads.Id), SelectedItem.Id),
                                    DBFieldName.IPAddress + "='" + IP + "'",
                                    DBFieldName.UpdatedTimestamp + "='" + DateTime.Now.GetDateTimeFormats()[3] + "'",
                                    DBFieldName.UpdatedTimestamp + "ToLocal='" + DateTime.Now.GetDateTimeFormats()[4] + "'",
                                    DBFieldName.Updatedby + "='" + Activation.ICompany.CompanyUserId + "'"));
                        }
                        catch
                        { }
                    }

                    RepositoryServiceRouter.Instance.SaveHeads(true, "", SelectedItem, sb.ToString());
                    saved = true;
                }
                catch (Exception ex)
                {
                    logger.Error("There was exception in Account Info Save Head " + ex);

                    throw ex;
                }

                SyncService.Instance.QueueSync(SelectedItem.Id.ToString(), null, Business.Data.Constants.SyncModule.Heads, Business.Data.Constants.SyncOperations.Delete, "");

            }


            //if there's any problem in saving then don't update the cache 
            if (!saved)
            {
                return;
            }


            // The cache update matches the operation, keeping GetAllHeads results in step with
            // what was just written before LoadContent reads them.
            if (saveType == 1)
            {
                ServiceFactory.Accounting.AddHeadToCache(SelectedItem);
            }
            if (saveType == 2)
            {
                ServiceFactory.Accounting.UpdateHeadInCache(SelectedItem); //updated cache  
            }
            if (saveType == 3)
                ServiceFactory.Accounting.RemoveHeadFromCache(SelectedItem.Id);

            // The reload replaces SelectedItem with a new blank head. The extra notification then
            // refreshes bindings on it.
            LoadContent();
            RaisePropertyChanged(nameof(SelectedItem));
        }


    }

}
