/*
 * Code-behind for a dialog that creates, updates and deletes item bundles and their detail rows
 * through an ItemDetailsViewModel, which is also the DataContext. The view model is created in the
 * constructor, while loading bundles, checking rights and setting focus wait for the Loaded event.
 * The New, Save and Delete buttons all act on Vm.SelectedBundle, and each successful save, update
 * or delete puts a fresh bundle in its place. Edits in the detail grid keep a row's discount
 * percentage and discount amount exclusive.
 */
using DevExpress.Xpf.Grid;
using InventoryPlus.ViewModel;
using System;
using System.Linq;
using System.Windows;
using System.Windows.Input;
using Constants = Business.Data.Constants;

namespace InventoryPlus.Views
{
    /// <summary>
    /// Interaction logic for ItemBundleDlg.xaml
    /// </summary>
    public partial class ItemBundleDlg
    {
        /// <summary>
        /// Set once in the constructor. The cast uses as, so Vm is null if the factory returns a
        /// different type.
        /// </summary>
        public ItemDetailsViewModel Vm { get; private set; }

        public ItemBundleDlg()
        {
            InitializeComponent();

            // The handler runs after construction, so Vm, assigned below, is already set when the
            // bundles load.
            Loaded += (sender, e) =>
            {
                // Bindings in this window format numbers and dates using the user's current
                // culture.
                Language = System.Windows.Markup.XmlLanguage.GetLanguage(System.Globalization.CultureInfo.CurrentCulture.Name);
                Keyboard.AddKeyDownHandler(this, OnKeyDown);

                // Without the SALES_COMMISSION right, the editing buttons start disabled. Save and
                // Delete check the right again before they act.
                if (!Library.AccessControlService.Instance.IsGranted(Business.Data.Constants.AccessRights.SALES_COMMISSION))
                {
                    btnNew.IsEnabled = false;
                    btnSave.IsEnabled = false;
                    btnDelete.IsEnabled = false;
                }

                // Loads the bundles, then selects a new empty bundle and puts the cursor in the
                // name box.
                Vm.LoadProductsBundle();
                RefreshNewBundle();
                txtName.Focus();
            };

            Vm = ViewModelFactory.GetItemDetailsViewModel() as ItemDetailsViewModel; DataContext = Vm;
        }

        private void OnKeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Escape)
                Close();
        }

        private void BtnNew_Click(object sender, RoutedEventArgs e)
        {
            RefreshNewBundle();
        }

        /// <summary>
        /// The new bundle goes through the same id test in Save as any other: a positive
        /// Item_Bundle_SysId means update, and anything else means insert.
        /// </summary>
        private void RefreshNewBundle()
        {
            Vm.SelectedBundle = Business.Data.Item_Bundle.Create();
            txtName.Focus();
        }

        private void BtnSave_Click(object sender, RoutedEventArgs e)
        {
            // A missing or blank-named bundle is ignored without any message.
            if(Vm.SelectedBundle is null || string.IsNullOrWhiteSpace(Vm.SelectedBundle.Name))
                return;

            if (!Library.AccessControlService.Instance.IsGranted(Business.Data.Constants.AccessRights.SALES_COMMISSION))
            {
                MessageBox.Show(LocalResources.Messages.SalesCommissionNotAllowed, LocalResources.Captions.Information,
                    MessageBoxButton.OK, MessageBoxImage.Information);
                return;
            }

            // A positive id means the bundle already exists. It is updated after confirmation and
            // never reaches the duplicate-name check below.
            if (Vm.SelectedBundle.Item_Bundle_SysId > 0)
            {
                var updateResult = MessageBox.Show(
                    Utils.TextUtils.GetInterpolatedResource(nameof(LocalResources.Messages.DoYouWantToSaveChanges), Vm.SelectedBundle.Name),
                    LocalResources.Captions.Save,
                    MessageBoxButton.YesNo, MessageBoxImage.Question);
                if (updateResult == MessageBoxResult.No)
                    return;

                Vm.SaveBundleInfo((int)BundleAction.UPDATE);
                Output.StatusMessage.Display(LocalResources.Messages.UpdatedSuccessfully, MessageBoxImage.Information);
                RefreshNewBundle();
                return;
            }

            // Only new bundles get this check. Names are compared trimmed and lower-cased, so "
            // Gift Set" matches "gift set" and the save is refused.
            if (Vm.ItemBundleCollection.Count(s =>
                    s.Name.Trim().ToLower() == Vm.SelectedBundle.Name.Trim().ToLower()) > 0)
            {
                Output.StatusMessage.Display(LocalResources.Messages.NameAlreadyExist, MessageBoxImage.Exclamation);
                return;
            }

            var resultMessage = MessageBox.Show(
                Utils.TextUtils.GetInterpolatedResource(nameof(LocalResources.Messages.DoYouWantToSave), Vm.SelectedBundle.Name), 
                LocalResources.Captions.Save,
                MessageBoxButton.YesNo, MessageBoxImage.Question);
            if (resultMessage == MessageBoxResult.No)
                return;

            // The view model receives the BundleAction as an int. SAVE, UPDATE and DELETE all go
            // through the same SaveBundleInfo call.
            Vm.SaveBundleInfo((int)BundleAction.SAVE);
            Output.StatusMessage.Display(LocalResources.Messages.SavedSuccessfully, MessageBoxImage.Information);
            RefreshNewBundle();
        }

        private void BtnDelete_Click(object sender, RoutedEventArgs e)
        {
            if (Vm.SelectedBundle is null || string.IsNullOrWhiteSpace(Vm.SelectedBundle.Name))
                return;

            if (!Library.AccessControlService.Instance.IsGranted(Business.Data.Constants.AccessRights.SALES_COMMISSION))
            {
                MessageBox.Show(LocalResources.Messages.SalesCommissionNotAllowed, LocalResources.Captions.Information,
                    MessageBoxButton.OK, MessageBoxImage.Information);
                return;
            }

            // The last argument makes No the default button, so pressing Enter on the prompt does
            // not delete.
            var resultMessage = MessageBox.Show(
                Utils.TextUtils.GetInterpolatedResource(nameof(LocalResources.Messages.DoYouWantToDelete), Vm.SelectedBundle.Name),
                LocalResources.Captions.Delete,
                MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.No);
            if (resultMessage == MessageBoxResult.No)
                return;

            Vm.SaveBundleInfo((int)BundleAction.DELETE);
            Output.StatusMessage.Display(LocalResources.Messages.DeletedSuccessfully, MessageBoxImage.Information);
            RefreshNewBundle();
        }

        private void BtnClose_Click(object sender, RoutedEventArgs e)
        {
            Close();
        }

        private void BtnAddNewBundle_Click(object sender, RoutedEventArgs e)
        {
            // The new row takes the current bundle's id, Status 1 and quantity 1, then is added to
            // the bundle's details.
            var newBundle = Business.Data.Item_Bundle_Details.Create();
            newBundle.Item_Bundle_SysId = Vm.SelectedBundle.Item_Bundle_SysId;
            newBundle.Status = 1;
            Library.ItemBundleQueries.SetQty(newBundle, 1);

            Vm.SelectedBundle.Item_Bundle_Details.Add(newBundle);
            grdBundleItem.RefreshData();

            // The row just added is the last one, at index Count() - 1. Its quantity cell gets
            // focus so the user can type straight away.
            UiHelper.FocusGridCell(grdBundleItem, Vm.SelectedBundle.Item_Bundle_Details.Count() - 1,
                grdBundleItem.Columns[Constants.ItemBundleGridViewResourceKeys.QTY].FieldName);
        }

        private void Gv_CellValueChanged(object sender, CellValueChangedEventArgs e)
        {
            var bundleItemSelected = e.Row as Business.Data.Item_Bundle_Details;
            // Entering a nonzero value in one discount column clears the other. For example,
            // typing 10 as the percentage sets the amount to 0, while typing 0 leaves the other
            // column unchanged.
            if (e.Column.Name == Constants.ItemBundleGridViewResourceKeys.DISCOUNT_PERCENTAGE && Convert.ToDecimal(e.Value) != 0)
            {
                e.Handled = true;
                Library.ItemBundleQueries.SetDiscountAmt(bundleItemSelected, 0M);
            }
            else if (e.Column.Name == Constants.ItemBundleGridViewResourceKeys.DISCOUNT_AMOUNT
                && Convert.ToDecimal(e.Value) != 0)
            {
                e.Handled = true;
                Library.ItemBundleQueries.SetDiscountPercentage(bundleItemSelected, 0M);
            }

            // Cell edits and selection changes both end in GridSelectionChanged.
            GridSelectionChanged();
        }

        private void GrdBundleItem_SelectionChanged(object sender, GridSelectionChangedEventArgs e)
        {
            GridSelectionChanged();
        }

        private void GridSelectionChanged()
        {
        }
    }
}
