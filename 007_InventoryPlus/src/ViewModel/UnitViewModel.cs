/*
 * Backs the editing screen for unit types. It loads the unit-type list, keeps the user's selection
 * as a separate working copy, and turns the delete button on or off from the record's ID and the
 * user's Modify right. It saves that copy as an add, an update or a soft delete through the
 * repository router. Each successful save updates the inventory cache and queues a sync record
 * before the screen is reloaded. OnLoadUnitType has to run before editing, because it fills the
 * list and supplies the blank item that SaveUnit works on in add mode.
 */
using Business.Data;
using static Business.Data.Constants;
using InventoryPlus.Library;
using InventoryPlus.Service;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using Common.Utilities;
using DevExpress.Mvvm;
using InventoryPlus.GeneralSettings;
using NLog;
using Constants = Business.Data.Constants;

namespace InventoryPlus.ViewModel
{
    public class UnitViewModel : BindableBase
    {
        private static Logger logger = LogManager.GetCurrentClassLogger();
        /// <summary>
        /// After a load this holds the same list instance as Utility.Instance.UnitTypes, so both
        /// names refer to one list.
        /// </summary>
        private List<Unit_type> unitType;
        /// <summary>
        /// This is the working copy that SaveUnit reads and writes directly. For existing records
        /// it is a clone, so edits do not reach the list entry until a save and reload.
        /// </summary>
        private Unit_type selectedUnitItem;
        private string selectedUnitType;
        private int unitErrors;
        private bool isDeleteBtnEnable;

        /// <summary>
        /// Nothing is set up here; callers must invoke OnLoadUnitType to fill the list and create
        /// the blank selection.
        /// </summary>
        public UnitViewModel()
        {

        }

        public List<Unit_type> UnitType
        {
            get { return unitType; }
            set { unitType = value; RaisePropertyChanged("UnitType"); }
        }

        public Unit_type SelectedUnitItem
        {
            get { return selectedUnitItem; }
            // A null value leaves the current selection in place, but the change notification is
            // still raised.
            set
            {
                if (value != null)
                {
                    selectedUnitItem = value;
                    // Delete is reset to off first, so only the existing-record branch below can
                    // turn it back on.
                    IsDeleteBtnEnable = false;
                    // An ID above zero marks a saved record. For example, ID 5 is cloned and
                    // allows delete, ID 1 is cloned but can never be deleted, and ID 0 clears the
                    // type text.
                    if (value.UnitTypeID > 0)
                    {
                        // Cloning keeps the bound list item unchanged while the user edits the
                        // selection.
                        selectedUnitItem = value.DeepClone();
                        SelectedUnitType = selectedUnitItem.UnitType;
                        if (selectedUnitItem.UnitTypeID != 1)
                        {
                            IsDeleteBtnEnable = true;
                        }
                    }
                    else
                    {
                        SelectedUnitType = "";
                    }
                }
                RaisePropertyChanged("SelectedUnitItem");
            }
        }

        /// <summary>
        /// The setter raises no change notification, so the view only sees this value when the
        /// binding reads it again.
        /// </summary>
        public string SelectedUnitType
        {
            get { return selectedUnitType; }
            set { selectedUnitType = value; }
        }

        public int UnitErrors
        {
            get { return unitErrors; }
            set { unitErrors = value; RaisePropertyChanged("UnitErrors"); }
        }

        public bool IsDeleteBtnEnable
        {
            get { return isDeleteBtnEnable; }
            // Without the Modify right the value is forced to false whatever the caller asks for,
            // so every assignment of true is subject to that check.
            set
            {
                if (AccessControlService.Instance.IsGranted(AccessRights.Modify) == false)
                {
                    isDeleteBtnEnable = false;
                }
                else
                {
                    isDeleteBtnEnable = value;
                }
                RaisePropertyChanged("IsDeleteBtnEnable");
            }
        }

        /// <summary>
        /// Users with neither the Modify nor the Add right skip the reload, and UnitType keeps
        /// whatever it held before.
        /// </summary>
        public void OnLoadUnitType()
        {
            if (AccessControlService.Instance.IsGranted(AccessRights.Modify) || AccessControlService.Instance.IsGranted(AccessRights.Add))
            {
                Utility.Instance.UnitTypes = ServiceFactory.Inventory.GetUnitType(true).ToList();
                UnitType = Utility.Instance.UnitTypes;
            }
            // A fresh item with empty names and the database-default ConversionFactor becomes the
            // selection, so the form starts in add mode.
            Unit_type ut = new Unit_type();
            ut.ConversionFactor = Constants.Dbdefaultnull;
            ut.UnitPlural = "";
            ut.UnitSingle = "";
            ut.DelMark = false;
            SelectedUnitItem = ut;
            // This keeps delete off even if the new item's ID would have turned it on in the
            // setter.
            IsDeleteBtnEnable = false;
        }

        /// <summary>
        /// saveType is compared against UpdateTypeEnum values; any other value saves nothing but
        /// still reloads. An exception from the repository or cache is rethrown, which skips both
        /// the sync queue and the reload.
        /// </summary>
        public void SaveUnit(int saveType)
        {
            if (saveType == (int)UpdateTypeEnum.Add)
            {
                if (selectedUnitItem != null)
                {
                    selectedUnitItem.UpdatedBy = Utility.Instance.CurrentIdentity.UserId;
                    selectedUnitItem.UpdatedDate = DateTime.Now;
                    try
                    {
                        selectedUnitItem.CreatedBy = Utility.Instance.CurrentIdentity.UserId;
                        // CreatedDate copies UpdatedDate, so a new record gets identical created
                        // and updated timestamps.
                        selectedUnitItem.CreatedDate = selectedUnitItem.UpdatedDate;
                        if (PropertySettings.Instance.EnableMultipleBranch == true)
                            selectedUnitItem.BranchID = Utility.Instance.GetSelectedBranchId();
                        // The ID returned by the router is written back onto the item before the
                        // cache and the sync queue use it.
                        selectedUnitItem.UnitTypeID = RepositoryServiceRouter.Instance.SaveUnitType(false, "", selectedUnitItem, "");
                        ServiceFactory.Inventory.AddUnitTypeToCache(selectedUnitItem);
                    }
                    catch (Exception ex)
                    {
                        throw ex;
                    }
                    // The sync entry is keyed on the ID just assigned, and it is only reached when
                    // the save and the cache update succeeded.
                    SyncService.Instance.QueueSync(selectedUnitItem.UnitTypeID.ToString(), null, SyncModule.SRV_UnitType, SyncOperations.Add, "");
                }
            }

            // The update and delete paths share this builder. When the audit trail is off it stays
            // empty and an empty string is passed to the router.
            StringBuilder sbUpdateSql = new StringBuilder();
            if (saveType == (int)UpdateTypeEnum.Update)
            {
                if (selectedUnitItem != null)
                {
                    try
                    {
                        if (PropertySettings.Instance.EnableAuditTrial == true)
                        {
                            string computerName = Environment.MachineName;
                            string unitName = selectedUnitItem.UnitType;
                            // Any exception while building the audit text is swallowed, so the
                            // router receives whatever had been appended up to that point.
                            try
                            {
                                sbUpdateSql.Append("#AuditTrial UserName=:");
                                sbUpdateSql.Append(13.ToString());
                                sbUpdateSql.Append(" BranchId=:");
                                sbUpdateSql.Append(Utility.Instance.CurrentBranchID.ToString());
                                sbUpdateSql.Append(" ComputerName=:");
                                sbUpdateSql.Append(computerName);
                                sbUpdateSql.Append(" UpdateType=:");
                                sbUpdateSql.Append(((int)UpdateTypeEnum.Update).ToString());
                                sbUpdateSql.Append(" UpdatedDate=:");
                                sbUpdateSql.Append(DateTime.Now.ToUserStringFormat());
                                sbUpdateSql.Append(" UpdatedTime=:");
                                sbUpdateSql.Append(Utility.Instance.CurrentIdentity.UserId.ToString());
                                sbUpdateSql.Append(" TableName=:");
                                sbUpdateSql.Append(unitName.ToUserStringFormat());
                                sbUpdateSql.Append(" RecordId=:");
                            }
                            catch { }

                        }
                        // The first argument is true here and on delete, and false on add; on this
                        // path the returned value is not used.
                        RepositoryServiceRouter.Instance.SaveUnitType(true, "", selectedUnitItem, sbUpdateSql.ToString());
                        ServiceFactory.Inventory.UpdateUnitTypeInCache(selectedUnitItem);
                    }
                    catch (Exception ex)
                    {
                        throw ex;
                    }
                    SyncService.Instance.QueueSync(selectedUnitItem.UnitTypeID.ToString(), null, SyncModule.SRV_UnitType, SyncOperations.Update, "");
                }
            }
            else if (saveType == (int)UpdateTypeEnum.Delete)
            {
                if (selectedUnitItem != null)
                {
                    // Delete is a soft delete: DelMark is set and the record goes through the same
                    // update call as an edit, then leaves the cache by its ID.
                    selectedUnitItem.DelMark = true;
                    try
                    {
                        selectedUnitItem.UpdatedBy = Utility.Instance.CurrentIdentity.UserId;
                        selectedUnitItem.UpdatedDate = DateTime.Now;
                        if (PropertySettings.Instance.EnableAuditTrial == true)
                        {
                            string computerName = Environment.MachineName;
                            string unitName = selectedUnitItem.UnitType;
                            try
                            {
                                sbUpdateSql.Append("#AuditTrial UserName=:");
                                sbUpdateSql.Append(13.ToString());
                                sbUpdateSql.Append(" BranchId=:");
                                sbUpdateSql.Append(Utility.Instance.CurrentBranchID.ToString());
                                sbUpdateSql.Append(" ComputerName=:");
                                sbUpdateSql.Append(computerName);
                                sbUpdateSql.Append(" UpdateType=:");
                                sbUpdateSql.Append(((int)UpdateTypeEnum.Delete).ToString());
                                sbUpdateSql.Append(" UpdatedDate=:");
                                sbUpdateSql.Append(DateTime.Now.ToUserStringFormat());
                                sbUpdateSql.Append(" UpdatedTime=:");
                                sbUpdateSql.Append(Utility.Instance.CurrentIdentity.UserId.ToString());
                                sbUpdateSql.Append(" TableName=:");
                                sbUpdateSql.Append(unitName.ToUserStringFormat());
                                sbUpdateSql.Append(" RecordId=:");
                            }
                            catch { }

                        }
                        RepositoryServiceRouter.Instance.SaveUnitType(true, "", selectedUnitItem, sbUpdateSql.ToString());
                        ServiceFactory.Inventory.RemoveUnitTypeFromCache(selectedUnitItem.UnitTypeID);
                    }
                    catch (Exception ex)
                    {
                        throw ex;
                    }
                    // The delete is queued for sync only after the save and the cache removal
                    // succeeded.
                    SyncService.Instance.QueueSync(selectedUnitItem.UnitTypeID.ToString(), null, SyncModule.SRV_UnitType, SyncOperations.Delete, "");
                }
            }

            // Reloading after every call refreshes the list and replaces the selection with a
            // blank item, which also turns delete off.
            OnLoadUnitType();
        }
    }
}
