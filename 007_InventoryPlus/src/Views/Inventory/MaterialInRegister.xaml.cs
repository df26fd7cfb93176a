/*
 * Drives a WPF page for entering material-in stock movements: items picked in a combo become
 * Stock_Register_Ledger rows in the view model's StockLedger, shown in grdSource, and are then
 * saved, updated or deleted through Vm.SaveMaterialIn. The page gets its view model from
 * ViewModelFactory, sets the movement type to material-in on load, and shows or hides grid columns
 * according to cloud-user status, multiple locations, custom fields and batch-tracked items.
 * AddStock builds each row according to the item group's separate_inventory_flag and asks for a
 * batch through the BatchStock dialog when needed. Existing transactions are loaded by number and
 * date or from the StockRegisterTransaction dialog, and either path reveals the delete button.
 */
namespace InventoryPlus.Views.Inventory
{
    using DevExpress.Xpf.Printing;
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using Business.Data;
    using System.Windows;
    using DevExpress.Xpf.Editors;
    using InventoryPlus.Service;
    using InventoryPlus.Views.Sales;
    using static Business.Data.Constants;
    using System.Windows.Controls;
    using DevExpress.Xpf.Grid;
    using InventoryPlus.Library;
    using global::LocalResources;
    using DevExpress.Xpo;
    using InventoryPlus.ViewModel;

    /// <summary>
    /// Interaction logic for MaterialInRegister.xaml
    /// </summary>
    public partial class MaterialInRegister : Page
    {
        /// <summary>
        /// View model shared by every handler here; it is also the page's DataContext, so grid and
        /// editor bindings read the same StockLedger and SelectedStockheader that the handlers
        /// change.
        /// </summary>
        public MaterialMovementViewModel Vm { get; private set; }
        public MaterialInRegister()
        {
            InitializeComponent();
            {
                // The view model is assigned before the Loaded handler is attached, so Vm is never
                // null when MaterialRegister_Loaded runs.
                Vm = ViewModelFactory.GetMaterialMovementViewModel();
                DataContext = Vm;
                Loaded += MaterialRegister_Loaded;
            }
        }
        /// <summary>
        /// Sets up the page once it is shown: it defaults the date to now and adjusts columns and
        /// the location picker for the account and branch setup. It then prepares the view model
        /// and grid in a fixed order.
        /// </summary>
        void MaterialRegister_Loaded(object sender, RoutedEventArgs e)
        {
            txtDate.DateTime = DateTime.Now;
            if (!Utility.Instance.ValidateCloudUser(ServiceFactory.InventoryPlus.InventoryPlusID))
            {
                // A non-cloud user never sees this column; for cloud users its visibility is left
                // to the grid's own settings.
                grdSource.Columns[LocalHelper.SaleFrmTxt25637].Visible = false;
            }
            if (Service.ServiceFactory.InventoryPlus.IsMultipleLocationApplicable())
            {
                grdSource.Columns[LocalHelper.SaleFrmTxt25641].Visible = true;
            }
            else
            {
                // With a single location the location picker and its separator are collapsed,
                // since there is no location to choose.
                cmbLocations.Visibility = Visibility.Collapsed;
                seperatorLocations.Visibility = Visibility.Collapsed;
            }

            // The movement type is set before onLoad and before any ledger is created, because
            // CreateLedger copies Vm.MaterialMovementType into each row's stock_register_type.
            Vm.MaterialMovementType = (int)StockRegisterType.MaterialIn;
            {
                Vm.onLoad();
                RefreshScreen();
                Vm.BuildReportLayoutMaterialTransferOut();
                // Saved column settings are applied after the loading steps above and before
                // custom fields can turn on their own column.
                UiHelper.ApplyColumnSettings(grdSource);
                LoadAllCustomFieldForEntryForm();
                txtNumber.Focus();
            }
        }
        /// <summary>
        /// Loads the custom field definitions into the view model, shows their column only when at
        /// least one detail exists, and builds the header field controls inside lcPanelField.
        /// </summary>
        private void LoadAllCustomFieldForEntryForm()
        {
            Vm.LoadCustomFields();
            if (Vm.CustomfieldDetailsColl.Count > 0)
            {
                grdSource.Columns[LocalHelper.SaleFrmTxt25650].Visible = true;
            }
            Utility.Instance.BindFieldControls(lcPanelField, Vm.CustomfieldHeaderColl, LanguageConstant.LANG_ENTRY_FILLED, LabelConstant.LBL_FILLED, LabelConstant.LBL_FILLED);
        }
        /// <summary>
        /// Adds the chosen item to the ledger each time the item combo changes. A null value ends
        /// the handler at once, so clearing the selection after an add does not start a second add.
        /// </summary>
        private void cmbItemsSource_EditValueChanged(object sender, EditValueChangedEventArgs e)
        {
            if (cmbItemsSource.EditValue == null)
            {
                return;
            }
            // The edit value is read as an item id; only a positive id is resolved to an item
            // object and placed back as the selection.
            long ItemId = Utility.Instance.ConvertToLong(cmbItemsSource.EditValue);
            long Id = ItemId;

            if (Id > 0)
            {
                cmbItemsSource.SelectedItem = ServiceFactory.Inventory.GetItemById(Id);
            }
            if (cmbItemsSource.SelectedItem != null && AddStock(Id))
            {
                // The selection is cleared after a successful add so the same item can be picked
                // again for another row, and focus returns to the combo for the next entry.
                cmbItemsSource.SelectedItem = null;
                e.Handled = true;
                cmbItemsSource.Focus();
            }
        }
        /// <summary>
        /// Builds a ledger row for item Id and appends it to Vm.StockLedger, shaping the row by the
        /// item group's separate_inventory_flag: Batch, None or Location. It returns false only
        /// when the view model finds no item; a flag value outside those three adds no row but
        /// still returns true.
        /// </summary>
        private bool AddStock(long Id)
        {
            UiHelper.BeginBusyCheck();

            var item = this.Vm.getItem(Id);
            if (item == null)
            {
                return false;
            }

            Items selectedItem = item;
            long selectedLocation = Vm.selectedLocation;
            // The selected location is written onto the item object itself before the ledger row
            // is built from it.
            selectedItem.location_id = selectedLocation;

            Item_groups itemGroup = ServiceFactory.Inventory.GetItemsGroupById(selectedItem.item_group_id);
            selectedItem.separate_inventory_flag = itemGroup.separate_inventory_flag;
            // Batch items: the user picks a stock batch, and the row copies that batch's
            // identifiers, dates and prices. Quantity is set to the batch's full current stock;
            // for example, a batch holding 20 at cost 3 gives quantity 20 and total_amount 60.
            if (itemGroup.separate_inventory_flag == (int)SeperateInventoryFlag.Batch)
            {
                selectedItem.expiry_flag = itemGroup.expiry_flag ?? false;
                Sales_Ledger stockledger = GetStockByBatch(selectedItem);
                Stock_Register_Ledger ledger = CreateLedger(selectedItem);

                if (stockledger != null)
                {
                    ledger.serial_no = stockledger.serial_no;
                    ledger.batch_no = stockledger.batch_no;
                    ledger.mfd_dt = stockledger.mfd_dt;
                    ledger.exp_dt = stockledger.exp_dt;
                    ledger.part_no = stockledger.part_no;
                    ledger.quantity = stockledger.current_stock;
                    ledger.current_stock = stockledger.current_stock;
                    ledger.mrp = stockledger.mrp;
                    ledger.purchase_cost = stockledger.purchase_cost;
                    ledger.cost = stockledger.cost;
                    ledger.exp_dt = stockledger.exp_dt;
                    ledger.total_amount = (ledger.quantity ?? 0) * (ledger.cost ?? 0);
                }
                else if (itemGroup != null && itemGroup.auto_batch_flag && string.IsNullOrEmpty(ledger.batch_no))
                {
                    ledger.batch_no = Utility.Instance.BuildItemLabel(itemGroup, selectedItem, "", 0);
                }
                ledger.separate_inventory_flag = (int)SeperateInventoryFlag.Batch;
                Vm.StockLedger.Add(ledger);
                // Once a batch row exists these columns are shown so its batch data can be entered
                // or seen; expiry and manufacture columns follow the group's expiry_flag and
                // mfd_flag.
                grdSource.Columns[LocalHelper.SaleFrmTxt25700].Visible = true;
                grdSource.Columns[LocalHelper.SaleFrmTxt25629].Visible = true;
                if (itemGroup.expiry_flag ?? false)
                {
                    grdSource.Columns[LocalHelper.SaleFrmTxt25715].Visible = true;
                }
                if (!grdSource.Columns[LocalHelper.SaleFrmTxt25721].Visible && itemGroup.mfd_flag)
                {
                    grdSource.Columns[LocalHelper.SaleFrmTxt25721].ShowInColumnChooser = true;
                    grdSource.Columns[LocalHelper.SaleFrmTxt25721].Visible = true;
                }
            }
            // Items without separate inventory record the branch's current stock quantity on the
            // item before the row is created, so CreateLedger carries it into current_stock.
            if (itemGroup.separate_inventory_flag == (int)SeperateInventoryFlag.None)
            {
                decimal currentQty = RepositoryServiceRouter.Instance.GetStockByQty(ServiceFactory.InventoryPlus.BranchId,
                                                                                              selectedItem, string.Empty);
                {
                    selectedItem.current_stock = currentQty;
                    Stock_Register_Ledger ledger = CreateLedger(selectedItem);
                    {
                        ledger.separate_inventory_flag = (int)SeperateInventoryFlag.None;
                    }
                    Vm.StockLedger.Add(ledger);
                }
            }

            if (itemGroup.separate_inventory_flag == (int)SeperateInventoryFlag.Location)
            {
                // Location-tracked items get a current stock of 1 on the item rather than a
                // looked-up quantity.
                selectedItem.current_stock = 1;
                Stock_Register_Ledger ledger = CreateLedger(selectedItem);
                {
                    ledger.separate_inventory_flag = (int)SeperateInventoryFlag.Location;
                }
                Vm.StockLedger.Add(ledger);
            }
            return true;
        }
        /// <summary>
        /// Returns the batch row the user chooses for the item, or null when the repository returns
        /// no batches. Only batches with quantity_available above zero are listed in the modal
        /// dialog, and the result is whatever the dialog holds in SelectedRow after it closes.
        /// </summary>
        private Sales_Ledger GetStockByBatch(Items selectedItem)
        {
            List<Sales_Ledger> itemColl = RepositoryServiceRouter.Instance.GetStockByBatch(ServiceFactory.InventoryPlus.BranchId, selectedItem, null, "", string.Empty, string.Empty, string.Empty);
            if (itemColl == null || itemColl.Count == 0)
            {
                return null;
            }
            else
            {
                var view = new BatchStock();
                view.DataContext = Vm;
                view.stockLedgerColl = itemColl.Where(s => (s.quantity_available ?? 0) > 0).ToList();
                view.Title = string.Concat(LocalHelper.BatchStockTitle, "", selectedItem.item_name);
                view.ShowDialog();
                return view.SelectedRow;
            }
        }
        /// <summary>
        /// Creates a new ledger row for one unit of the item. For example, cost_per_unit 12.5 gives
        /// quantity 1, cost 12.5 and total_amount 12.5; missing costs count as 0.
        /// </summary>
        private Stock_Register_Ledger CreateLedger(Items selectedItem)
        {
            var ledger = ServiceFactory.Inventory.CreateStockRegisterLedger();
            ledger.unit_id = selectedItem.unit_id;
            ledger.stock_register_type = Vm.MaterialMovementType;
            ledger.item_id = selectedItem.Id;
            ledger.item_name = selectedItem.item_name;
            ledger.quantity = 1;

            // Cloud users take purchase_cost from the item's purchase_cost, while others use
            // cost_per_unit for both purchase_cost and cost.
            if (Utility.Instance.ValidateCloudUser(ServiceFactory.InventoryPlus.InventoryPlusID))
                ledger.purchase_cost = selectedItem.purchase_cost ?? 0;
            else
                ledger.purchase_cost = selectedItem.cost_per_unit ?? 0;
            ledger.cost = selectedItem.cost_per_unit ?? 0;
            ledger.mrp = selectedItem.mrp;
            ledger.cost = selectedItem.cost_per_unit.GetValueOrDefault();
            ledger.current_stock = selectedItem.current_stock;
            ledger.is_new = true;
            ledger.ItemEntity = selectedItem;
            ledger.part_no = selectedItem.part_no;
            ledger.total_amount = (ledger.quantity ?? 0) * (ledger.cost ?? 0);
            ledger.unit_name = Utility.Instance.GetUnitTypeName(ledger.unit_id);

            // The unit abbreviation is looked up from the unit type list and becomes an empty
            // string when no unit has this unit_id.
            ledger.unit_abbr = Service.ServiceFactory.Inventory.GetUnitType(false).Where(s => s.Id == ledger.unit_id).Select(s => s.unit_abbr).DefaultIfEmpty("").FirstOrDefault();
            return ledger;
        }

        /// <summary>
        /// Tries to load a saved material-in transaction matching the entered number and date. It
        /// first resets the page to a new entry: branch details and batch columns hidden, save
        /// enabled.
        /// </summary>
        private void txtBeforeCancelDate(object sender, RoutedEventArgs e)
        {
            grpBranchDetails.Visibility = Visibility.Collapsed;
            grdSource.Columns[LocalHelper.SaleFrmTxt25679].Visible = false;
            grdSource.Columns[LocalHelper.SaleFrmTxt25664].Visible = false;
            btnSave.IsEnabled = true;
            // The header's voucher date is captured before the lookup so it can be put back if no
            // transaction is found, keeping the date the user was working with.
            DateTime voucherDate = Vm.SelectedStockheader.voucher_date;
            if (Vm.FindMaterialInLedger(Utility.Instance.ConvertToLong(txtNumber.EditValue), txtDate.DateTime))
            {
                btnDeleteTransaction.Visibility = Visibility.Visible;
                foreach (Stock_Register_Ledger itm in Vm.StockLedger)
                {
                        decimal qty = 0;
                        if (itm.quantity > qty)
                        {
                            grdSource.Columns[LocalHelper.SaleFrmTxt25686].Visible = true;
                        }
                        // This is true only for an item whose Id equals the row's item_id and
                        // whose flag is Batch; the loop stops at the first such row, because the
                        // columns only need to be shown once.
                        if (ServiceFactory.Inventory.GetAllItems(false).Any(s => s.Id != itm.item_id ? false : s.separate_inventory_flag == (int)SeperateInventoryFlag.Batch))
                        {
                            grdSource.Columns[LocalHelper.SaleFrmTxt25679].Visible = true;
                            grdSource.Columns[LocalHelper.SaleFrmTxt25664].Visible = true;
                            break;
                        }
                }

                var movementHeader = Vm.SelectedStockheader;

                // A header with no model_id counts as the current branch; branch details appear
                // only when model_id names a different branch.
                if (movementHeader.model_id.GetValueOrDefault(ServiceFactory.InventoryPlus.BranchId) != ServiceFactory.InventoryPlus.BranchId)
                {
                    grpBranchDetails.Visibility = Visibility.Visible;
                }
            }
            else
            {
                Vm.SelectedStockheader.voucher_date = voucherDate;
            }
        }

        /// <summary>
        /// Opens the movement options dialog on its second tab, with the material-in tab made
        /// visible.
        /// </summary>
        private void btnOptions_Click(object sender, RoutedEventArgs e)
        {
            MaterialMovement_Options View = new MaterialMovement_Options();
            View.Owner = this.GetWindowObject();
            View.tbControl.SelectedIndex = 1;
            View.tbIn.Visibility = Visibility.Visible;
            View.ShowDialog();
        }
        /// <summary>
        /// Lets the user pick an existing material-in transaction from a modal list. If a saved
        /// header (Id above zero) is loaded afterward, the delete button is shown, and so are the
        /// batch columns when any row's item is batch-tracked.
        /// </summary>
        private void btnTransaction_Click(object sender, RoutedEventArgs e)
        {
            var view = new StockRegisterTransaction();
            view.StockregisterType = StockRegisterType.MaterialIn;
            view.ShowDialog();
            cmbItemsSource.Focus();
            if (Vm.SelectedStockheader.Id > 0)
            {
                btnDeleteTransaction.Visibility = Visibility.Visible;
                foreach (Stock_Register_Ledger itm in Vm.StockLedger)
                {
                    if (ServiceFactory.Inventory.GetAllItems(false).Any(
                            s => s.Id != itm.item_id ? false : s.separate_inventory_flag == (int)SeperateInventoryFlag.Batch))
                    {
                        grdSource.Columns[LocalHelper.SaleFrmTxt25770].Visible = true;
                        grdSource.Columns[LocalHelper.SaleFrmTxt25777].Visible = true;
                        return;
                    }
                }
            }
        }
        private void btnSave_Click(object sender, RoutedEventArgs e)
        {
            // Pending grid edits are committed first, so the quantity and cost typed into an open
            // cell are in the ledger before it is checked and saved.
            grdSource.View.CommitEditing();
            if (Vm.StockLedger == null)
            {
                return;
            }
            if (Vm.StockLedger != null && Vm.StockLedger.Count == 0)
            {
                return;
            }
            // A header that is not new takes the update path, which needs the edit right and a
            // confirmation; every other case falls through to the add path, which needs the add
            // right.
            if (Vm.SelectedStockheader != null && !Vm.IsNew)
            {
                if (!InventoryPlus.Library.AccessControlService.Instance.IsGranted(AccessRights.TransferPlusEdit))
                {
                    DevExpress.Xpf.Core.DXMessageBox.Show(LanguageConstant.LANG_ACCESS_DO_NOT_HAVE_RIGHTS, LanguageConstant.LANG_ERR_TITLE, MessageBoxButton.OK, MessageBoxImage.Error);
                    return;
                }
                var result = DevExpress.Xpf.Core.DXMessageBox.Show(string.Concat(LanguageConstant.LANG_CONFIRM_UPDATE, LocalHelper.SaleFrmTxt25695, Vm.SelectedStockheader.Id.ToString()), SoftwareSpecificConstant.Inventoryplus,
                                                                        MessageBoxButton.YesNo, MessageBoxImage.Question);

                if (result == MessageBoxResult.No)
                {
                    return;
                }
                else
                {
                    Vm.SaveMaterialIn((int)ActionEvent.Update);
                    DevExpress.Xpf.Core.DXMessageBox.Show(LanguageConstant.LANG_UPDATE_SUCCESS, LanguageConstant.LANG_MESSAGE_TITLE);
                    RefreshScreen();
                    return;
                }
            }

            if (!InventoryPlus.Library.AccessControlService.Instance.IsGranted(AccessRights.TransferPlusAdd))
            {
                DevExpress.Xpf.Core.DXMessageBox.Show(LanguageConstant.LANG_ACCESS_DO_NOT_HAVE_RIGHTS, LanguageConstant.LANG_ERR_TITLE,
                                                  MessageBoxButton.OK, MessageBoxImage.Error);
                return;
            }

            var saveResult = DevExpress.Xpf.Core.DXMessageBox.Show(LocalHelper.SaleFrmTxt25649, SoftwareSpecificConstant.Inventoryplus,
                                                                MessageBoxButton.YesNo, MessageBoxImage.Question);

            if (saveResult == MessageBoxResult.No)
            {
                return;
            }
            else
            {
                Vm.SaveMaterialIn((int)ActionEvent.Save);
                DevExpress.Xpf.Core.DXMessageBox.Show(LanguageConstant.LANG_SAVE_SUCCESS, LanguageConstant.LANG_MESSAGE_TITLE);
                RefreshScreen();
            }
        }
        /// <summary>
        /// Deletes the loaded transaction after an edit-right check and a confirmation that
        /// defaults to No. A new, unsaved entry returns at once because there is nothing stored to
        /// delete.
        /// </summary>
        private void btnDeleteTransaction_Click(object sender, RoutedEventArgs e)
        {
            if (Vm.IsNew)
            {
                return;
            }
            if (!InventoryPlus.Library.AccessControlService.Instance.IsGranted(AccessRights.TransferPlusEdit))
            {
                DevExpress.Xpf.Core.DXMessageBox.Show(LanguageConstant.LANG_ACCESS_DO_NOT_HAVE_RIGHTS, LanguageConstant.LANG_ERR_TITLE,
                                               MessageBoxButton.OK, MessageBoxImage.Error);
                return;
            }
            var result = DevExpress.Xpf.Core.DXMessageBox.Show(string.Concat(LanguageConstant.LANG_CONFIRM_DELETE, LocalHelper.SaleFrmTxt25693, Vm.SelectedStockheader.Id.ToString()), LocalHelper.SalesFrmTxt10023,
                                                                        MessageBoxButton.YesNo, MessageBoxImage.Error, MessageBoxResult.No);

            if (result == MessageBoxResult.No)
            {
                return;
            }
            else
            {
                Vm.SaveMaterialIn((int)ActionEvent.Delete);
                DevExpress.Xpf.Core.DXMessageBox.Show(LocalHelper.SaleFrmTxt25656, LanguageConstant.LANG_MESSAGE_TITLE);
                RefreshScreen();
            }
        }
        /// <summary>
        /// Cancels cell editing whenever Utility.Instance.IsLocked returns false for the current
        /// row, so a row can be edited only when that check returns true.
        /// </summary>
        private void grdSource_ShowingEditor(object sender, ShowingEditorEventArgs e)
        {
            if (!Utility.Instance.IsLocked(grdSource.CurrentItem as Stock_Register_Ledger))
            { e.Cancel = true; return; }
        }
        /// <summary>
        /// After confirmation, waits for the shared data to reload before refreshing, so the
        /// refreshed screen reads the newly loaded data.
        /// </summary>
        private async void btnRefresh_Click(object sender, RoutedEventArgs e)
        {
            var result = DevExpress.Xpf.Core.DXMessageBox.Show(LocalHelper.SaleFrmTxt25683, SoftwareSpecificConstant.Inventoryplus, MessageBoxButton.YesNo, MessageBoxImage.Question);
            if (result == MessageBoxResult.No)
            {
                return;
            }
            else
            {
                await Utility.Instance.PreloadAsync();
                RefreshScreen();
            }
        }
        /// <summary>
        /// Resets the page for a new entry. The delete button stays hidden until a saved
        /// transaction is loaded again through txtBeforeCancelDate or btnTransaction_Click.
        /// </summary>
        public void RefreshScreen()
        {
            btnDeleteTransaction.Visibility = Visibility.Collapsed;
            Vm.LoadAllCustomers();
            Vm.RefreshMaterialMovementLedger();
            txtNumber.Focus();
        }

        /// <summary>
        /// Recomputes a row's total when its quantity or cost changes, treating missing values as
        /// 0; for example, cost 12.5 and quantity 4 give 50.
        /// </summary>
        private void GridView_CellValueChanged(object sender, CellValueChangedEventArgs e)
        {
            if (e.Column.FieldName == SoftwareSpecificConstant.Quantity || e.Column.FieldName == SoftwareSpecificConstant.MaterialMovementCost)
            {
                if (e.Row is Stock_Register_Ledger itm)
                {
                    itm.total_amount = (itm.cost ?? 0) * (itm.quantity ?? 0);
                }
            }
        }
    }
}
