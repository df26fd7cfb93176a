/*
 * A window for editing unit types, holding the unit under edit in the view model's
 * SelectedUnitItem. Unit types are loaded on Loaded only for users with sale-admin or users-admin
 * rights, and the form then starts on a blank unit. Save and delete need sale-admin rights and a
 * Yes in a confirm dialog. They then call Vm.SaveUnit with a CREATE, UPDATE or DELETE status and
 * reset the form to a blank unit. Escape closes the window.
 */
using DevExpress.Xpf.Core;
using InventoryPlus.Library;
using InventoryPlus.ViewModel;
using System.Linq;
using System.Windows;
using System.Windows.Input;

namespace InventoryPlus.Views
{
    /// <summary>
    /// Interaction logic for ItemsUnits.xaml
    /// </summary>
    public partial class ItemsUnits : ThemedWindow
    {
        /// <summary>
        /// Set once in the constructor from the factory. The same instance is also used as the
        /// DataContext.
        /// </summary>
        public UnitViewModel Vm { get; private set; }

        public ItemsUnits()
        {
            InitializeComponent();

            Loaded += ItemsUnits_Loaded;

            // The view model is bound here, before Loaded runs, so the bindings have a source as
            // soon as the window is built.
            this.DataContext = this.Vm = ViewModelFactory.GetUnitViewModel(); ;
        }

        private void ItemsUnits_Loaded(object sender, RoutedEventArgs e)
        {
            // The Escape handler is attached only after the window has loaded.
            PreviewKeyUp += ItemsUnits_PreviewKeyUp;

            // Without either right, OnLoadUnitType is not called.
            if (AccessControlService.Instance.IsGranted(Business.Data.Constants.AccessRights.SALE_ADMIN)
                    || AccessControlService.Instance.IsGranted(Business.Data.Constants.AccessRights.USERS_ADMIN))
            {
                Vm.OnLoadUnitType();
            }

            // This reassigns the instance the constructor already set.
            DataContext = Vm;

            // Starts the form on a blank unit, the same state the New button gives.
            btnNew_Click(null, null);

            txtName.Focus();
        }

        private void ItemsUnits_PreviewKeyUp(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Escape)
            {
                Close();
            }
        }

        private void btnNew_Click(object sender, RoutedEventArgs e)
        {
            btnNew_Click();
        }

        /// <summary>
        /// The parameterless overload lets the save and delete handlers reset the form without
        /// event arguments.
        /// </summary>
        private void btnNew_Click()
        {
            var model = this.Vm;

            // The blank item sets no UnitTypeID. When it is saved, the save handler takes the
            // create path if UnitTypeID is 0.
            var item = new Business.Data.Unit_type
            {
                Conversion_factor = 0.0f,
                Name = "",
                Symble = "",
                Visible = false,
            };

            model.SelectedUnitItem = item;
            txtName.Focus();
        }

        private void btnDelete_Click(object sender, RoutedEventArgs e)
        {
            var item = Vm.SelectedUnitItem;

            // Nothing happens when no unit is selected or when the selected unit's Id is 1.
            if (item == null || item.Id == 1)
                return;

            if (!AccessControlService.Instance.IsGranted(Business.Data.Constants.AccessRights.SALE_ADMIN))
            {
                DialogHelper.ShowDialog(Properties.Resources.AccessDeniedMsg, Properties.Resources.ACCESS_DENIED_TXT,
                    MessageBoxButton.OK, MessageBoxImage.Error);
                return;
            }

            // The dialog's default result is No, so only an explicit Yes goes on to the delete.
            if (DialogHelper.ShowDialog(Properties.Resources.UnitDeleteConfirm + ResourceTable.GetString(63218) + item.Name,
                    Properties.Resources.Confirmation, MessageBoxButton.YesNo,
                        MessageBoxImage.Question, MessageBoxResult.No) == MessageBoxResult.No)
            {
                return;
            }

            Vm.SaveUnit((int)ViewModel2.SaveStatus.DELETE);

            DialogHelper.ShowDialog(Properties.Resources.UnitDeletedMsg, Properties.Resources.Information);
            // After the delete succeeds, the form is reset to a blank unit.
            btnNew_Click();
        }

        private void btnSave_Click(object sender, RoutedEventArgs e)
        {
            var item = Vm.SelectedUnitItem;
            if (item == null)
                return;

            if (!AccessControlService.Instance.IsGranted(Business.Data.Constants.AccessRights.SALE_ADMIN))
            {
                DialogHelper.ShowDialog(Properties.Resources.AccessDeniedMsg, Properties.Resources.ACCESS_DENIED_TXT,
                    MessageBoxButton.OK, MessageBoxImage.Error);
                return;
            }

            // create
            if (item.UnitTypeID == 0)
            {
                // For a new unit, the duplicate-name check below is skipped; only this
                // confirmation is shown before the create.
                if (DialogHelper.ShowDialog(Properties.Resources.NoUnitItemsMsg + ResourceTable.GetString(63216) + Vm.SelectedUnitItem.Name,
                    Properties.Resources.AppTitle, MessageBoxButton.YesNo, MessageBoxImage.Information) == MessageBoxResult.No)
                {
                    return;
                }

                Vm.SaveUnit((int)ViewModel2.SaveStatus.CREATE);

                DialogHelper.ShowDialog(Properties.Resources.UnitCreatedMsg, Properties.Resources.Information);
                // The return keeps a create from also falling into the update path below.
                btnNew_Click();
                return;
            }

            // update
            if (Vm.SelectedUnitItem != null)
            {
                // Names match case-insensitively after trimming, so " Kg" and "kg" count as
                // duplicates. The check runs against every other loaded unit, not the one being
                // edited.
                if (Vm.SelectedUnitItem.Name != null &&
                    Vm.UnitType.Where(s => s.UnitTypeID != Vm.SelectedUnitItem.UnitTypeID && s.Name.Trim().ToLower() == Vm.SelectedUnitItem.Name.Trim().ToLower()).Count() > 0)
                {
                    // Warns the user and returns without saving when another loaded unit already
                    // has the same name.
                    DialogHelper.ShowDialog(Properties.Resources.UnitName, Properties.Resources.Warning);
                    return;
                }
            }

            // Answering No leaves the edited values in the form unsaved.
            if (DialogHelper.ShowDialog(Properties.Resources.UnitUpdateConfirm + ResourceTable.GetString(63216) + Vm.SelectedUnitItem.Name,
                Properties.Resources.AppTitle, MessageBoxButton.YesNo,
                    MessageBoxImage.Information) == MessageBoxResult.No)
            {
                return;
            }

            Vm.SaveUnit((int)ViewModel2.SaveStatus.UPDATE);

            DialogHelper.ShowDialog(Properties.Resources.UnitUpdatedMsg, Properties.Resources.Information);
            // After the update, the form is reset to a blank unit.
            btnNew_Click();
        }

        private void btnClose_Click(object sender, RoutedEventArgs e)
        {
            Close();
        }
    }
}
