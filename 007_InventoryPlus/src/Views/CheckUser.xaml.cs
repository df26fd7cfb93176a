/*
 * Acts as a credential gate: the name and password boxes are passed to the view model's GetUser,
 * and the window closes with DialogResult true only when the returned user holds the Administrator
 * or StockManagement role.
 */
using System;
using System.Linq;
using System.Windows;
using Business.Data;
using DevExpress.Xpf.Core;
using InventoryPlus.ViewModel;

namespace InventoryPlus.Views {
    public partial class UsersPasswordCheck : ThemedWindow
    {
        public UsersViewModel Vm { get; private set; }
        public UsersPasswordCheck()
        {

            InitializeComponent();
            Vm = ViewModelFactory.GetUsersViewModel();
            DataContext = Vm;
            Loaded += Window_Loaded;
        }
        private void Window_Loaded(object sender, RoutedEventArgs e)
        {

        }
        

        private void btnSave_Click(object sender, RoutedEventArgs e)
        {

            // Empty name or password, an unknown user, or a user with neither role all return
            // silently, leaving the window open for another try.
            if(string.IsNullOrEmpty(txtName.Text)) return;
            if (string.IsNullOrEmpty(txtPassword.Text)) return;
            Users user = Vm.GetUser(txtName.Text, txtPassword.Text);
            if (user == null) return;
            if(user.Roles != null && user.Roles.Select(s=>s.Roles).Contains(Constants.AccessRights.Administrator.ToString()))
            {
                DialogResult = true;
                this.Close();
            }
            else if (user.Roles != null && user.Roles.Select(s => s.Roles).Contains(Constants.AccessRights.StockManagement.ToString()))
            {
                DialogResult = true;
                this.Close();
            }
        }
        
        /// <summary>
        /// Closes without setting DialogResult, so a ShowDialog caller gets false.
        /// </summary>
        private void CancelButton_Click(object sender, RoutedEventArgs e)
        {
            this.Close();
        }

        
    }
}
