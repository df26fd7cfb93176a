/*
 * Lets the user create, rename and delete item categories through a view model obtained from a
 * factory. On load it sets the window's culture, loads the categories if the user has either
 * inventory right, fills the printer and template combos when system parameter 1 equals 1, and
 * then starts a blank category. Save and Delete require the Inventory right and a confirmation,
 * and Save also rejects a name already used in the same store before passing an operation type to
 * the view model's SaveCategory. After an insert it can ask the owner window's item details page
 * to reload in the background.
 */
using DevExpress.Xpf.Core;
using DevExpress.Xpf.Editors;
using NLog;

using System;
using System.Globalization;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Markup;
using static Business.Data.Constants;

namespace InventoryPlus.Views
{
	public partial class ItemsCategories : ThemedWindow
    {
        private static Logger logger = LogManager.GetCurrentClassLogger();
        /// <summary>
        /// Set once in the constructor; every handler reads SelectedItemCategory and
        /// ItemsCategories through it.
        /// </summary>
        private InventoryPlus.ViewModel.ItemsCategoryViewModel vm;
        public InventoryPlus.ViewModel.ItemsCategoryViewModel Vm { get => vm; private set => vm = value; }

        public ItemsCategories()
        {
            this.InitializeComponent();

            Vm = InventoryPlus.ViewModel.ViewModelFactory.GetItemsCategoryViewModel();
            // XAML bindings resolve against the view model through this.
            DataContext = Vm;

            // Culture, access checks and combo filling run in Window_Loaded rather than in the
            // constructor.
            Loaded += new RoutedEventHandler(Window_Loaded);
        }

        private void Window_Loaded(object sender, RoutedEventArgs e)
        {
            // WPF bindings format with en-US unless Language is set, so dates and numbers follow
            // the current culture only after this.
            this.Language = XmlLanguage.GetLanguage(CultureInfo.CurrentCulture.IetfLanguageTag);

            // Without either right the list is not loaded, and the duplicate-name checks in Save
            // then run against whatever ItemsCategories already holds.
            if (InventoryPlus.Library.AccessControlService.Instance.IsGranted(AccessRights.Inventory) || InventoryPlus.Library.AccessControlService.Instance.IsGranted(AccessRights.EditInventory))
            {
                Vm.onLoadItemsCategory();
            }

            // A null parameter value converts to 0, which leaves the hotel group hidden; a
            // non-numeric value makes Convert.ToInt32 throw.
            if (Convert.ToInt32(InventoryPlus.Library.Utility.Instance.GetSystemParameterValue(1)) == 1)
            {
                cmbPrinter.ItemsSource = InventoryPlus.Library.Utility.Instance.RegisteredNames;

                // ToList makes a new list, so AddRange appends the list-1 reports after the
                // list-11 ones without touching the source.
                var lst = InventoryPlus.Library.Utility.Instance.GetReportsList(11).ToList();
                lst.AddRange(InventoryPlus.Library.Utility.Instance.GetReportsList(1));
                cmbTempalte.ItemsSource = lst;
                grpIsHotel.Visibility = System.Windows.Visibility.Visible;
            }

            txtName.Focus();
            // Leaves the form in new-category mode with the name box focused.
            btnNew_Click();
        }
        /// <summary>
        /// The call inside resolves to the parameterless overload, because C# prefers a candidate
        /// that needs no omitted optional arguments, so this does not recurse.
        /// </summary>
        private void btnNew_Click(object sender = null, RoutedEventArgs e = null)
        {
            btnNew_Click();
        }

        private void btnNew_Click()
        {
            grdGroups.SelectedItem = null;
            Vm.IsDeleteBtnEnable = false;
            // The new object's Id is left unset, and Save treats an Id of 0 or less as an insert;
            // Store_ID ties it to the current identity for the same-store name check.
            Vm.SelectedItemCategory = new Business.Data.Item_Category
            {
                Added_At = DateTime.Now,
                Store_ID = Convert.ToInt64(InventoryPlus.Library.Utility.Instance.CurrentIdentity),
            };
            txtName.Focus();
        }

        private void btnDelete_Click(object sender, RoutedEventArgs e)
        {
            // An Id of 1 or less is never deleted, which covers an unsaved category (0) as well as
            // Id 1.
            var iscnk = Vm.SelectedItemCategory; if (iscnk == null || Vm.SelectedItemCategory.Name == null || Vm.SelectedItemCategory.Id <= 1) { return; }
            // This loop runs once; break serves as an early exit from the block.
            while (true)
            {
                if (InventoryPlus.Library.AccessControlService.Instance.IsGranted(AccessRights.Inventory))
                {
                    // MessageBoxResult.No is the default button, so pressing Enter cancels the
                    // delete.
                    if (MessageBox.Show ("Are you sure you want to delete '" 
                        + Vm.SelectedItemCategory.Name + "'?", "Warning", 
                        MessageBoxButton.YesNo, MessageBoxImage.Warning, MessageBoxResult.No) == MessageBoxResult.No) { break; }

                    Vm.SaveCategory((int)Business.Data.Constants.DbOprType.DELETE);
                    btnNew_Click();
                    MessageBox.Show("Category Deleted Successfully", "Success");
                }
                else
                {
                    MessageBox.Show("Sorry,Your Access Control Settings doesn't allow this action. Please get Administrator for this action.",
                        "Permission Denied!", MessageBoxButton.OK, MessageBoxImage.Error);
                }                
                break;
            }
        }

        private void btnSave_Click(object sender, RoutedEventArgs e)
        {
            var iscnk = Vm.SelectedItemCategory; if (iscnk == null) { return; }
            while (true)
            {
                if (InventoryPlus.Library.AccessControlService.Instance.IsGranted(AccessRights.Inventory))
                {
                    if (string.IsNullOrEmpty(Vm.SelectedItemCategory.Name))
                    {
                        MessageBox.Show("* fields are mandatory, kindly enter all those fields.", "Info");
                        break;
                    }

                    // Trimming before the duplicate check and the save means the name is stored
                    // without surrounding spaces.
                    Vm.SelectedItemCategory.Name = Vm.SelectedItemCategory.Name.Trim();

                    if (Vm.SelectedItemCategory.Id <= 0)
                    {
                        var iscntmp = Vm.SelectedItemCategory;

                        // The comparison ignores case and spaces and is limited to the same store,
                        // so " Drinks " matches an existing "drinks".
                        Func<Business.Data.Item_Category, bool> SelectedCategoryName = s => s.Name.Trim().ToLower() == iscntmp.Name.Trim().ToLower() && s.Store_ID == iscntmp.Store_ID;
                        if (Vm.ItemsCategories.Where(SelectedCategoryName).Count() > 0)
                        {
                            MessageBox.Show("Please Verify the Category Name Entered.", "Info");
                            break;
                        }

                        if (MessageBox.Show("Are you sure you want to Create Category '"
                            + Vm.SelectedItemCategory.Name + "'?", "Warning", MessageBoxButton.YesNo, MessageBoxImage.Warning) == MessageBoxResult.No)
                        {
                            break;
                        }

                        Vm.SaveCategory((int)Business.Data.Constants.DbOprType.INSERT);
                        // The item details reload happens only after an insert, not after an
                        // update or a delete.
                        RefreshItemDetails();
                        btnNew_Click();
                        MessageBox.Show("Category Created Successfully", "Success");
                    }
                    else if (Vm.SelectedItemCategory.Id > 0)
                    {
                        // Here the confirmation comes before the duplicate check, the reverse of
                        // the insert path.
                        if (MessageBox.Show("Are you sure you want to Modify Category '"
                            + Vm.SelectedItemCategory.Name + "'?", "Warning", MessageBoxButton.YesNo, MessageBoxImage.Warning) == MessageBoxResult.No)
                        {
                            break;
                        }

                        var iscntmp = Vm.SelectedItemCategory;
                        // Excluding the edited record's own Id means keeping its current name is
                        // not reported as a duplicate.
                        Func<Business.Data.Item_Category, bool> SelectedCategoryName = s => s.Id != iscntmp.Id && s.Name.Trim().ToLower() == iscntmp.Name.Trim().ToLower() && s.Store_ID == iscntmp.Store_ID;
                        if (Vm.ItemsCategories.Where(SelectedCategoryName).Count() > 0)
                        {
                            // Nothing is saved, and the edited name stays in the form so the user
                            // can change it.
                            MessageBox.Show("Please Verify the Category Name Entered.", "Info");
                        }
                        else
                        {
                            Vm.SaveCategory((int)Business.Data.Constants.DbOprType.UPDATE);
                            MessageBox.Show("Category Name Modified Successfully", "Success");
                        }
                    }
                }
                else
                {
                    MessageBox.Show("Sorry,Your Access Control Settings doesn't allow this action. Please get Administrator for this action.",
                        "Permission Denied!", MessageBoxButton.OK, MessageBoxImage.Error);
                }
                break;
            }
        }

        private void RefreshItemDetails()
        {
            // Nothing is refreshed unless this window is owned by a MainWindow.
            var mainWindow = this.Owner as MainWindow;
            if (mainWindow == null)
            {
                return;
            }

            // This matches only when the hosted page's string form is its full type name, which is
            // what the default ToString returns.
            if (Convert.ToString(mainWindow._mainFrame.Content) != "InventoryPlus.Views.ItemDetails")
            {
                return;
            }

            // The view model's onLoad runs on the thread pool and is not awaited, so this window
            // continues at once; the "ItemDetails" state object is not used by the lambda.
            new Task(obj => InventoryPlus.ViewModel.ViewModelFactory.GetItemDetailsViewModel().onLoad(), "ItemDetails").Start();
        }

        private void btnClose_Click(object sender, RoutedEventArgs e)
        {
            this.Close();
        }
    }
}
