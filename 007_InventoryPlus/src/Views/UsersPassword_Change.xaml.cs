/*
 * Lets the signed-in user change their password. On load it reads the thread's CustomPrincipal,
 * shows its name and asks the view model for that user by id. Save then checks the old password
 * against Vm.SelectedItem, requires a new one that differs from the old and matches the
 * confirmation, and asks the user to confirm. After a successful UpdatePassword it logs the user
 * out and closes.
 */
using DevExpress.Xpf.Core;
using InventoryPlus.ViewModel;
using ModelBase.Services;
using System.Windows;

namespace InventoryPlus.Views {
    public partial class UsersPasswordChange : ThemedWindow
    {
        public UsersViewModel Vm { get; private set; }
        public UsersPasswordChange()
        {
            InitializeComponent();
            Loaded += Window_Loaded;
            Vm = ViewModelFactory.GetUsersViewModel();
            DataContext = Vm;
        }
        private void Window_Loaded(object sender, RoutedEventArgs e)
        {
            // Requires the thread principal to be a CustomPrincipal, because the as cast gives
            // null for any other type.
            CustomPrincipal user = System.Threading.Thread.CurrentPrincipal as CustomPrincipal;

            txtName.Text = user.User.Name;
            Vm.GetCurrentLoggedInUser(user.User.Id);
        }

        private void btnSave_Click(object sender, RoutedEventArgs e)
        {
            
            // Both sides are trimmed, so " abc " typed against a stored "abc" counts as correct; a
            // mismatch clears and refocuses the old-password box.
            if(txtPasswordOld.Password.Trim() != Vm.SelectedItem.Password.Trim())
            {
                FCMessageBox.Show(Inventoryplus.Resources_Account.OldPassord_IsWrong, LocalResources.Resource.ErrorMessage, MessageBoxButton.OK, MessageBoxImage.Error);
                txtPasswordOld.Clear();
                txtPasswordOld.Focus();
                return;
            }
            else if(txtPasswordNew.Password.Trim() == txtPasswordOld.Password.Trim())
            {
                FCMessageBox.Show(Inventoryplus.Resources_Account.NewPassord_CannotBeOldPassword, LocalResources.Resource.ErrorMessage, MessageBoxButton.OK, MessageBoxImage.Error);
                txtPasswordNew.Clear();
                txtPasswordNew.Focus();
                return;
            }
            else if (txtPasswordNew.Password.Trim() != txtCnfPassword.Password.Trim())
            {
                FCMessageBox.Show(Inventoryplus.Resources_Account.PasswordMatch_IsUnsuccessful, LocalResources.Resource.ErrorMessage, MessageBoxButton.OK, MessageBoxImage.Error);
                txtPasswordNew.Clear();
                txtPasswordNew.Focus();
                return;
            }
            else if(FCMessageBox.Show(Inventoryplus.Resources_Account.NewPassword_Confirm, LocalResources.Resource.ErrorMessage, MessageBoxButton.OKCancel, MessageBoxImage.Question) == MessageBoxResult.Cancel)
            {
                return; 
            }
                
            
            // The confirmation text is sent untrimmed, and it equals the new password only up to
            // surrounding spaces.
            if (Vm.UpdatePassword(Vm.SelectedItem.Id, txtCnfPassword.Password))
            {
                new UserAuthenticator().Logout();
                FCMessageBox.Show(Inventoryplus.Resources_Account.PasswordChangedLoginAgain, LocalResources.Resource.ErrorMessage, MessageBoxButton.OK, MessageBoxImage.Information);
                this.Close();
            }
        }
        
        private void CancelButton_Click(object sender, RoutedEventArgs e)
        {
            this.Close();
        }
        
    }
}
