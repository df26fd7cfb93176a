/*
 * Backs an item-category editing screen. It loads the categories that are not deleted and keeps
 * one editable copy of the selected category. It turns the delete and group-edit buttons on or off
 * from that copy's Id and the user's access rights. SaveCategory writes the copy through the
 * repository as a save, edit or soft delete, copies the stored result back and queues a sync for
 * its Id. It then calls onLoadItemsCategory, which reloads the list and resets the selection to a
 * blank category.
 */
using InventoryPlus.Library;
using static Business.Data.Constants;
using Business.Data;
using Common.Utilities;
using NLog;
using System;
using System.Collections.ObjectModel;
using InventoryPlus.GeneralSettings;
using Microsoft.Win32;

namespace InventoryPlus.ViewModel
{
    public class ItemsCategoryViewModel : DevExpress.Mvvm.BindableBase
    {
        private static NLog.Logger logger = NLog.LogManager.GetCurrentClassLogger();

        private ObservableCollection<Business.Data.Item_Category> itemsCategories;
        /// <summary>
        /// Its setter raises no change notification, so onLoadItemsCategory raises it by hand after
        /// replacing the list.
        /// </summary>
        public ObservableCollection<Business.Data.Item_Category> ItemsCategories
        {
            get
            {
                return itemsCategories;
            }
            set
            {
                itemsCategories = value;
            }
        }

        private Business.Data.Item_Category selectedItemCategory;
        /// <summary>
        /// The setter stores a deep clone, so edits made in the form stay off the list entry until
        /// a save reloads the list. A null value keeps the previous selection but still raises the
        /// change. For Id 1, group edit stays on from the setter's first line while delete goes
        /// off.
        /// </summary>
        public Business.Data.Item_Category SelectedItemCategory
        {
            get
            {
                return selectedItemCategory;
            }
            set
            {
                IsGroupEditEnable = true;
                if (value != null)
                {
                    selectedItemCategory = value.DeepClone();
                    // Id zero or below marks an unsaved category, which can be neither grouped nor
                    // deleted. Id 1 can be grouped but never deleted.
                    if (selectedItemCategory.Id <= 0)
                    {
                        IsDeleteBtnEnable = false;
                        IsGroupEditEnable = false;
                    }
                    else if (selectedItemCategory.Id != 1)
                    {
                        IsDeleteBtnEnable = true;
                        IsGroupEditEnable = true;
                    }
                    else
                    {
                        IsDeleteBtnEnable = false;
                    }
                }
                RaisePropertyChanged("SelectedItemCategory");
            }
        }

        private int errors = 0;
        /// <summary>
        /// A count raised for binding; nothing else in this class reads or changes it.
        /// </summary>
        public int Errors
        {
            get
            {
                return errors;
            }
            set
            {
                errors = value;
                RaisePropertyChanged("Errors");
            }
        }

        private bool isDeleteBtnEnable;
        /// <summary>
        /// The DeleteItems right overrides the requested value: without it the flag is forced to
        /// false, so even a category with an Id above 1 leaves the button off.
        /// </summary>
        public bool IsDeleteBtnEnable
        {
            get
            {
                return isDeleteBtnEnable;
            }
            set
            {
                if (!AccessControlService.Instance.IsGranted(AccessRights.DeleteItems))
                    isDeleteBtnEnable = false;
                else
                    isDeleteBtnEnable = value;
                RaisePropertyChanged("IsDeleteBtnEnable");
            }
        }

        private bool isGroupEditEnable;
        public bool IsGroupEditEnable
        {
            get
            {
                return isGroupEditEnable;
            }
            set
            {
                isGroupEditEnable = value;
                RaisePropertyChanged("IsGroupEditEnable");
            }
        }

        /// <summary>
        /// The list is refreshed only when the user may add or edit items; otherwise the previous
        /// list, which may still be null, stays. The selection then becomes a new category stamped
        /// with the current time and the user's branch.
        /// </summary>
        public void onLoadItemsCategory()
        {
            if (AccessControlService.Instance.IsGranted(AccessRights.AddNewItem) || AccessControlService.Instance.IsGranted(AccessRights.EditItems))
            {
                ItemsCategories = RepositoryServiceRouter.Instance.GetItem_Category("isdeleted=0").ToObservableCollection();
                RaisePropertyChanged("ItemsCategories");
            }
            var itemCategory = new Item_Category();
            itemCategory.ModifyDate = DateTime.Now;
            itemCategory.AssignedBranchId = Utility.Instance.CurrentIdentity.BranchId;
            SelectedItemCategory = itemCategory;
            // These two lines run after the setter has applied its Id rules, so whatever flags it
            // chose, a blank category ends with group edit on and delete off.
            IsGroupEditEnable = true;
            IsDeleteBtnEnable = false;
        }

        /// <summary>
        /// saveType 1 saves, 4 edits and 7 soft-deletes the selected copy; any other value saves
        /// nothing and only reloads. Each case stamps the branch and time and saves. It then copies
        /// the returned category back, so the Id passed to the sync queue is the stored one. An
        /// exception from the save is rethrown before the sync is queued and before the reload.
        /// </summary>
        public void SaveCategory(int saveType)
        {
            if (saveType == 1)
            {
                if (selectedItemCategory != null)
                {
                    try
                    {
                        selectedItemCategory.AssignedBranchId = Utility.Instance.CurrentIdentity.BranchId;
                        selectedItemCategory.ModifyDate = DateTime.Now;
                        // With multiple branches enabled, a save takes the branch chosen on screen
                        // instead of the identity's branch set just above; edit and delete never
                        // do this.
                        if (GeneralSettings.PropertySettings.Instance.EnableMultipleBranch)
                        {
                            selectedItemCategory.AssignedBranchId = Utility.Instance.GetSelectedBranchId();
                        }
                        selectedItemCategory.CopyPropertiesFrom(RepositoryServiceRouter.Instance.SaveItemCategory(false, "", selectedItemCategory, ""));
                    }
                    catch (Exception ex)
                    {
                        throw ex;
                    }
                    SyncService.Instance.QueueSync(selectedItemCategory.Id.ToString(), null, SyncModule.Items, SyncOperations.Save, "");
                }
            }
            else if (saveType == 4)
            {
                if (selectedItemCategory != null)
                {
                    try
                    {
                        selectedItemCategory.AssignedBranchId = Utility.Instance.CurrentIdentity.BranchId;
                        selectedItemCategory.ModifyDate = DateTime.Now;
                        selectedItemCategory.CopyPropertiesFrom(RepositoryServiceRouter.Instance.SaveItemCategory(true, "", selectedItemCategory, ""));
                    }
                    catch (Exception ex)
                    {
                        throw ex;
                    }
                    SyncService.Instance.QueueSync(selectedItemCategory.Id.ToString(), null, SyncModule.Items, SyncOperations.Edit, "");
                }
            }
            else if (saveType == 7)
            {
                if (selectedItemCategory != null)
                {
                    try
                    {
                        // Deletion is a flag saved like an edit; the reload below filters on
                        // isdeleted=0, so the category drops out of the list.
                        selectedItemCategory.IsDeleted = true;
                        selectedItemCategory.AssignedBranchId = Utility.Instance.CurrentIdentity.BranchId;
                        selectedItemCategory.ModifyDate = DateTime.Now;
                        selectedItemCategory.CopyPropertiesFrom(RepositoryServiceRouter.Instance.SaveItemCategory(true, "", selectedItemCategory, ""));
                    }
                    catch (Exception ex)
                    {
                        throw ex;
                    }
                    SyncService.Instance.QueueSync(selectedItemCategory.Id.ToString(), null, SyncModule.Items, SyncOperations.Delete, "");
                }
            }
            // Reached for every saveType that did not throw, including when the selection is null,
            // so the form always resets to a blank category.
            onLoadItemsCategory();
        }
    }
}
