/*
 * Code-behind for a bill-of-materials editing screen. The view model becomes the DataContext, and
 * the BOM list loads on Loaded only for users with Admin or CreateBOM rights. Save and Delete also
 * require Admin. Each confirmed action calls SaveBOM with the CHAR_S, CHAR_E or CHAR_D constant.
 * newBOM resets the form after load, New, delete and a successful insert.
 */
using DevExpress.Xpo;
using InventoryPlus.Library;
using InventoryPlus.ViewModel;
using System;
using System.ComponentModel.Composition;
using System.Data;
using System.Globalization;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Markup;
using AccessRights = Business.Data.Constants.AccessRights;
using Constants = InventoryPlus.Library.ScreenConstants;

namespace InventoryPlus.Views
{
    /// <summary>
    /// Interaction logic for ItemsBOM.xaml
    /// </summary>
    public partial class ItemsBOM
    {
        public BOMItemsViewModel Vm { get; private set; }

        public ItemsBOM()
        {
            InitializeComponent();

            // Vm is set once here and also becomes the DataContext, so XAML bindings and the
            // handlers below share the same view model.
            Vm = ViewModelFactory.GetBOMItemsViewModel();

            DataContext = Vm;
            Loaded += onLoad;
        }

        private void onLoad(object sender, RoutedEventArgs e)
        {
            // Bound numbers and dates are formatted for the user's current culture rather than the
            // XAML default.
            Language = XmlLanguage.GetLanguage(CultureInfo.CurrentCulture.IetfLanguageTag);

            // Users without either right still get a blank new BOM below, but with no loaded list.
            if (AccessControlService.Instance.IsGranted(AccessRights.Admin) || AccessControlService.Instance.IsGranted(AccessRights.CreateBOM))  
                Vm.onLoadBOM();

            txtName.Focus();

            newBOM();

        }

        private void btnNew_Click(object sender, RoutedEventArgs e)
        {
            newBOM();
        }

        /// <summary>
        /// Clears the grid selection, asks the view model for a new BOM, focuses the name box and
        /// disables Delete, so no stale record stays selected.
        /// </summary>
        private void newBOM()
        {
            grdBOM.SelectedItem = null;
            Vm.NewBOM();

            txtName.Focus();

            Vm.IsDeleteBtnEnable = false;
        }

        private void btnDelete_Click(object sender, RoutedEventArgs e)
        {
            var selectedItem = Vm.SelectedBOMItem;
            // A missing selection or a null name ends the delete silently, with no message.
            if (selectedItem == null) return;

            string name = Vm.SelectedBOMItem.Name;

            if (name == null) { return; }

            if (!AccessControlService.Instance.IsGranted(AccessRights.Admin))
            {
                MessageBox.Show(AuthenticationMessages.UserMustBeAdmin, AuthenticationMessages.Error, MessageBoxButton.OK, MessageBoxImage.Error);
                return;
            }

            // MessageBoxResult.No is the default answer, so pressing Enter does not delete.
            if (MessageBox.Show(string.Format(Messages.ConfirmDelete, Vm.SelectedBOMItem.Name), CommonMessages.Warning, MessageBoxButton.YesNo, MessageBoxImage.Information, MessageBoxResult.No) == MessageBoxResult.No) return;

            Vm.SaveBOM(Constants.CHAR_D);

            newBOM();

            MessageBox.Show(Messages.ItemDeletedSuccessfully, Messages.ItemDeleted);
        }

        private void btnSave_Click(object sender, RoutedEventArgs e)
        {
            var selectedItem = Vm.SelectedBOMItem;
            if (selectedItem == null) return;

            if (!AccessControlService.Instance.IsGranted(AccessRights.Admin))
            {
                MessageBox.Show(AuthenticationMessages.UserMustBeAdmin, AuthenticationMessages.Error, MessageBoxButton.OK, MessageBoxImage.Error);
                return;
            }

            if (Vm.SelectedBOMItem != null && string.IsNullOrWhiteSpace(Vm.SelectedBOMItem.Name))
            {
                MessageBox.Show(ItemsErrorMessages.ItemNameNotBlank, Messages.ValidationTitle);
                return;
            }

            // An Id of zero or less marks an unsaved BOM. It goes through the duplicate-name
            // check, is saved with CHAR_S, and then the form resets. Otherwise it is saved with
            // CHAR_E and stays selected.
            long bomId = Vm.SelectedBOMItem.Id;

            if (bomId <= 0)
            {
                // Both names are trimmed and lowercased, so " Frame" and "frame" count as
                // duplicates.
                if (Vm.BOMHeaders.Where(s => string.Equals(s.Name.Trim().ToLower(), Vm.SelectedBOMItem.Name.Trim().ToLower())).Count() > 0)
                {
                    MessageBox.Show(Messages.ItemWithNameAlreadyExist, Messages.ValidationTitle);
                    return;
                }

                if (MessageBox.Show(string.Format(Messages.ConfirmSave, Vm.SelectedBOMItem.Name), CommonMessages.Warning, MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No) return;

                Vm.SaveBOM(Constants.CHAR_S);

                MessageBox.Show(Messages.ItemSaveSuccessfully, Messages.ItemAdded);

                newBOM();
            }
            else
            {
                if (MessageBox.Show(string.Format(Messages.ConfirmSave, Vm.SelectedBOMItem.Name), CommonMessages.Warning, MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No) return;

                Vm.SaveBOM(Constants.CHAR_E);

                MessageBox.Show(Messages.ItemEditedSuccessfully, Messages.ItemEdited);
            }

            // Reached after either save branch but not after a cancelled confirmation.
            FocusItemsView();
        }

        private void FocusItemsView()
        {
            // Nothing happens if the hosting window is not a MainWindow. If ItemsView is not
            // already showing, it navigates back and reloads the stock journal view model as a
            // callback.
            MainWindow mainWindow = Window.GetWindow(this) as MainWindow;
            if (mainWindow is MainWindow && ((Frame)mainWindow!._mainFrame).Content!.GetType() != typeof(ItemsView))
            {
                mainWindow.BackToItemsView(() => { InventoryPlus.ViewModel.ViewModelFactory.GetStockJournalViewModel().OnLoad(); });
            }
        }

        private void btnClose_Click(object sender, RoutedEventArgs e)
        {
            // This will close the xaml window
            this.Close();
        }

        private void source_InitNewRow(object sender, DevExpress.Xpf.Grid.InitNewRowEventArgs e)
        {
            // One handler serves both grids. A sender named "source" marks the new row in
            // grdBOMFromDetails, and any other sender marks it in grdDestination, with
            // IsBOMReceipt set to true in both cases.
            if ((((FrameworkElement)sender!).Name!.Equals("source")))
            {
                grdBOMFromDetails.SetCellValue(e.RowHandle,nameof(Vm.BOMFromDetailsParamObject.IsBOMReceipt), true);
            }
            else
            {
                grdDestination.SetCellValue(e.RowHandle, nameof(Vm.BOMFromDetailsParamObject.IsBOMReceipt), true);
            }
        }
    }
}
