/*
 * Shows payment modes in a grid bound to a settings view model, and lets the user add, save or
 * delete one. The constructor gets the view model from a factory and makes it the DataContext.
 * When the window loads, the view model loads its content and the form is reset. Save and delete
 * each check an access right and ask for confirmation. They then call SavePaymentMode and reset
 * the form through PaymentMode. Choosing a grid row turns controls on or off depending on whether
 * the mode is the default.
 */
using System;
using System.Linq;
using System.Windows;
using InventoryPlus.ViewModel;
using Ch = Business.Data.Constants;
using DevExpress.Xpf.Core;
using InventoryPlus.Library;
using Business.Data;
using DevExpress.Xpf.Grid;
using DevExpress.Mvvm;

namespace InventoryPlus.Views {
    /// <summary>
    /// Interaction logic for PaymentTypes.xaml
    /// </summary>
    public partial class PaymentTypes : ThemedWindow {
        public SettingsViewModel ViewModel { get; private set; }
        public PaymentTypes()
        {
            InitializeComponent();
            Loaded += PaymentTypes_Loaded;
            ViewModel = ViewModelFactory.GetSettingsViewModel();
            this.DataContext = ViewModel;

        }

        private void PaymentTypes_Loaded(object sender, RoutedEventArgs e)
        {
            ViewModel.LoadContent();
            PaymentMode();
        }
        private void btnNew_Click(object sender, RoutedEventArgs e)
        {
            PaymentMode();
        }
        /// <summary>
        /// Resets the form. It refreshes the payment mode list, focuses the name box and selects a
        /// new Payment_mode, so the next save starts from a fresh object.
        /// </summary>
        private void PaymentMode()
        {
           ViewModel.RefreshPaymentMode();
            txtName.Focus();
            ViewModel.SelectedSalesPaymentMode = new Payment_mode();
        }
        private void btnDelete_Click(object sender, RoutedEventArgs e)
        {
            // A null selection, or one whose Name is null, does nothing.
            if (ViewModel.SelectedSalesPaymentMode == null || ViewModel.SelectedSalesPaymentMode.Name == null) return;

            if (AccessControlService.Instance.IsGranted(Ch.AccessRights.DELETE) == false)
            {
                DXMessageBox.Show(LocalResources.Message.Msg_RightsNotGranted, LocalResources.Message.Title_AccessRestricted, MessageBoxButton.OK, MessageBoxImage.Warning);
                return;
            }
            if (MessageBox.Show($"{LocalResources.Message.Del_Mode} {txtName.Text.TrimStart()}", LocalResources.Message.Title_Delete, MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.No) == MessageBoxResult.No)
                return;

            // The mode is removed from the collection before SavePaymentMode(2) runs, and the form
            // is reset afterwards.
            ViewModel.PaymentModeColl.Remove(ViewModel.SelectedSalesPaymentMode);
            ViewModel.SavePaymentMode(2);
            PaymentMode();
        }
        private void btnSave_Click(object sender, RoutedEventArgs e)
        {
            var permission = AccessControlService.Instance.IsGranted(Ch.AccessRights.EDIT);
            if (!permission)
            {
                DXMessageBox.Show(LocalResources.Message.Msg_RightsNotGranted, LocalResources.Message.Title_AccessRestricted, MessageBoxButton.OK, MessageBoxImage.Warning);
                return;
            }
            var mode = ViewModel.SelectedSalesPaymentMode;

            // The edit right is checked before this null test, so a user without it sees the
            // warning even when nothing is selected.
            if (mode == null || mode.Name == null) return;
            if (DXMessageBox.Show($"{LocalResources.Message.Msg_Save} {txtName.Text}", LocalResources.Message.Title_Save, MessageBoxButton.YesNo, MessageBoxImage.Information) == MessageBoxResult.No)
                return;

            // An Id_physical_stock of zero picks SavePaymentMode(1); any other value picks 2, the
            // same argument the delete path passes.
            if (ViewModel.SelectedSalesPaymentMode.Id_physical_stock == 0)
            {
                ViewModel.SavePaymentMode(1);
            }
            else
            {
                ViewModel.SavePaymentMode(2);
            }
             PaymentMode();
        }
        private void btnClose_Click(object sender, RoutedEventArgs e)
        {
            this.Close();
        }
        private void grdPaymentTypes_SelectedItemChanged(object sender, SelectedItemChangedEventArgs e)
        {
            // Selection changes raised before the window has loaded are ignored.
            if (IsLoaded == false) return;
            if (ViewModel.SelectedSalesPaymentMode == null) return;
            btnDelete.IsEnabled = true;
            // A default mode (Is_default == 1) cannot be deleted, offers the cash account ledgers
            // and has both checkboxes disabled. The early return keeps the re-enabling below from
            // running.
            if (ViewModel.SelectedSalesPaymentMode.Is_default == 1)
            {
                btnDelete.IsEnabled = false;
            }
            if (ViewModel.SelectedSalesPaymentMode.Is_default == 1)
            {
                cmbLedger.ItemsSource = ViewModel.CashAccountLedger;
                chkincludeIn_cash_transaction.IsEnabled = false;
                chkShowInScreen.IsEnabled = false;
                return;
            }
            // Other modes may choose any head that is cash in hand or a bank account, and their
            // checkboxes are enabled again.
            cmbLedger.ItemsSource = ViewModel.HeadsColl.Where(s => s.head == HeadType.Cash_in_hand.Value || s.head == HeadType.Bank_accounts.Value);

                chkShowInScreen.IsEnabled = true;
            chkincludeIn_cash_transaction.IsEnabled = true;
            return;
           
        }
    }
}
