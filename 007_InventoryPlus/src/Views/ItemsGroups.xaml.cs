/*
 * A DevExpress themed WPF window for creating, editing and deleting item groups, bound to a view
 * model taken from ViewModelFactory. The first Loaded event sets the culture, resets the form to a
 * blank group through onInit and fills the batch serial format combo from the enum. Save and
 * delete check access rights and input, ask for confirmation, then call Vm.SaveGroup with a
 * DataState value. Change handlers for the stock type, checkboxes and format combo show or hide
 * settings panels and keep batch auto generation and attribute generation exclusive on
 * Vm.SelectedGroupItem, which every handler reads and changes.
 */
using Business.Data;
using Common.Utilities;
using DevExpress.Xpf.Core;
using DevExpress.Xpf.Grid;
using InventoryPlus.Library;
using InventoryPlus.ViewModel;
using System;
using System.Globalization;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Markup;
using System.Windows.Threading;
using Constants = Business.Data.Constants;
using ProductBatchAutoGenerateFormat = Business.Data.Constants.ProductBatchAutoGenerateFormat;

namespace InventoryPlus.Views
{
    public partial class ItemsGroups : DevExpress.Xpf.Core.ThemedWindow
    {
        public ItemsGroups()
        {
            InitializeComponent();
            // Setup that needs the named controls waits for Loaded; the change handlers below
            // return early until IsLoaded is true.
            Loaded += onFirstLoad_ItemsGroups;
            Vm = ViewModelFactory.GetItemsGroupsViewModel();
            DataContext = Vm;
        }

        public ItemsGroupsViewModel Vm { get; private set; }

        /// <summary>
        /// Being async void, the format combo is filled only after the SystemIdle label update has
        /// run.
        /// </summary>
        private async void onFirstLoad_ItemsGroups(object sender, RoutedEventArgs e)
        {
            // Uses the current culture for the window so that bound values are formatted the way
            // the user expects.
            Language = XmlLanguage.GetLanguage(CultureInfo.CurrentCulture.IetfLanguageTag);
            onInit();
            txtName.Focus();

            // Waiting at SystemIdle priority lets layout finish first, so UpdateLabels works on
            // labels that have already been measured.
            await Dispatcher.BeginInvoke(new Action(UpdateLabels), DispatcherPriority.SystemIdle);

            // Load combo for serial generation format.
            cmbBatchSerialGeneration.ItemsSource =
                ((ProductBatchAutoGenerateFormat[])Enum.GetValues(
                    typeof(ProductBatchAutoGenerateFormat)))
                .Cast<ProductBatchAutoGenerateFormat>()
                .Select(_ProductBatchAutoGenerateFormat =>
                {
                    /// Added ProductBatchAutoGenerateFormat to Choicelist.
                    var oItem = new ChoiceList();
                    // Each ChoiceList holds the numeric enum value as a string first and the enum
                    // name second; ssg_batch_format_code is compared against that numeric string
                    // elsewhere in this window.
                    var id = (int)_ProductBatchAutoGenerateFormat;
                    oItem.Add(id.ToString());
                    oItem.Add(_ProductBatchAutoGenerateFormat.ToString());
                    return oItem;
                })
                .ToObservableCollection();
        }

        /// <summary>
        /// Hands the whole window to UiHelper so it can lay out its labels.
        /// </summary>
        private void UpdateLabels()
        {
            UiHelper.UpdateLabelLayout(this);
        }

        /// <summary>
        /// Resets the form to a new, unsaved group; called on first load, by New, after a delete
        /// and after an add.
        /// </summary>
        private void onInit()
        {
            // The group list and the stock type combo are reloaded only for users with the edit or
            // add right, but a blank group is created either way.
            if (AccessControlService.Instance.IsGranted(Constants.AccessRights.ItemGroupsEdit) ||
                AccessControlService.Instance.IsGranted(Constants.AccessRights.ItemGroupsAdd))
            {
                Vm.onLoadItemsGroups();
                // the stock types the load has just built (a new list each load)
                cmbStock_type.ItemsSource = GlobalProperty.Instance.StockTypes;
                cmbStock_type.SelectedIndex = 0;
            }

            // The blank group has no id yet, so grid selection is cleared and delete is disabled.
            grdGroups.SelectedItem = null;

            Vm.IsDeleteBtnEnable = false;
            // A stock type of 0 means none chosen, which save rejects; the owner defaults to the
            // current user.
            Vm.SelectedGroupItem = new Item_groups
            {
                sgi_allow_backorders = false,
                sgi_allow_membership = false,
                sgi_stock_type = 0,
                sg_owner = CurrentUserProvider.GetValue(),
                ssg_batch_format_code = ""
            };

            // System parameter 1 picks the owner: 1 uses GroupIdProvider, 2 uses
            // GroupDeleteProvider, and any other value keeps the current user.
            if (Convert.ToInt32(Utility.Instance.GetSystemParameterValue(1)) == 1)
            {
                Vm.SelectedGroupItem.sg_owner = GroupIdProvider.GetValue();
            }

            if (Convert.ToInt32(Utility.Instance.GetSystemParameterValue(1)) == 2)
            {
                Vm.SelectedGroupItem.sg_owner = GroupDeleteProvider.GetValue();
            }

            txtName.Focus();
        }

        private void onClick_btnNew(object sender, RoutedEventArgs e)
        {
            onInit();
        }

        /// <summary>
        /// Delete runs guard, permission, usage check and confirmation in that order, and only then
        /// saves with DataState.Delete.
        /// </summary>
        private void onClick_btnDelete(object sender, RoutedEventArgs e)
        {
            var group = Vm.SelectedGroupItem;
            // Returns silently for unsaved groups (sgi 0 or less) and for sgi 1; for example, sgi
            // 1 is never deleted here.
            if (group == null || group.sg_name == null || group.sgi <= 1) return;

            if (!AccessControlService.Instance.IsGranted(Constants.AccessRights.ItemGroupsEdit))
            {
                DXMessageBox.Show(CommonPhrases.sNotPermitted, CommonPhrases.sAccessDenied, MessageBoxButton.OK, MessageBoxImage.Information);
                return;
            }

            // Stops when Vm.GroupNameExistInItem reports a match for this group id.
            if (Vm.GroupNameExistInItem(group.sgi))
            {
                DXMessageBox.Show(CommonPhrases.sItemExist, CommonPhrases.sInformation);
                return;
            }

            // Cancel is the default result, and only a Cancel answer stops the delete.
            if (DXMessageBox.Show(CommonPhrases.sWarningDeleteOnlyGroup + " (" + group.sg_name, CommonPhrases.sDelete,
                MessageBoxButton.OKCancel, MessageBoxImage.Warning, MessageBoxResult.Cancel) == MessageBoxResult.Cancel) return;

            Vm.SaveGroup((int)DataState.Delete);
            // After deleting, onInit clears the form and reloads the list when the user is
            // allowed.
            onInit();
            DXMessageBox.Show(CommonPhrases.sDeleteSuccessful, CommonPhrases.sSuccess);
        }

        private void onClick_btnSave(object sender, RoutedEventArgs e)
        {
            var group = Vm.SelectedGroupItem;
            if (group == null) return;

            /// Added condition to save based on the specified membership type.
            if (LicenseManager.GetMembershipType() == Constants.MembershipType.NonBlades)
            {
                if (group.sgi_stock_type == (short)Constants.InventoryType.Quantity)
                    group.sgi_stock_type = (short)Constants.InventoryType.NonBlades;
                if (group.sgi_stock_type == (short)Constants.InventoryType.Service)
                    group.sgi_stock_type = (short)Constants.InventoryType.NonBladesService;
            }

            /// Conditions to check permission.
            if (!AccessControlService.Instance.IsGranted(Constants.AccessRights.ItemGroupsEdit) &&
                !(group.sgi <= 0 && AccessControlService.Instance.IsGranted(Constants.AccessRights.ItemGroupsAdd)))
            {
                DXMessageBox.Show(CommonPhrases.sNotPermitted, CommonPhrases.sAccessDenied, MessageBoxButton.OK, MessageBoxImage.Information);
                return;
            }

            /// Conditions to input data
            if (string.IsNullOrEmpty(group.sg_name))
            {
                DXMessageBox.Show(CommonPhrases.sItemGroupNameRequired, CommonPhrases.sInformation);
                return;
            }

            // 0 is the onInit default, which means no stock type has been picked.
            if (group.sgi_stock_type == 0)
            {
                DXMessageBox.Show(CommonPhrases.sStockTypeRequired, CommonPhrases.sInformation);
                return;
            }

            if (string.IsNullOrEmpty(group.sg_owner))
                group.sg_owner = CurrentUserProvider.GetValue();

            // Trimmed before the duplicate check, so names that differ only in surrounding spaces
            // count as equal.
            group.sg_name = group.sg_name.Trim();

            /// Check for existing record with the specified group name.
            if (group.sg_name != null && Vm.ItemsGroups.Where(IsGroupAlreadyExist).Count() > 0)
            {
                DXMessageBox.Show(CommonPhrases.sItemGroupNameExists, CommonPhrases.sInformation);
                return;
            }

            // A positive sgi marks an existing group, which takes the edit path; everything else
            // is added.
            if (group.sgi > 0)
            {
                // When company_id equals the group's own id, it is set to 1 before saving; for
                // example, sgi 7 with company_id 7 becomes company_id 1.
                if (group.sgi == group.company_id)
                    group.company_id = 1;

                if (DXMessageBox.Show(
                    CommonPhrases.sWarningBackOrder + " (" + group.sg_name,
                    MIS.Language.Title, MessageBoxButton.OKCancel, MessageBoxImage.Warning) == MessageBoxResult.Cancel)
                { return; }

                // An edit keeps the edited group in the form, with no reset and no item details
                // refresh.
                Vm.SaveGroup((int)DataState.Edit);
                DXMessageBox.Show(CommonPhrases.sSaveSuccessful, CommonPhrases.sSuccess);
                return;
            }

            if (DXMessageBox.Show(
                CommonPhrases.sWarningNewGroup + " (" + group.sg_name,
                MIS.Language.Title, MessageBoxButton.OKCancel, MessageBoxImage.Warning) == MessageBoxResult.Cancel)
            { return; }

            // An add saves, refreshes item details, reports success, then resets the form to a
            // blank group.
            Vm.SaveGroup((int)DataState.Add);
            RefreshItemDetails();
            DXMessageBox.Show(CommonPhrases.sAddSuccessful, CommonPhrases.sSuccess);
            onInit();
        }

        /// <summary>
        /// Reloads item details only when the owner is MainWindow and the text of its frame content
        /// is empty.
        /// </summary>
        private void RefreshItemDetails()
        {
            var mainWindow = Owner as MainWindow;
            if (mainWindow == null) return;

            if (mainWindow._mainFrame.Content.ToString() != "") return;

            // The reload runs on a task that is not awaited, so the save flow continues without
            // waiting for it.
            new Task(state => ViewModelFactory.GetItemDetailsViewModel().onLoad(), "").Start();
        }

        private void onClick_btnClose(object sender, RoutedEventArgs e) => this.Close();

        /// <summary>
        /// Collapses all the type panels first, then shows service settings for Service and batch
        /// settings for Quantity.
        /// </summary>
        private void onChange_cmbStock_type(object sender, SelectionChangedEventArgs e)
        {
            if (!IsLoaded) return;

            gpServiceSettings.Visibility = Visibility.Collapsed;
            gpBatchSettings.Visibility = Visibility.Collapsed;
            gpBatchGenerationSettings.Visibility = Visibility.Collapsed;

            // Fills default service labels when the selection is blank or still the "Select
            // Service" placeholder.
            if (Vm.SelectedGroupItem.sgi_stock_type != 0 &&
                Vm.SelectedGroupItem.sgi_stock_type == (short)Constants.InventoryType.Service)
            {
                gpServiceSettings.Visibility = Visibility.Visible;
                if (string.IsNullOrWhiteSpace(Vm.SelectedGroupItem.ssg_service_selection) ||
                    string.Equals(Vm.SelectedGroupItem.ssg_service_selection, "Select Service") ||
                    string.Equals(Vm.SelectedGroupItem.ssg_service_selection, ""))
                {
                    Vm.SelectedGroupItem.ssg_service_selection = "Serial Number";
                    Vm.SelectedGroupItem.ssg_service_label = "Serial Number";
                    Vm.SelectedGroupItem.ssg_service_option_1 = "IMEI";
                    Vm.SelectedGroupItem.ssg_service_option_2 = "M. Name";
                    Vm.SelectedGroupItem.ssg_service_option_3 = "M. Model";
                }
            }

            // Stock types other than Quantity stop here with the batch panels hidden.
            if (Vm.SelectedGroupItem.sgi_stock_type == 0 ||
                Vm.SelectedGroupItem.sgi_stock_type != (short)Constants.InventoryType.Quantity) return;

            // Shows the batch panel with its subpanels collapsed, then opens at most one of
            // attribute or auto-generate.
            gpBatchSettings.Visibility = Visibility.Visible;
            gpAttributeSettings.Visibility = Visibility.Collapsed;
            lblPrefix.Visibility = Visibility.Collapsed;
            gpAutoGenerateBatch.Visibility = Visibility.Collapsed;
            gpBatchGenerationSettings.Visibility = Visibility.Visible;
            grpSerialNumber.Visibility = Visibility.Collapsed;

            // If both flags are set, attribute generation wins and auto generation is cleared.
            if (Vm.SelectedGroupItem.bi_enable_attribute_generation)
            {
                Vm.SelectedGroupItem.sg_auto_generation = false;
                gpAttributeSettings.Visibility = Visibility.Visible;
                return;
            }
            else if (Vm.SelectedGroupItem.sg_auto_generation)
            {
                Vm.SelectedGroupItem.bi_enable_attribute_generation = false;
                gpAutoGenerateBatch.Visibility = Visibility.Visible;

                // The numeric string of UserDefinedType matches the combo's id entry; that format
                // shows both the serial number group and the prefix.
                if (Vm.SelectedGroupItem.ssg_batch_format_code ==
                    ((int)ProductBatchAutoGenerateFormat.UserDefinedType).ToString())
                    grpSerialNumber.Visibility = Visibility.Visible;

                if (Vm.SelectedGroupItem.ssg_batch_format_code ==
                    ((int)ProductBatchAutoGenerateFormat.UserDefinedType).ToString())
                    lblPrefix.Visibility = Visibility.Visible;
            }
        }

        /// <summary>
        /// Checking auto generation turns off attribute generation and shows only the auto-generate
        /// panel.
        /// </summary>
        private void onChange_chkAutoGenerateBatch(object sender, RoutedEventArgs e)
        {
            if (!IsLoaded) return;

            chkAutoGenerateBatch.ToolTip = "";

            if (chkAutoGenerateBatch.IsChecked != true) return;

            Vm.SelectedGroupItem.bi_enable_attribute_generation = false;
            gpAttributeSettings.Visibility = Visibility.Collapsed;
            gpAutoGenerateBatch.Visibility = Visibility.Visible;

            // Turns a null format code into an empty string.
            if (string.IsNullOrEmpty(Vm.SelectedGroupItem.ssg_batch_format_code))
                Vm.SelectedGroupItem.ssg_batch_format_code = "";
        }

        private void onUnChange_chkAutoGenerateBatch(object sender, RoutedEventArgs e)
        {
            if (!IsLoaded) return;
            gpAutoGenerateBatch.Visibility = Visibility.Collapsed;
        }

        /// <summary>
        /// Checking attribute generation turns off auto generation and raises a format type of 0 to
        /// 1.
        /// </summary>
        private void onChange_chkEnableAttributeGeneration(object sender, RoutedEventArgs e)
        {
            if (!IsLoaded) return;

            if (chkEnableAttributeGeneration.IsChecked == true)
            {
                Vm.SelectedGroupItem.sg_auto_generation = false;
                gpAutoGenerateBatch.Visibility = Visibility.Collapsed;
                gpAttributeSettings.Visibility = Visibility.Visible;

                if (string.IsNullOrEmpty(Vm.SelectedGroupItem.ssg_attribute_format))
                    Vm.SelectedGroupItem.ssg_attribute_format = "";

                if (Vm.SelectedGroupItem.ssg_product_batch_auto_generate_format_type == 0)
                    Vm.SelectedGroupItem.ssg_product_batch_auto_generate_format_type = 1;
            }

            // Scrolls to the bottom even when the box is not checked, because the handler reaches
            // this call either way.
            ScheduleInitializingLayout();
        }

        private void onUnChange_chkEnableAttributeGeneration(object sender, RoutedEventArgs e)
        {
            if (!IsLoaded) return;
            gpAttributeSettings.Visibility = Visibility.Collapsed;
        }

        private void onChange_cmbBatchSerialGeneration(object sender, DevExpress.Xpf.Editors.EditValueChangedEventArgs e)
        {
            if (!IsLoaded) return;

            lblPrefix.Visibility = Visibility.Collapsed;
            grpSerialNumber.Visibility = Visibility.Collapsed;

            // EditValue is compared with the hash code of UserDefinedType; for an int-backed enum
            // this is its numeric value, the same string the combo items carry as their id.
            if (cmbBatchSerialGeneration.EditValue != null &&
                cmbBatchSerialGeneration.EditValue.ToString() == ProductBatchAutoGenerateFormat.UserDefinedType.GetHashCode().ToString())
            {
                grpSerialNumber.Visibility = Visibility.Visible;
                // A user-defined serial needs at least one digit, so 0 is raised to 1.
                if (Vm.SelectedGroupItem.ssg_number_of_digits == 0)
                    Vm.SelectedGroupItem.ssg_number_of_digits = 1;
            }

            if (cmbBatchSerialGeneration.EditValue != null &&
                cmbBatchSerialGeneration.EditValue.ToString() == ProductBatchAutoGenerateFormat.UserDefinedType.GetHashCode().ToString())
            {
                lblPrefix.Visibility = Visibility.Visible;
                // Each switch to UserDefinedType made in the combo itself clears any earlier prefix.
                if (cmbBatchSerialGeneration.IsKeyboardFocusWithin)
                    Vm.SelectedGroupItem.ssg_batch_prefix = "";
                lblPrefix.ToolTip = "";
                lblPrefix.Label = CommonPhrases.sPrefix;
            }

            ScheduleInitializingLayout();
        }

        /// <summary>
        /// Queued at Loaded priority so it runs after newly shown panels are laid out, then scrolls
        /// them into view; any exception from the scroll is ignored.
        /// </summary>
        private void ScheduleInitializingLayout()
        {
            Dispatcher.BeginInvoke(new Action(() =>
            {
                try
                {
                    if (mainScrollViewer != null) mainScrollViewer.ScrollToBottom();
                }
                catch (Exception) { }
            }), DispatcherPriority.Loaded);
        }

        /// <summary>
        /// Ignores the group being edited (same sgi) and groups of other companies, and compares
        /// names trimmed and lowercased; for example, " Tools" matches "tools" in the same company.
        /// </summary>
        private bool IsGroupAlreadyExist(Item_groups s)
        {
            if (s.sgi != Vm.SelectedGroupItem.sgi &&
                s.company_id == Vm.SelectedGroupItem.company_id)
                return s.sg_name.Trim().ToLower() ==
                       Vm.SelectedGroupItem.sg_name.Trim().ToLower();
            else
                return false;
        }
    }
}
