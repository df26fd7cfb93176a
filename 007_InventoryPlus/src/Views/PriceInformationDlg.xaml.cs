/*
 * Creates, updates and deletes price information records in a themed WPF dialog bound to a
 * settings view model from ViewModelFactory. The record being edited lives in
 * Vm.SelectedPriceInformations, which every handler reads or replaces. The Loaded handler sets the
 * display culture, makes Escape close the window, disables the edit buttons when the
 * PRICE_INFORMATION right is missing, and starts a blank record. Save and delete check that right
 * again, ask for confirmation, call SavePriceInformationMaster with an action type, and then reset
 * the form through NewPriceInformation.
 */
using System;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using InventoryPlus.Library;
using InventoryPlus.ViewModel;
using static Business.Data.Constants;
using Constants = InventoryPlus.Library.ScreenConstants;

namespace InventoryPlus.Views
{
    /// <summary>
    /// Interaction logic for PriceInformationDlg.xaml
    /// </summary>
    public partial class PriceInformationDlg : DevExpress.Xpf.Core.ThemedWindow
    {
        /// <summary>
        /// Serves as the DataContext, so the XAML bindings and these handlers all work on the same
        /// view model instance.
        /// </summary>
        public SettingsViewModel Vm { get; private set; }

        public PriceInformationDlg()
        {
            this.InitializeComponent();
            // Focus and button state are handled in Loaded rather than here because controls such
            // as txtName can only take focus once the window is shown.
            this.Loaded += _LOADED;
            this.Vm = ViewModelFactory.GetSettingsViewModel();
            this.DataContext = this.Vm;
        }

        private void _LOADED(object sender, RoutedEventArgs e)
        {
            // Without this, WPF bindings format dates and numbers with its default en-US language
            // instead of the user's current culture.
            this.Language = System.Windows.Markup.XmlLanguage.GetLanguage(System.Globalization.CultureInfo.CurrentCulture.Name);
            this.KeyDown += _PRICE_INFORMATION_DLG_KEYDOWN;
            // Only the buttons are disabled here, and Save and Delete check the right again before
            // writing.
            if (!AccessControlService.Instance.IsGranted(AccessRights.PRICE_INFORMATION))
            {
                btnNew.IsEnabled = false;
                btnDelete.IsEnabled = false;
                btnSave.IsEnabled = false;
            }

            this.NewPriceInformation();
            this.txtName.Focus();
        }

        private void _PRICE_INFORMATION_DLG_KEYDOWN(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Escape)
            {
                this.Close();
            }
        }

        private void btnNew_Click(object sender, RoutedEventArgs e)
        {
            this.NewPriceInformation();
        }

        /// <summary>
        /// Replaces the selection with an unsaved record whose id is not set. Save therefore treats
        /// it as an insert because the id is not above zero, and Delete ignores it.
        /// </summary>
        private void NewPriceInformation()
        {
            this.Vm.SelectedPriceInformations = new Business.Data.Price_Informations
            {
                Archived = false,
                Currency = InventoryPlus.Library.Utility.Currency,
                Creator_Id = Library.Utility.Instance.CurrentIdentity.EmployeeId,
                Creation_Date = new DateTime?(DateTime.Now)
            };
            this.txtName.Focus();
        }

        private void btnDelete_Click(object sender, RoutedEventArgs e)
        {
            // Returns with no message when nothing is selected, the record is unsaved (id 0) or
            // archived, or its id is 1, so the record with id 1 is never deleted from this dialog.
            if (this.Vm.SelectedPriceInformations == null || this.Vm.SelectedPriceInformations.Price_Informations_Id == 1 || this.Vm.SelectedPriceInformations.Price_Informations_Id == 0 || this.Vm.SelectedPriceInformations.Archived) return;
            if (!AccessControlService.Instance.IsGranted(AccessRights.PRICE_INFORMATION))
            {
                System.Windows.MessageBox.Show(LocalResources.Constant.NoAccessRight, LocalResources.Message.Warning, MessageBoxButton.OK, MessageBoxImage.Asterisk);
                return;
            }
            // When item prices still reference this record, a different warning is shown. In both
            // branches No is the default button and cancels the delete.
            if (this.Vm.CountItemPrice(this.Vm.SelectedPriceInformations.Price_Informations_Id) > 0)
            {
                if (System.Windows.MessageBox.Show(string.Format(LocalResources.Message.ItemPriceInformationWillNotAssigned, this.Vm.SelectedPriceInformations.Name), LocalResources.Constant.AppMessageBoxScaption, MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.No) == MessageBoxResult.No) return;
            }
            else if (System.Windows.MessageBox.Show(string.Format(LocalResources.Message.PriceInformationDeleteConfirm, this.Vm.SelectedPriceInformations.Name), LocalResources.Constant.AppMessageBoxScaption, MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.No) == MessageBoxResult.No) return;
            this.Vm.SavePriceInformationMaster(Constants.ActionType.DELETE);
            System.Windows.MessageBox.Show(LocalResources.Message.PriceInformationDeleted, LocalResources.Message.InformationCaption);
            this.NewPriceInformation();
        }

        private void btnSave_Click(object sender, RoutedEventArgs e)
        {
            if (this.Vm.SelectedPriceInformations == null) return;
            // A null or empty name stops the save without any message.
            if (string.IsNullOrEmpty(this.Vm.SelectedPriceInformations.Name)) return;

            // Creator and creation date are overwritten on every save, updates included, and this
            // happens before the access check.
            this.Vm.SelectedPriceInformations.Creator_Id = Library.Utility.Instance.CurrentIdentity.EmployeeId;
            this.Vm.SelectedPriceInformations.Creation_Date = new DateTime?(DateTime.Now);
            if (!AccessControlService.Instance.IsGranted(AccessRights.PRICE_INFORMATION))
            {
                System.Windows.MessageBox.Show(LocalResources.Constant.NoAccessRight, LocalResources.Message.Warning, MessageBoxButton.OK, MessageBoxImage.Asterisk);
                return;
            }

            // An id above zero marks a stored record, so this branch updates it, while id 0 falls
            // through to insert.
            if (this.Vm.SelectedPriceInformations.Price_Informations_Id > 0)
            {
                if (MessageBox.Show(string.Format(LocalResources.Message.PriceInformationUpdationConfirm, this.Vm.SelectedPriceInformations.Name), LocalResources.Constant.WarningMessageBoxScaption, MessageBoxButton.YesNo, MessageBoxImage.Warning) == MessageBoxResult.No) return;
                this.Vm.SavePriceInformationMaster(Constants.ActionType.UPDATE);
                System.Windows.MessageBox.Show(LocalResources.Message.PriceInformationUpdated, LocalResources.Message.InformationCaption);
                this.NewPriceInformation();
            }
            else
            {
                // The duplicate check runs only on insert and compares names case-insensitively in
                // the current culture, so "Retail" blocks a new "retail".
                if (this.Vm.PriceInformationsColl.Where(s => string.Equals(s.Name, this.Vm.SelectedPriceInformations.Name, StringComparison.CurrentCultureIgnoreCase)).Count() > 0)
                {
                    System.Windows.MessageBox.Show(LocalResources.Message.ADuplicateRecordFound, LocalResources.Message.ErrorCaption);
                    return;
                }

                if (MessageBox.Show(string.Format(LocalResources.Message.PriceInformationInsertConfirm, this.Vm.SelectedPriceInformations.Name), LocalResources.Constant.WarningMessageBoxScaption, MessageBoxButton.YesNo, MessageBoxImage.Warning) == MessageBoxResult.No) return;
                this.Vm.SavePriceInformationMaster(Constants.ActionType.ADD);
                System.Windows.MessageBox.Show(LocalResources.Message.PriceInformationSaved, LocalResources.Message.InformationCaption);
                this.NewPriceInformation();
            }
        }

        private void btnClose_Click(object sender, RoutedEventArgs e)
        {
            this.Close();
        }
    }
}
