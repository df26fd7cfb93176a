/*
 * Drives a branch maintenance dialog whose controls bind to a shared locations view model,
 * handling permission gating, branch create/update/delete, and sync settings. Once the window
 * loads, button handlers validate the selected branch, ask for confirmation, call the view model's
 * save with a mode number, and reset the form to a blank branch. The sync part saves sync modules
 * and system parameters, and can start the sync service. When no sync folder is set, it searches
 * for one through a fixed chain: a JSON config file, then Documents folders, then registry values
 * and environment variables. The first folder found is written to both the text box and the global
 * settings.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Web.Script.Serialization;
using System.Windows;
using System.Windows.Input;
using static Business.Data.Constants;
using DevExpress.Xpf.Core;
using Microsoft.Win32;
using InventoryPlus.GeneralSettings;
using InventoryPlus.Library;
using InventoryPlus.ViewModel;    
using Business.Data;
using LocalResources;

namespace InventoryPlus.Views
{
    /// <summary>
    /// Interaction logic for BranchInfoDlg.xaml
    /// </summary>
    public partial class BranchInfoDlg : ThemedWindow
    {
        #region Constructor

        /// <summary>
        /// The view model comes from the factory and becomes the DataContext before the window
        /// loads, so XAML bindings resolve against it from the start.
        /// </summary>
        public BranchInfoDlg()
        {
            InitializeComponent();
            Vm = ViewModelFactory.GetLocationsViewModel();
            this.DataContext = Vm;
            // Setup waits for Loaded so the named controls exist when buttons are disabled and
            // focus is set; the key hook is attached here rather than in the constructor.
            Loaded += (sender, e) => 
            {
                this.PreviewKeyDown += BranchInfoDlg_PreviewKeyDown;
                Vm.LoadSyncModuleCollection();
                // Without the BranchInfo right, onLoad is skipped and every action button is
                // disabled. Sync modules are still loaded either way.
                var grnt = AccessControlService.Instance.IsGranted(AccessRights.BranchInfo) ? true : false;
                if (grnt)
                {
                    Vm.onLoad();
                }
                else
                {
                    btnNew.IsEnabled = false;
                    btnSaveSyncModule.IsEnabled = false;
                    btnSave.IsEnabled = false;
                    btnDelete.IsEnabled = false;
                }
                // Runs whether or not access was granted, so the form always opens on an empty
                // branch.
                NewBranch();
                txtName.Focus();
            };
        }
        #endregion

        #region Properties
        public LocationsViewModel Vm
        {
            get;
            private set;
        }
        #endregion

        #region Helpers
        /// <summary>
        /// F1 closes the dialog; PreviewKeyDown sees the key before focused child controls can
        /// handle it.
        /// </summary>
        private void BranchInfoDlg_PreviewKeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.F1)
            {
                this.Close();
            }
        }

        /// <summary>
        /// Replacing SelectedBranch with a fresh object clears the bound fields; the save handler
        /// treats this object as new unless its Id is above zero.
        /// </summary>
        private void NewBranch()
        {
            Vm.SelectedBranch = new Branch_Info();
            txtName.Focus();
        }
        #endregion

        #region Events Members
        private void EventNewCommand(object sender, RoutedEventArgs e)
        {
            NewBranch();
        }
        /// <summary>
        /// Rejects a missing selection, Id 1 and Id 0 before checking permission, so those cases
        /// return without any message.
        /// </summary>
        private void EventDeleteCommand(object sender, RoutedEventArgs e)
        {
            {
                var selectedBr = this.Vm.SelectedBranch;
                if (selectedBr == null)
                    return;

                if (this.Vm.SelectedBranch.Id == 1)
                    return;
                if (this.Vm.SelectedBranch.Id == 0)
                    return;
                if (AccessControlService.Instance.IsGranted(AccessRights.BranchInfo) == false)
                {
                    ThemedMessageBox.Show(LocalResources.Messages.AccessDenied, LocalResources.Messages.ACCESS_DENIED, MessageBoxButton.OK, MessageBoxImage.Error);
                    return;
                }


                // The confirmation defaults to No, so pressing Enter cancels the removal.
                if(MessageBox.Show(string.Format(LocalResources.Messages.CONFIRM_BEFORE_REMOVE_,"the Branch: "+selectedBr.BranchName),LocalResources.Messages.CONFIRM_BEFORE_REMOVE,MessageBoxButton.YesNo,MessageBoxImage.Question, MessageBoxResult.No)== MessageBoxResult.No)
                    return;
                 

                // Mode 3 is the value this delete path passes, compared with 2 for updates and 1
                // for inserts in the save handler.
                this.Vm.SaveBranchInfo(3);
                ThemedMessageBox.Show(LocalResources.Messages.BRANCH_DELETED_SUCCESSFULLY, LocalResources.Messages.SUCCESSFULLY_UPDATED, MessageBoxButton.OK, MessageBoxImage.Information);
                NewBranch();
            }
        }
        /// <summary>
        /// Validation order matters: a missing selection or blank name returns without a message,
        /// and permission and SRN are checked before any update or insert.
        /// </summary>
        private void EventSaveCommand(object sender, RoutedEventArgs e)
        {
            {
                var selectedBr = this.Vm.SelectedBranch;
                if (selectedBr == null)
                    return;

                if (string.IsNullOrEmpty(this.Vm.SelectedBranch.BranchName))
                    return;

                //Check if user has permission to add a Branch
                if (AccessControlService.Instance.IsGranted(AccessRights.BranchInfo) == false)
                {
                    ThemedMessageBox.Show(LocalResources.Messages.AccessDenied, LocalResources.Messages.ACCESS_DENIED, MessageBoxButton.OK, MessageBoxImage.Error);
                    return;
                }

                // The SRN may not equal the branch name. The comparison is exact and
                // case-sensitive, so "Main" and "main" pass.
                if (!string.IsNullOrEmpty(this.Vm.SelectedBranch.SRN))
                {
                    if (this.Vm.SelectedBranch.SRN == this.Vm.SelectedBranch.BranchName)
                    {
                        ThemedMessageBox.Show(LocalResources.Messages.PROVIDE_VODB_CODE, LocalResources.Messages.SRN_ALREADY_EXISTS, MessageBoxButton.OK, MessageBoxImage.Error);
                        return;
                    }
                }

                // An Id above zero means the record already exists. It is saved with mode 2 and
                // returns early, so the duplicate-name check below applies only to new branches.
                if (this.Vm.SelectedBranch.Id > 0)
                {
                    if (MessageBox.Show(string.Format(LocalResources.Messages.Save_the_details_of_, this.Vm.SelectedBranch.BranchName), LocalResources.Messages.CONFIRM_BEFORE_SAVE, MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No)
                        return;

                    this.Vm.SaveBranchInfo(2);
                    ThemedMessageBox.Show(LocalResources.Messages.SAVE_CONFIRMATION, LocalResources.Messages.SUCCESSFULLY_UPDATED, MessageBoxButton.OK, MessageBoxImage.Information);
                    NewBranch();
                    return;
                }

                if (this.Vm.SelectedBranch != null && this.Vm.SelectedBranch.BranchName != null)
                {
                    // The duplicate test trims and lower-cases both sides. A new name " Main "
                    // therefore collides with an existing "main" and the save is refused.
                    if (this.Vm.BranchInfo.Where(s => s.BranchName.Trim().ToLower() == this.Vm.SelectedBranch.BranchName.Trim().ToLower()).Count() > 0)
                    {
                        ThemedMessageBox.Show(LocalResources.Messages.Enter_the_VODB_Branch_to_whom_you_want_to_sync, LocalResources.Messages.SRN_ALREADY_EXISTS, MessageBoxButton.OK, MessageBoxImage.Warning);
                        return;
                    }
                }
                

                if(MessageBox.Show(string.Format(LocalResources.Messages.Save_the_details_of_, this.Vm.SelectedBranch.BranchName), LocalResources.Messages.CONFIRM_BEFORE_SAVE, MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No)
                    return;

                // Mode 1 is used only for branches whose Id is not above zero and whose name is
                // unique in the loaded list.
                this.Vm.SaveBranchInfo(1);
                ThemedMessageBox.Show(LocalResources.Messages.BRANCH_SAVED_SUCCESSFULLY, LocalResources.Messages.SAVE_CONFIRMATION, MessageBoxButton.OK, MessageBoxImage.Information);
                NewBranch();
            }

        }
        private void EventCloseCommand(object sender, RoutedEventArgs e)
        {
            this.Close();
        }
        /// <summary>
        /// Persists the system parameters through the settings view model only, without touching
        /// the branch record.
        /// </summary>
        private void EventExtraCommand(object sender, RoutedEventArgs e)
        {
            ViewModelFactory.GetSettingsViewModel().SaveSystemParameter();
            ThemedMessageBox.Show(LocalResources.Messages.SAVE_CONFIRMATION, LocalResources.Messages.SUCCESSFULLY_UPDATED, MessageBoxButton.OK, MessageBoxImage.Information);
        }
        /// <summary>
        /// Sync modules are saved before the system parameters, then sync starts only if it is
        /// enabled. With sync disabled, settings are still saved but no sync runs.
        /// </summary>
        private void EventSaveSyncModuleCommand(object sender, RoutedEventArgs e)
        {

            // Enabling sync with an empty folder path is refused before the confirmation dialog
            // appears.
            if (PropertySettings.Instance.EnableSync && string.IsNullOrEmpty(PropertySettings.Instance.SyncPath))
            {
                MessageBox.Show(LocalResources.Messages.PROVIDE_SYNC_FOLDER_PATH, LocalResources.Messages.SYNC_FOLDER_NOT_SPECIFIED, MessageBoxButton.OK, MessageBoxImage.Error);
                return;
            }
            if (MessageBox.Show(LocalResources.Messages.SAVE_CONFIRMATION, LocalResources.Messages.SYNC_MODULES_SAVE__, MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No)
                return;
            this.Vm.SaveBranchSync();
            ViewModelFactory.GetSettingsViewModel().SaveSystemParameter();
            ThemedMessageBox.Show(LocalResources.Messages.SAVE_CONFIRMATION, LocalResources.Messages.SUCCESSFULLY_UPDATED, MessageBoxButton.OK, MessageBoxImage.Information);
            if (PropertySettings.Instance.EnableSync)
            {
                SyncService.Instance.StartSync(false);
            }
        }
        #endregion

        /// <summary>
        /// Folder discovery runs only while EnableSync is true, so clearing the option does not
        /// search for a path.
        /// </summary>
        private void EventSyncDataCheckedCommand(object sender, RoutedEventArgs e)
        {
            if (PropertySettings.Instance.EnableSync)
            {
                OnSetSyncingPath();
            }
        }

        private void EventButtonSetPath(object sender, RoutedEventArgs e)
        {
            OnSetSyncingPath();
        }

        #region OnSetSyncingPath
        /// <summary>
        /// An existing entry in the path box is kept as is, and the search only fills a blank box.
        /// Each finder is tried only if the one before it returned null or whitespace.
        /// </summary>
        private void OnSetSyncingPath()
        {
            if (!string.IsNullOrEmpty(this.txtSynPath.Text))
                return;

            string syncPath = null;
            syncPath = FindConfiguredSyncPath();
            if (string.IsNullOrWhiteSpace(syncPath))
            {
                syncPath = FindDocumentsSyncPath();
            }
            if (string.IsNullOrWhiteSpace(syncPath))
            {
                syncPath = FindDefaultSyncPath();
            }
            if (string.IsNullOrWhiteSpace(syncPath))
            {
                ThemedMessageBox.Show(ResourceTable.GetString(64771), LocalResources.Messages.SYNC_FOLDER_NOT_SPECIFIED, MessageBoxButton.OK, MessageBoxImage.Error);
                return;
            }

            // The text box and the global SyncPath are updated together, so a later sync save sees
            // the discovered folder.
            txtSynPath.Text = syncPath;
            PropertySettings.Instance.SyncPath = syncPath;
        }

        /// <summary>
        /// Any failure returns null through the empty catch: a missing environment variable
        /// (Path.Combine throws on null), malformed JSON, a missing key or a wrong value type. This
        /// lets the caller move on to the next finder.
        /// </summary>
        private string FindConfiguredSyncPath()
        {
            try
            {
                string configFileName = ResourceTable.GetString(64950);
                // The config file is looked for in the folder named by one environment variable,
                // then in the folder named by a second one.
                string configFile = Path.Combine(Environment.GetEnvironmentVariable(ResourceTable.GetString(64900)), configFileName);
                if (!File.Exists(configFile))
                {
                    configFile = Path.Combine(Environment.GetEnvironmentVariable(ResourceTable.GetString(64919)), configFileName);
                }
                if (!File.Exists(configFile))
                    return null;

                var serializer = new JavaScriptSerializer();
                // JavaScriptSerializer turns JSON objects into Dictionary<string, object>, which
                // is why the root and the section can be cast and indexed directly.
                var root = (Dictionary<string, object>)serializer.DeserializeObject(File.ReadAllText(configFile));
                var section = (Dictionary<string, object>)root[ResourceTable.GetString(64927)];
                string path = (string)section[ResourceTable.GetString(64998)];
                // A configured path counts only if the directory exists on disk right now.
                if (Directory.Exists(path))
                {
                    return path;
                }
            }
            catch { }
            return null;
        }

        /// <summary>
        /// Searches under the user's Documents folder in a fixed order, returning the first
        /// existing directory or null.
        /// </summary>
        private string FindDocumentsSyncPath()
        {
            try
            {
                var userDocumentsFolder = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments);
                string syncPath = Path.Combine(userDocumentsFolder, ResourceTable.GetString(65001));
                if (Directory.Exists(syncPath))
                    return syncPath;

                string appFolder = Path.Combine(userDocumentsFolder, ResourceTable.GetString(65012));
                // When the app folder exists, its subfolder is preferred. The app folder itself is
                // returned if the subfolder is missing, so later candidates are never reached.
                if (Directory.Exists(appFolder))
                {
                    string subFolder = Path.Combine(appFolder, ResourceTable.GetString(64966));
                    if (Directory.Exists(subFolder))
                        return subFolder;
                    return appFolder;
                }

                // The third candidate is not combined with Documents and is checked as the
                // resource string stands.
                var paths = new string[3];
                paths[0] = Path.Combine(userDocumentsFolder, ResourceTable.GetString(64966));
                paths[1] = Path.Combine(userDocumentsFolder, ResourceTable.GetString(64973), ResourceTable.GetString(64966));
                paths[2] = ResourceTable.GetString(64548);
                foreach (var path in paths)
                {
                    if (Directory.Exists(path))
                        return path;
                }
            }
            catch { }
            return null;
        }

        /// <summary>
        /// Checks three Documents subfolders, then registry values, then two environment variables,
        /// returning the first existing directory. Exceptions end the search with null.
        /// </summary>
        private string FindDefaultSyncPath()
        {
            try
            {
                var userDocumentsFolder = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments);
                var paths = new string[3];
                paths[0] = Path.Combine(userDocumentsFolder, ResourceTable.GetString(64560));
                paths[1] = Path.Combine(userDocumentsFolder, ResourceTable.GetString(64575));
                paths[2] = Path.Combine(userDocumentsFolder, ResourceTable.GetString(64531));
                foreach (var path in paths)
                {
                    if (Directory.Exists(path))
                        return path;
                }

                string registryPath = FindRegisteredSyncPath();
                if (!string.IsNullOrWhiteSpace(registryPath) && Directory.Exists(registryPath))
                    return registryPath;

                // The same resource string serves here as an environment variable name and above
                // as a Documents subfolder name.
                string variablePath = Environment.GetEnvironmentVariable(ResourceTable.GetString(64560));
                if (!string.IsNullOrWhiteSpace(variablePath) && Directory.Exists(variablePath))
                    return variablePath;

                variablePath = Environment.GetEnvironmentVariable(ResourceTable.GetString(64613));
                if (!string.IsNullOrWhiteSpace(variablePath) && Directory.Exists(variablePath))
                    return variablePath;
            }
            catch { }
            return null;
        }

        /// <summary>
        /// Reads one string value from two registry keys under the current user, returning the
        /// first value that is non-blank and names an existing directory. The using blocks dispose
        /// each key, and OpenSubKey returns null for a missing key, which the null checks handle.
        /// </summary>
        private string FindRegisteredSyncPath()
        {
            const string keyPath1 = @"SOFTWARE\VB and VBA Program Settings\ESaleEjv\PaymentParameters";
            const string keyPath2 = @"SOFTWARE\InventoryPlus\INVPlus_Configs";
            const string keyValueName = "eTraderPath";
            try
            {
                using (RegistryKey regKey = Registry.CurrentUser.OpenSubKey(keyPath1))
                {
                    if (regKey != null)
                    {
                        // The as-cast yields null for non-string registry values such as DWORDs,
                        // so those are skipped instead of throwing.
                        var regValue = regKey.GetValue(keyValueName) as string;
                        if (!string.IsNullOrWhiteSpace(regValue) && Directory.Exists(regValue))
                        {
                            return regValue;
                        }
                    }
                }

                //Another place to search for the Key
                using (RegistryKey regKey = Registry.CurrentUser.OpenSubKey(keyPath2))
                {
                    // This second key is consulted only when the first key is absent or its value
                    // fails the checks.
                    if (regKey != null)
                    {
                        var regValue = regKey.GetValue(keyValueName) as string;
                        if (!string.IsNullOrWhiteSpace(regValue) && Directory.Exists(regValue))
                        {
                            return regValue;
                        }
                    }
                }
            }
            catch { }
            // Reached when neither key yields a usable folder or when a registry access throws.
            return null;
        }
        #endregion
    }
}
