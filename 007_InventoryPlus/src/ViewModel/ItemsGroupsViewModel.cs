/*
 * A view model for maintaining item groups. It exposes the shared group collection held in
 * GlobalProperty, keeps the selected group as a DeepClone copy, and turns the delete and edit
 * buttons on or off based on the group id and the user's access rights. onLoadItemsGroups rebuilds
 * the stock-type choices, reloads the groups when the user is allowed to, and resets the selection
 * to a blank group. SaveGroup handles create (1), edit (2) and soft delete (3): it stamps the user
 * and the sync date, saves through RepositoryServiceRouter, updates the inventory cache and queues
 * a sync entry. It then calls onLoadItemsGroups to reset the form.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Collections.ObjectModel;
using DevExpress.Mvvm;
using DevExpress.Mvvm.DataAnnotations;
using DevExpress.Mvvm.POCO;
using DevExpress.Xpf.Core;
using DevExpress.Xpf.Dialogs;
using Business.Data;
using Business.Data.Common;
using Common.Utilities;
using static Business.Data.Constants;
using InventoryPlus.GeneralSettings;
using InventoryPlus.Library;
using InventoryPlus.Service;
using NLog;
using System.Windows;

namespace InventoryPlus.ViewModel
{

    public class ItemsGroupsViewModel : BindableBase
    {
        #region Constructors

	public ItemsGroupsViewModel()
        {
       }

        #endregion // Constructors

        #region fields

        private static Logger logger = LogManager.GetCurrentClassLogger();
        /// <summary>
        /// Holds the value returned by DeepClone, not the list entry itself. SaveGroup writes and
        /// saves this object, so the bound collection only changes through the cache calls.
        /// </summary>
        private Item_groups _selectedGroupItem;
        private string selectedUnitType;
        private int _errors;
        private bool _isDeleteBtnEnable;
        private bool _isGroupEditEnable;
        #endregion
        #region Properties
        
        /// <summary>
        /// Returns the shared GlobalProperty collection. When that collection is replaced,
        /// RaisePropertyChanged must be called so bindings pick up the new instance, as
        /// onLoadItemsGroups does.
        /// </summary>
        public ObservableCollection<Item_groups> ItemsGroups
        {
            get
            {
                return GlobalProperty.Instance.ItemsGroups;
            }
        }


        public Item_groups SelectedGroupItem
        {
            get { return this._selectedGroupItem; }

            set
            {
                // Edit is turned back on for every assignment and then turned off only for group
                // id 1. Delete is left as it was when the value is null or has an id of 0 or less.
                this.IsGroupEditEnable = true;

                if (value != null)
                {
                    this._selectedGroupItem = value.DeepClone();

                    // Only a group with a positive id turns delete on. Group 1 can still be
                    // deleted when rights allow, but it cannot be edited.
                    if (this._selectedGroupItem.GrpId > 0)
                    {
                        this.IsDeleteBtnEnable = true;

                        if (this._selectedGroupItem.GrpId == 1)
                        {
                            this.IsGroupEditEnable = false;
                        }
                    }

                }
                else
                {
                    this._selectedGroupItem = value;
                }

                this.RaisePropertyChanged(() => this.SelectedGroupItem);
            }
        }
       
        public string SelectedUnitType {
            get { return selectedUnitType; }

            set { selectedUnitType = value; }
            
        }

        public int Errors
        {
            get { return this._errors; }

            set
            {
                this._errors = value;
                this.RaisePropertyChanged(() => this.Errors);
            }
        }

        public bool IsDeleteBtnEnable
        {
            get { return this._isDeleteBtnEnable; }

            set
            {
                // A value of true is stored only when the user holds AddInventory. Without that
                // right, setting true stores false.
                if (AccessControlService.Instance.IsGranted(AccessRights.AddInventory))
                {
                    this._isDeleteBtnEnable = value;
                }
                else
                {
                    this._isDeleteBtnEnable = false;
                }

                this.RaisePropertyChanged(() => this.IsDeleteBtnEnable);
            }
        }

        public bool IsGroupEditEnable
        {
            get { return this._isGroupEditEnable; }

            set
            {
                this._isGroupEditEnable = value;
                this.RaisePropertyChanged(() => this.IsGroupEditEnable);
            }
        }
        #endregion
        #region Methods

        public void onLoadItemsGroups()
        {
            // Builds one choice per InventoryType value, with ListCode set to the numeric value
            // and ListName set to the enum member's name.
            GlobalProperty.Instance.StockTypes = new ObservableCollection<ChoiceList>(
                from int item in Enum.GetValues(typeof(InventoryType)).Cast
                <int>() select new ChoiceList()
                { 
                    ListCode = item,
                    ListName = ((InventoryType)item).ToString()
                });

            MembershipType? enumValue = LicenseManager.GetMembershipType();
            switch (enumValue)
            {
                case MembershipType.Month:
                    // Monthly memberships lose the choices with codes 2 and 4. If a code is not
                    // present, FirstOrDefault yields null and Remove returns false without
                    // changing the list.
                    GlobalProperty.Instance.StockTypes.Remove(GlobalProperty.Instance.StockTypes.Where(x => x.ListCode == 2).FirstOrDefault());
                    GlobalProperty.Instance.StockTypes.Remove(GlobalProperty.Instance.StockTypes.Where(x => x.ListCode == 4).FirstOrDefault());
                    break;
     
            }
          
            this.RaisePropertyChanged(() => this.Errors);
            // The list is reloaded from the inventory service only when the user holds
            // AddInventory or UpdateInventory. Otherwise the existing shared collection is kept.
            if (AccessControlService.Instance.IsGranted(AccessRights.AddInventory) || AccessControlService.Instance.IsGranted(AccessRights.UpdateInventory))
            {
                GlobalProperty.Instance.ItemsGroups = ServiceFactory.Inventory.GetItemsGroups(false).ToObservableCollection();
                this.RaisePropertyChanged(() => this.ItemsGroups); 
            }

            // Sets up a blank, inactive, non-root group as the selection. Delete is cleared
            // explicitly afterwards because the SelectedGroupItem setter does not clear it.
            Item_groups ig = new Item_groups();
            ig.IsActive = false;
            ig.RootId = false;
            this.SelectedGroupItem = ig;
            this.IsDeleteBtnEnable = false;
            this.IsGroupEditEnable = true;
        }

        /// <summary>
        /// True when at least one row in items refers to this group id, for example a count of 3
        /// gives true and 0 gives false.
        /// </summary>
        public bool GroupNameExistInItem(long GpId)
        {
            return RepositoryServiceRouter.Instance.RecordCount("FROM items WHERE GrpId = " + GpId) > 0;
        }

        public void SaveGroup(int saveType)
        {
            // Collects the audit text for the edit and delete branches. A create save leaves it
            // empty and never passes it on.
            StringBuilder result = new StringBuilder(); 
            if (saveType == 1)
            { 
                if (this._selectedGroupItem != null)
                {
                    try
                    {
                        this._selectedGroupItem.User_Id = Utility.Instance.CurrentIdentity.UserId;  
                        this._selectedGroupItem.Sync_Date = DateTime.Now;
                        if (PropertySettings.Instance.EnableMultipleBranch)
                            this._selectedGroupItem.Branch_Id = Utility.Instance.GetSelectedBranchId();
                        // The repository's return value becomes the group's id, so the cache
                        // entry, the attribute-cache removal and the sync key all use it.
                        this._selectedGroupItem.GrpId = RepositoryServiceRouter.Instance.SaveItemGroups(false, "", this._selectedGroupItem,"");
                        ServiceFactory.Inventory.AddItemsGroupToCache(this._selectedGroupItem);
                        AttributeEngineService.Instance.RemoveCachedAttributeValues(this._selectedGroupItem.GrpId); 
                    }
                    catch (Exception ex)
                    {
                        // Rethrowing lets the exception leave SaveGroup, so the sync entry and the
                        // final reload are skipped when saving fails.
                        throw ex;
                    }
                    // The sync entry is queued only after the save and the cache update both
                    // complete, keyed by the group id as text.
                    SyncService.Instance.QueueSync(this._selectedGroupItem.GrpId.ToString(), null, SyncModule.ItemGroup, SyncOperations.New, "");
                }
                    
            }
            else if (saveType == 2)
            { 
                if (this._selectedGroupItem != null)
                {
                    try
                    {
                        this._selectedGroupItem.User_Id = Utility.Instance.CurrentIdentity.UserId;
                        this._selectedGroupItem.Sync_Date = DateTime.Now;
                        // Audit text is built only when the audit-trail setting is on. Otherwise
                        // an empty string is passed to the save call.
                        if (PropertySettings.Instance.EnableAuditTrial)
                        {
                            string user = AuditLogService.GetCurrentUser();
                            string gDetails = AuditLogService.GetGroupDetails(this._selectedGroupItem);

                            try
                            {
                                StringBuilder sb = result;
                                // Produces text like "Module : 11, Company : <id>, User : <name>,
                                // Action : 2, Date : ..., User ID : ..., Details : ...". The
                                // action number is 2 for edit and 3 for delete, the same as
                                // saveType.
                                string[] str = { "Module : ", 11.ToString(),
                                                    ", Company : ", GlobalProperty.CompanyId.ToString(),
                                                    ", User : ", user,
                                                    ", Action : ", 2.ToString(),
                                                    ", Date : ", GeneralSettings.PropertySettings.FormatDateTime(DateTime.Now),
                                                    ", User ID : ", Utility.Instance.CurrentIdentity.UserId.ToString(),
                                                    ", Details : ", gDetails,
                                                    ""};

                                sb.Append(string.Concat(str));
                            }
                            catch { }
                        }
                        // Passing true as the first argument is used for both edit and delete. A
                        // delete is saved as an update with IsDeleted set.
                        RepositoryServiceRouter.Instance.SaveItemGroups(true, "", this._selectedGroupItem, result.ToString());
                        ServiceFactory.Inventory.UpdateItemsGroupInCache(this._selectedGroupItem);
                    }
                    catch (Exception ex)
                    {
                        throw ex;
                    }

                    SyncService.Instance.QueueSync(this._selectedGroupItem.GrpId.ToString(), null, SyncModule.ItemGroup, SyncOperations.Edit, ""); 
                }                
                
            }

            // This is a separate if rather than else-if, but the saveType values do not overlap,
            // so at most one branch runs. Any other value skips all three and only reloads.
            if (saveType == 3)
            {
                if (this._selectedGroupItem != null)
                {

                    try
                    { 
                        this._selectedGroupItem.User_Id = Utility.Instance.CurrentIdentity.UserId;  
                        // A soft delete: the row is flagged and saved, then the group is dropped
                        // from the cache by its id.
                        this._selectedGroupItem.IsDeleted = true;
                        this._selectedGroupItem.Sync_Date = DateTime.Now;

                        if (PropertySettings.Instance.EnableAuditTrial)
                        {
                            string user = AuditLogService.GetCurrentUser();
                            string gDetails = AuditLogService.GetGroupDetails(this._selectedGroupItem);

                            try
                            {
                                StringBuilder sb = result;
                                string[] str = { "Module : ", 11.ToString(),
                                        ", Company : ", GlobalProperty.CompanyId.ToString(),
                                        ", User : ", user,
                                        ", Action : ", 3.ToString(),
                                        ", Date : ", GeneralSettings.PropertySettings.FormatDateTime(DateTime.Now),
                                        ", User ID : ", Utility.Instance.CurrentIdentity.UserId.ToString(),
                                        ", Details : ", gDetails,
                                        ""};

                                sb.Append(string.Concat(str));
                            }
                            catch { }
                        }
                        RepositoryServiceRouter.Instance.SaveItemGroups(true, "", this._selectedGroupItem, result.ToString());
                        ServiceFactory.Inventory.RemoveItemsGroupFromCache(this._selectedGroupItem.GrpId); 
                    }
                    catch (Exception ex)
                    {
                        throw ex;
                    }

                    SyncService.Instance.QueueSync(this._selectedGroupItem.GrpId.ToString(), null, SyncModule.ItemGroup, SyncOperations.Delete, "");
                    
                }
            }

            this.RaisePropertyChanged(() => this.Errors); 

            // Reloads the groups and resets the selection and button states after every successful
            // call, whatever the saveType.
            onLoadItemsGroups();
        }
        #endregion
    }
}
