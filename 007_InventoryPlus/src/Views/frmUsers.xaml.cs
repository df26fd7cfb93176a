/*
 * Code-behind for the user maintenance window, which edits user records through the SelectedItem
 * of a UsersViewModel. ResetForm prepares a blank record and fills the language, security-question
 * and printer lists. Selecting a grid row loads that record and locks editing for Id 1. Save
 * validates the form controls and access rights, then calls Vm.SaveUser with 1 for a new record or
 * 2 for an existing one, while delete passes 3. The password box is synced by hand: its text is
 * copied into the record on lost focus and copied back when a row is selected.
 */
using static Business.Data.Constants;
using InventoryPlus.Library;
using InventoryPlus.Properties;
using InventoryPlus.ViewModel;
using System;
using System.Text.RegularExpressions;
using System.Linq;
using System.Windows;

namespace InventoryPlus.Views
{
    /// <summary>
    /// Interaction logic for frmUsers.xaml
    /// </summary>
    public partial class frmUsers
    {
        public UsersViewModel Vm { get; private set; }

        public frmUsers()
        {
            InitializeComponent();
            // Assigns one instance to both Vm and DataContext, so bindings and code-behind act on
            // the same object.
            this.DataContext = Vm = ViewModelFactory.GetUsersViewModel();
            this.Loaded += OnWindowLoaded;
        }

        protected override void OnPreviewKeyDown(System.Windows.Input.KeyEventArgs e)
        {
            // F5 reloads data through Vm.OnLoad, and ShowLicenseMsg still runs for every key, F5
            // included.
            if (e.Key == System.Windows.Input.Key.F5) { Vm.OnLoad(); }
            this.ShowLicenseMsg(e);
        }

        private void OnWindowLoaded(object sender, RoutedEventArgs e)
        {
            DataContext = Vm;
            // Once loaded, the window re-applies its DataContext and starts in create mode with a
            // blank record.
            ResetForm();
        }
        private void btnNew_Click(object sender, RoutedEventArgs e)
        {
            ResetForm();
            EnableEditing();
            // EnableEditing sets this flag to true, so it must be cleared afterwards, because a
            // new record has nothing to delete.
            Vm.isDeleteBtnEnable = false;
        }

        private void ResetForm()
        {
            var _culture = System.Threading.Thread.CurrentThread.CurrentUICulture;
            // Falls back to "en-US" unless the current UI culture string is listed in Attributes;
            // for example, a listed "fr-FR" becomes the default.
            Vm.DefaultLanguage = "en-US";
            if (Library.Utility.Instance.Attributes.Contains(_culture.ToString()))
                Vm.DefaultLanguage = _culture.ToString();
            // Clears the password box directly, because the record's password only reaches it
            // through code.
            txtPassword.Password = "";
            txtName.Focus();
            ((AuthenticatorBase)new UserAuthenticator()).Authenticate();
            // The selection lists are refilled before Vm.NewUser creates the blank record.
            ddlLanguage.AddItemsAndSetSelectedItem(Vm.LangColl);
            cmbSecurityQuestion1.AddItemsAndSetSelectedItem(Vm.SecurityQuestions1);
            cmbSecurityQuestion2.AddItemsAndSetSelectedItem(Vm.SecurityQuestions2);
            cmbPrinter.AddItemsAndSetSelectedItem(Library.Utility.Instance.RegisteredNames);
            Vm.NewUser();
            gv.ScrollIntoView(0);
        }
        private void btnDelete_Click(object sender, RoutedEventArgs e)
        {
            var vm_value = Vm.SelectedItem;
            // Without a selection there is nothing to delete.
            if (vm_value is null) { return; }
            // A record with Id 1 can never be deleted, and this is checked before access rights.
            if (Vm.SelectedItem.Id == 1) { MessageBox.Show(Resources.YouCantDelete, Resources.AppTitle, MessageBoxButton.OK, MessageBoxImage.Information); return; }

            var delrights = AccessControlService.Instance.IsGranted(Business.Data.Constants.AccessRights.Delete);
            if (!delrights) { MessageBox.Show(Resources.AccessDeniedMessage, Resources.AccessDenied, MessageBoxButton.OK, MessageBoxImage.Information); return; }

            // The default button is No, so pressing Enter does not delete; any other answer
            // deletes with code 3.
            switch (MessageBox.Show(string.Concat(Resources.DoYouWantDeleteThisRecords, " ", Vm.SelectedItem.Username), Resources.MessageBox_Question, MessageBoxButton.YesNo, MessageBoxImage.Warning, MessageBoxResult.No))
            {
                case MessageBoxResult.No: return;
                default:
                    Vm.SaveUser(3);
                    Library.Utility.AlertMessage(Resources.bRecordDeleted, Resources.bSuccess);
                    break;
            }
            // Reached only after a deletion, because answering No returns early and keeps the
            // current selection.
            ResetForm();
        }
        private void btnSave_Click(object sender, RoutedEventArgs e)
        {
            var vm_value = Vm.SelectedItem;
            if (vm_value is null) { return; }
            
            // Validation reads the controls rather than the record, in this order: username,
            // password, at least one enabled role, then email only if non-empty. The first failure
            // shows a warning and stops the save.
            var UserName = txtName.Text.Trim().Length;
            if (UserName == 0)
            {
                MessageBox.Show(Resources.NeedToFillUsername, Resources.AppTitle, MessageBoxButton.OK, MessageBoxImage.Warning); return;
            }
            var Password = txtPassword.Password.Trim().Length;
            if (Password == 0)
            {
                MessageBox.Show(Resources.NeedToFillPassword, Resources.AppTitle, MessageBoxButton.OK, MessageBoxImage.Warning); return;
            }
            var _RoleColl = Vm.RoleColl;
            if ((_RoleColl.Where(s => s.IsEnabled)).Count() == 0)
            {
                MessageBox.Show(Resources.Pleaseselectatleast1Rolefortheuser, Resources.AppTitle, MessageBoxButton.OK, MessageBoxImage.Warning);return;
            }
            if (txtEmail.Text.Trim().Length > 0)
            {
                // The pattern comes from resources, is applied case-insensitively and is matched
                // against the trimmed text.
                var Email = new Regex(Resources.vEmailRegEx, System.Text.RegularExpressions.RegexOptions.IgnoreCase);
                if (!Email.IsMatch(txtEmail.Text.Trim()))
                {
                    MessageBox.Show(Resources.PleaseenterValidteEmailAddress, Resources.AppTitle, MessageBoxButton.OK, MessageBoxImage.Warning); return;
                }
            }
            if (Vm.SelectedItem.BranchId == 0)
            {
                // A record without a branch is saved with BranchId 1.
                Vm.SelectedItem.BranchId = 1;
            }
            // The CanAdd right is required on both the update and the create path.
            var createrights = AccessControlService.Instance.IsGranted(Business.Data.Constants.AccessRights.CanAdd);
            if (!createrights) { MessageBox.Show(Resources.sYouAreNotAllowedToAddNewRecords, Resources.AccessDenied, MessageBoxButton.OK, MessageBoxImage.Information); return; }
            if (Vm.SelectedItem !=null)
            {
                // A positive Id marks an existing record, which is confirmed and saved with code
                // 2; otherwise it is treated as new.
                if (Vm.SelectedItem .Id > 0)
                {
                    switch (MessageBox.Show(string.Concat(Resources.bConfrimUpdateRecord, " ", Vm.SelectedItem.Username), Resources.AppTitle, MessageBoxButton.YesNo, MessageBoxImage.Question))
                    {
                        case MessageBoxResult.No: return;
                        default:
                             Vm.SaveUser(2);
                            Library.Utility.AlertMessage(Resources.bRecordUpdated, Resources.bSuccess);
                            break;
                    }
                }
                else
                {
                    if (Vm.SelectedItem.Username != null)
                    {
                        // Compares trimmed, upper-cased usernames against UsersColl; for example,
                        // " admin " and "ADMIN" match, so creation is refused.
                        if (Vm.UsersColl.Where(s => s.Username.Trim().ToUpper().Equals(Vm.SelectedItem.Username.Trim().ToUpper())).Count() > 0)
                        {
                            Library.Utility.AlertMessage(Resources.bKeyAlreadyExist, Resources.bDuplicate); return;
                        }
                    }
                    switch (MessageBox.Show(string.Concat(Resources.bConfrimCreateNewRecord, " ", Vm.SelectedItem.Username), Resources.AppTitle, MessageBoxButton.YesNo, MessageBoxImage.Question))
                    {
                        case MessageBoxResult.No: return;
                        default:
                            Vm.SaveUser(1);
                            Library.Utility.AlertMessage(Resources.bRecordCreated, Resources.bSuccess);
                            break;
                    }
                }
            }

            var language = Vm.SelectedItem.Language;
            // After a save, a different non-empty language on the record is written to the
            // settings and the culture is changed. The user is told to restart, and any exception
            // here is swallowed so the form still resets.
            if (!string.IsNullOrEmpty(language) && Settings.Default.Language != language)
            {
                try
                {
                    Settings.Default.Language = language;
                    Library.Utility.ChangeCulture(Settings.Default.Language);
                    MessageBox.Show(this, Resources.RestartToApplyLanguage);
                }
                catch { }
            }
            ResetForm();
            // Runs after ResetForm, so the delete flag ends up enabled again.
            Vm.isDeleteBtnEnable = true;
        }
        private void btnClose_Click(object sender, RoutedEventArgs e)
        {
            this.Close();
        }

        private void EnableEditing()
        {
            // Unlocks the role list, name and password and turns on the delete flag;
            // DisableEditing reverses all four.
            lstRole.IsEnabled = true; txtName.IsEnabled = true; txtPassword.IsEnabled = true;
              Vm.isDeleteBtnEnable = true;
        }
        private void DisableEditing()
        {
            lstRole.IsEnabled = false; txtName.IsEnabled = false; txtPassword.IsEnabled = false;
            Vm.isDeleteBtnEnable = false;
        }

        private void txtPassword_LostFocus(object sender, RoutedEventArgs e)
        {
            // The record only gets the typed password here; Save itself just checks that the box
            // is not blank.
            Vm.SelectedItem.Password = txtPassword.Password;
        }

        private void grid_SelectedItemChanged(object sender, DevExpress.Xpf.Grid.SelectedItemChangedEventArgs e)
        {
            // Editing is enabled first, so that only the Id 1 record ends up locked.
            EnableEditing();
            var vm_value = Vm.SelectedItem;
            // Only an existing record (Id > 0) loads its stored password; null or new selections
            // leave the box unchanged.
            switch (vm_value == null || vm_value.Id <= 0)
            {
                case false:
                    txtPassword.Password = Vm.SelectedItem.Password; 
                    if (Vm.SelectedItem.Id == 1) { DisableEditing(); }
                    break;
            }
        }
    }
}
