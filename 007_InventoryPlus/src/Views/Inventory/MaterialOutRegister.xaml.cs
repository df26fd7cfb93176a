/*
 * Provides the page code behind a material-out stock register, where the user picks items into a
 * grid of stock ledger rows and then saves, updates or deletes the transaction. The constructor
 * binds the page to a shared movement view model. Page_Loaded sets date limits and column
 * visibility, loads the model and resets the screen. Each pick in the item combo builds a ledger
 * row through IsValidSelection, FindOutLedgerPrior and, for batch items, BatchEntry, then appends
 * it to Vm.StockLedger. Save and delete check access rights, ask for confirmation and pass an
 * integer mode to Vm.SaveMaterialOut before RefreshScreen reloads the view model.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Markup;
using static Business.Data.Constants;
using Business.Data;
using InventoryPlus.Service;
using DevExpress.Xpf.Printing;
using InventoryPlus.ViewModel;
using Microsoft.Win32;
using System.ComponentModel;
using DevExpress.Xpf.Grid;
using DevExpress.Xpf.LayoutControl;
using DevExpress.Xpf.Editors;
using DevExpress.Xpf.Grid.ConditionalFormatting;
using DevExpress.Xpf.Grid.HitInfo;
using NLog;
using DevExpress.Xpf.Core;
using InventoryPlus.Library;
using Common.Utilities;
namespace InventoryPlus.Views.Inventory
{
    /// <summary>
    /// Interaction logic for MaterialOutRegister.xaml
    /// </summary>
    ///
    public partial class MaterialOutRegister : Page
    {

        #region Constructor
        /// <summary>
        /// View model shared by every handler here; it holds the header, the ledger rows bound to
        /// the grid, and the movement type stamped onto new rows.
        /// </summary>
        private InventoryPlus.ViewModel.MaterialMovementViewModel _Vm;
        public InventoryPlus.ViewModel.MaterialMovementViewModel Vm { get { return _Vm; } private set { _Vm = value; } }

        /// <summary>
        /// Subscribes to Loaded and sets DataContext only after the view model is created, so XAML
        /// bindings resolve against it when the page appears.
        /// </summary>
        public MaterialOutRegister()
        {
            InitializeComponent();
            this.Loaded += Page_Loaded;
            Vm = InventoryPlus.ViewModel.ViewModelFactory.GetMaterialMovementViewModel();
            this.DataContext = Vm;
        }
        /// <summary>
        /// Culture, date limits and grid columns are set before Vm.onLoad and RefreshScreen load
        /// data, and ApplyColumnSettings runs last so it acts on the columns already adjusted here.
        /// </summary>
        private void Page_Loaded(object sender, RoutedEventArgs e)
        {
            this.Language = XmlLanguage.GetLanguage(CultureInfo.CurrentCulture.IetfLanguageTag);
            // Upper bound is the last second of the login day: login date at midnight plus one day
            // minus one second gives 23:59:59 of that same day.
            txtDate.MaxValue = Utility.Instance.LoginDate.Date.AddDays(1).AddSeconds(-1);
            txtDate.MinValue = Utility.FinancialYearStartDate;
            // Must be set before any item is picked, because FindOutLedgerPrior copies this value
            // into stock_register_type on every new row.
            this.Vm.MaterialMovementType = 10;
            if (!Utility.Instance.CurrentBranch.IsBranchOffice())
            {
                grdSource.Columns[ResourceTable.GetString(25885)].Visible = false;
            }
            // On a branch without multiple locations, both the location combo and its separator
            // are collapsed together.
            if (Extensions.HasMultiLocation(Utility.Instance.CurrentBranch))
            {
                grdSource.Columns[ResourceTable.GetString(25953)].Visible = true;
            }
            else
            {
                cmbLocations.Visibility = Visibility.Collapsed;
                seperatorLocations.Visibility = Visibility.Collapsed;
            }
            this.Vm.onLoad();
            RefreshScreen();
            ReportGenerateField();
            txtNumber.Focus();
            Vm.BuildReportLayoutMaterialTransferOut();
            UiHelper.ApplyColumnSettings(grdSource);

        }
        #endregion
        #region Event Handler
        /// <summary>
        /// Loads the custom field definitions, shows their grid column only when at least one
        /// detail exists, and builds the header field controls inside lcPanelField.
        /// </summary>
        private void ReportGenerateField()
        {
            Vm.LoadCustomFields();
            if (Vm.CustomfieldDetailsColl.Count() > 0)
            {
                grdSource.Columns[ResourceTable.GetString(25962)].Visible = true;
            }
            Utility.Instance.BindFieldControls(lcPanelField, Vm.CustomfieldHeaderColl, ResourceTable.GetString(25970), ResourceTable.GetString(25979), ResourceTable.GetString(25980));
        }

        /// <summary>
        /// Resolves the chosen id to an item, and when IsValidSelection adds a ledger row, clears
        /// the combo and refocuses it so the next item can be picked straight away.
        /// </summary>
        private void cmbItemsSource_EditValueChanged(object sender, DevExpress.Xpf.Editors.EditValueChangedEventArgs e)
        {
            if (cmbItemsSource.EditValue == null)
                return;

            // EditValue is converted to a long id; the item is only fetched for ids above zero.
            var SelectedItem = Convert.ToInt64(cmbItemsSource.EditValue);
            if (SelectedItem > 0)
            {
                this.cmbItemsSource.SelectedItem = ServiceFactory.Inventory.GetItemById(SelectedItem);
            }

            if (cmbItemsSource.SelectedItem != null && IsValidSelection(SelectedItem))
            {
                e.Handled = true;
                this.cmbItemsSource.SelectedItem = null;
                cmbItemsSource.Focus();
            }
        }

        /// <summary>
        /// Builds a ledger row for the picked item according to its group's item type and appends
        /// it to Vm.StockLedger. Returns false when the item is not found or when a merchandise
        /// item has no stock and the branch forbids negative stock. For an item type matched by
        /// none of the three branches, no row is added but true is still returned.
        /// </summary>
        bool IsValidSelection(long Id)
        {
            UiHelper.BeginBusyCheck();
            var SelectedItem = Vm.getItem(Id);
            if (SelectedItem == null)
                return false;
            var cmbItemsSourceSelectedItem = (Items)SelectedItem;
            // The item object is updated in place with the current location and, below, with its
            // group's item type and negative-stock flag before any row is built from it.
            cmbItemsSourceSelectedItem.HasLocation = Vm.selectedLocation;

            Item_groups ItemGroups = ServiceFactory.Inventory.GetItemsGroupById(SelectedItem.Item_group_id);
            cmbItemsSourceSelectedItem.Item_type = ItemGroups.Item_type;

            if (ItemGroups.Item_type == (int)Item_Type.Normal_Inventory)
            {
                cmbItemsSourceSelectedItem.Allow_negative_inventory = ItemGroups.Allow_negative_inventory ?? false;

                // The batch dialog opens before the row is built; if it returns a batch, the row's
                // defaults are overwritten with that batch's values.
                var BatchValue = BatchEntry(cmbItemsSourceSelectedItem);
                var LedgerValuePrior = FindOutLedgerPrior(cmbItemsSourceSelectedItem);

                if (BatchValue != null)
                {
                    LedgerValuePrior.reference = BatchValue.reference;
                    LedgerValuePrior.location = BatchValue.location;
                    LedgerValuePrior.sub_location = BatchValue.sub_location;
                    LedgerValuePrior.cost_rate = BatchValue.cost_rate;
                    LedgerValuePrior.rate = BatchValue.rate;
                    LedgerValuePrior.batch = BatchValue.batch;
                    LedgerValuePrior.current_stock = BatchValue.stock_qty;
                    LedgerValuePrior.weight_kgs = BatchValue.weight_kgs;
                    // The whole batch quantity is proposed as the outgoing quantity, so the amount
                    // is recomputed: a batch of 5 at rate 12 gives amount 60.
                    LedgerValuePrior.qty_out_kgs_mtrs_nos = BatchValue.stock_qty;
                    LedgerValuePrior.part_no = BatchValue.part_no;
                    LedgerValuePrior.amount = (LedgerValuePrior.qty_out_kgs_mtrs_nos ?? 0) * (LedgerValuePrior.rate ?? 0);
                }
                LedgerValuePrior.item_type_id = ItemGroups.Item_type;
                // With negative stock allowed on the branch, a stock of zero or less is replaced
                // by 88 on the row.
                if (Utility.Instance.CurrentBranch.AllowNegativeStock())
                {
                    if ((LedgerValuePrior.current_stock ?? 0) <= decimal.Zero)
                        LedgerValuePrior.current_stock = 88;
                }
                Vm.StockLedger.Add(LedgerValuePrior);
                grdSource.Columns[ResourceTable.GetString(25924)].Visible = true;
                grdSource.Columns[ResourceTable.GetString(25939)].Visible = true;
                if (ItemGroups.Allow_negative_inventory ?? false)
                {
                    grdSource.Columns[ResourceTable.GetString(25946)].Visible = true;
                }
                // The batch column is shown read-only the first time a batch item is added; once
                // it is visible, later picks leave its settings alone.
                if (!grdSource.Columns[ResourceTable.GetString(26016)].Visible && ItemGroups.Is_batch_item)
                {
                    grdSource.Columns[ResourceTable.GetString(26016)].ReadOnly = true;
                    grdSource.Columns[ResourceTable.GetString(26016)].Visible = true;
                }
            }

            if (ItemGroups.Item_type == (int)Item_Type.Merchandise)
            {
                // Stock is read from the repository for merchandise rather than taken from the
                // item, and written back onto the item so FindOutLedgerPrior copies it into the
                // row.
                decimal _current_stock = RepositoryServiceRouter.Instance.GetStockByQty(Utility.CurrentBranchId, cmbItemsSourceSelectedItem, "");
                cmbItemsSourceSelectedItem.Current_stock = _current_stock;
                if (_current_stock <= decimal.Zero)
                {
                    if (!Utility.Instance.CurrentBranch.AllowNegativeStock())
                    {
                        MessageBox.Show(UtilityMessage.StockNotAvailableMessage, cmbItemsSourceSelectedItem.Stock_item_name,
                            MessageBoxButton.OK, MessageBoxImage.Error);
                        return false;
                    }
                }
                var LedgerValuePrior = FindOutLedgerPrior(cmbItemsSourceSelectedItem);
                LedgerValuePrior.item_type_id = ItemGroups.Item_type;
                if (Utility.Instance.CurrentBranch.AllowNegativeStock())
                {
                    if ((LedgerValuePrior.current_stock ?? 0) <= decimal.Zero)
                        LedgerValuePrior.current_stock = 88;
                }
                Vm.StockLedger.Add(LedgerValuePrior);
            }
            // Service items always get a row: the item stock is set to 1 and the row's
            // current_stock to 88, with no stock lookup.
            if (ItemGroups.Item_type == (int)Item_Type.Service)
            {
                cmbItemsSourceSelectedItem.Current_stock = 1;
                var LedgerValueBuffer = FindOutLedgerPrior(cmbItemsSourceSelectedItem);
                LedgerValueBuffer.current_stock = 88;
                LedgerValueBuffer.item_type_id = ItemGroups.Item_type;
                Vm.StockLedger.Add(LedgerValueBuffer);
            }
            return true;
        }
        /// <summary>
        /// Shows a batch picker for the item and returns the chosen batch row. Returns null without
        /// opening any dialog when the repository returns no batches.
        /// </summary>
        Sales_Ledger BatchEntry(Items SelectedItems)
        {
            List<Sales_Ledger> _batchColl = RepositoryServiceRouter.Instance.GetStockByBatch(Utility.CurrentBranchId,
                SelectedItems, null, ResourceTable.GetString(26025), "", "", "");
            if (_batchColl == null || _batchColl.Count == 0)
                return null;
            InventoryPlus.Views.Sales.BatchStock _batchStock = new Views.Sales.BatchStock();
            _batchStock.DataContext = this.Vm;
            // Only batches with positive stock are offered; a null stock counts as zero and is
            // left out.
            _batchStock.stockLedgerColl =
                _batchColl.Where(s => (s.current_stock ?? 0) > 0).ToList();
            _batchStock.Title = string.Concat(UtilityMessage.BatchSelectionTitle, ResourceTable.GetString(26025), SelectedItems.Stock_item_name);
            _batchStock.ShowDialog();
            return _batchStock.SelectedRow;
        }

        /// <summary>
        /// Creates a new, editable ledger row for one unit of the item, pricing it by branch kind.
        /// A branch office uses the retail rate excluding tax, otherwise the weighted average cost;
        /// cost_rate is always the weighted average cost. With a rate of 250, the amount is 1 × 250
        /// = 250.
        /// </summary>
        Stock_Register_Ledger FindOutLedgerPrior(Items selectedItem)
        {
            Stock_Register_Ledger ledgerPrior = new Stock_Register_Ledger();
            ledgerPrior.stock_register_type = Vm.MaterialMovementType;
            ledgerPrior.item_id = selectedItem.Id;
            ledgerPrior.section_id = selectedItem.Department_id;
            ledgerPrior.stock_item_name = selectedItem.Stock_item_name;
            ledgerPrior.qty_out_kgs_mtrs_nos = 1;
            if (Utility.Instance.CurrentBranch.IsBranchOffice())
            {
                ledgerPrior.rate = selectedItem.retail_rate_excluding_tax ?? 0;
            }
            else
            {
                ledgerPrior.rate = selectedItem.weighted_average_cost ?? 0;
            }
            ledgerPrior.cost_rate = selectedItem.weighted_average_cost ?? 0;
            ledgerPrior.current_stock = selectedItem.Current_stock;
            ledgerPrior.part_no = selectedItem.Part_no;
            ledgerPrior.is_editable = true;
            ledgerPrior.amount = (ledgerPrior.qty_out_kgs_mtrs_nos ?? 0) * (ledgerPrior.rate ?? 0);
            ledgerPrior.weight_kgs = selectedItem.weight_kgs;
            ledgerPrior.Item = selectedItem;
            // unit_type_id is not assigned in this method, so both unit names are looked up from
            // whatever value the new row already carries; the type name falls back to an empty
            // string when nothing matches.
            ledgerPrior.unit_name = Utility.Instance.GetUnitTypeName(ledgerPrior.unit_type_id);
            ledgerPrior.unit_type_name = ServiceFactory.Inventory.GetUnitType(false)
                .Where(s => s.Unit_type_id == ledgerPrior.unit_type_id)
                .Select(s => s.Unit_type_name).DefaultIfEmpty("").FirstOrDefault();
            return ledgerPrior;
        }
        #endregion
        #region Private Methods

        /// <summary>
        /// Looks up an existing transaction by the entered number and date. The header's
        /// transaction date is saved first and put back when nothing is found, so a failed lookup
        /// keeps the date the user had. Transfer reference fields and their columns are hidden
        /// before the lookup and shown again by NewTransactionButton when a transaction is found.
        /// </summary>
        private void LoadTransaction(object sender, RoutedEventArgs e)
        {
            txttransfer_ref_no.Visibility = Visibility.Collapsed;
            grdSource.Columns[ResourceTable.GetString(26031)].Visible = false;
            txttransfer_ref_dt.Visibility = Visibility.Collapsed;
            grdSource.Columns[ResourceTable.GetString(26038)].Visible = false;
            DateTime _TransactioDate = Vm.SelectedStockheader.transaction_date;
            if (Vm.FindMaterialOutLedger((txtNumber.EditValue.ToInt64()), txtDate.DateTime))
            {
                NewTransactionButton();
                return;
            }
            Vm.SelectedStockheader.transaction_date = _TransactioDate;
        }

        #region NewTransactionButton
        /// <summary>
        /// Adjusts the screen for a transaction that was loaded: the delete button appears, and a
        /// non-zero memo_id shows the transfer reference fields and locks the branch selector.
        /// </summary>
        private void NewTransactionButton()
        {
            btnDeleteTransaction.Visibility = Visibility.Visible;
            var _transaction_id = Vm.SelectedStockheader.memo_id ?? 0;
            if (_transaction_id > 0)
            {
                txttransfer_ref_no.Visibility = Visibility.Visible;
                cmbSelectTransferToBranch.IsEnabled = false;
                txttransfer_ref_dt.Visibility = Visibility.Visible;
            }
            foreach (var itm in Vm.StockLedger)
            {
                if (itm.material_transfer_in > 0)
                {
                    grdSource.Columns[ResourceTable.GetString(26045)].Visible = true;
                }
                // Fetches every item once per ledger row to test the item's group id.
                var _items = ServiceFactory.Inventory.GetAllItems(false)
                    .Any(s => s.Id == itm.item_id && s.Item_group_id == 4);
                if (_items)
                {
                    grdSource.Columns[ResourceTable.GetString(25990)].Visible = true;
                    grdSource.Columns[ResourceTable.GetString(25997)].Visible = true;
                    // Returns on the first row whose item is in group 4, so rows after it are not
                    // checked for material_transfer_in.
                    return;
                }
            }
        }
        #endregion

        /// <summary>
        /// Resets to a new entry: hides delete, reloads customers and the ledger through the view
        /// model, and returns focus to the number box.
        /// </summary>
        public void RefreshScreen()
        {
            btnDeleteTransaction.Visibility = Visibility.Collapsed;
            Vm.LoadAllCustomers();
            Vm.RefreshMaterialMovementLedger();
            txtNumber.Focus();
        }
        #region MenuSaveCommandExecuted
        private void SaveCommandExecuted(object sender, RoutedEventArgs e)
        {
            // Commits any cell still being edited so its value is in Vm.StockLedger before the
            // empty check and the save; an empty ledger returns without a message.
            grdSource.View.CommitEditing();
            if (Vm.StockLedger == null || Vm.StockLedger.Count == 0)
            {
                return;
            }
            // An existing header that is not new is an update: CanModify is required, the prompt
            // includes the header Id, and SaveMaterialOut is called with 4.
            if (Vm.SelectedStockheader != null && !Vm.IsNew)
            {
                if (!InventoryPlus.Library.AccessControlService.Instance.IsGranted(AccessRights.CanModify))
                {
                    MessageBox.Show(UtilityMessage.WarningMessage5, UtilityMessage.OperationWarningTitle,
                        MessageBoxButton.OK, MessageBoxImage.Warning);
                    return;

                }
                if (MessageBox.Show(UtilityMessage.QuestionMessage5 + ResourceTable.GetString(26004) + Vm.SelectedStockheader.Id, UtilityMessage.QuestionMessageTitle,
                    MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No)
                {
                    return;
                }
                Vm.SaveMaterialOut(4);
                RefreshScreen();
                MessageBox.Show(UtilityMessage.UpdatedMessage, UtilityMessage.InformationMessageTitle);
                return;
            }

            // Any other case is a new entry: CanAdd is required and SaveMaterialOut is called with
            // 1.
            if (InventoryPlus.Library.AccessControlService.Instance.IsGranted(AccessRights.CanAdd) == false)
            {
                MessageBox.Show(UtilityMessage.WarningMessage5, UtilityMessage.OperationWarningTitle,
                    MessageBoxButton.OK, MessageBoxImage.Warning);
                return;
            }

            if (MessageBox.Show(UtilityMessage.QuestionMessage6, UtilityMessage.QuestionMessageTitle,
                MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No)
            {
                return;
            }

            Vm.SaveMaterialOut(1);
            RefreshScreen();
            MessageBox.Show(UtilityMessage.SavedMessage, UtilityMessage.InformationMessageTitle);
        }
        #endregion
        #region grd_CellValueChanged
        /// <summary>
        /// When either field named by the two resource keys changes, the row amount is recomputed
        /// as rate times outgoing quantity, with null treated as zero: rate 12.5 and quantity 4
        /// give 50.
        /// </summary>
        private void grd_CellValueChanged(object sender, CellValueChangedEventArgs e)
        {
            if (e.Column.FieldName == ResourceTable.GetString(26008)
                || e.Column.FieldName == ResourceTable.GetString(26012))
            {
                var _Ledger = e.Row as Stock_Register_Ledger;
                _Ledger.amount = (_Ledger.rate ?? 0) * (_Ledger.qty_out_kgs_mtrs_nos ?? 0);
            }
        }
        #endregion
        /// <summary>
        /// Opens the shared movement options dialog modally with its out tab shown.
        /// </summary>
        private void btnOptions_Click(object sender, RoutedEventArgs e)
        {
            MaterialMovement_Options _options = new MaterialMovement_Options();
            _options.Owner = Window.GetWindow(this);
            _options.tbOut.Visibility = Visibility.Visible;
            _options.ShowDialog();
        }

        /// <summary>
        /// After the transaction picker closes, a header Id above zero means a transaction is now
        /// loaded, so the screen is switched to edit mode and focus moves to the item combo.
        /// </summary>
        private void btnTransaction_Click(object sender, RoutedEventArgs e)
        {
            new StockRegisterTransaction { StockregisterType = Business.Data.Constants.StockRegisterType.Material_transfer_in }.ShowDialog();
            if (Vm.SelectedStockheader.Id > 0)
            {
                cmbItemsSource.Focus();
                NewTransactionButton();
            }
        }

        /// <summary>
        /// Rows whose is_editable is false cannot be edited; rows added through FindOutLedgerPrior
        /// are marked editable.
        /// </summary>
        private void grdSource_ShowingEditor(object sender, ShowingEditorEventArgs e)
        {
            var _Ledger = grdSource.CurrentItem as Stock_Register_Ledger;
            if (!_Ledger.is_editable)
            {
                e.Cancel = true;
            }
        }

        /// <summary>
        /// Discards the current entry only after the user confirms.
        /// </summary>
        private void btnRefresh_Click(object sender, RoutedEventArgs e)
        {
            if (MessageBoxResult.No == MessageBox.Show(UtilityMessage.QuestionMessage9,
                UtilityMessage.QuestionMessageTitle,
                MessageBoxButton.YesNo, MessageBoxImage.Question))
            {
                return;
            }
            RefreshScreen();
        }

        #region private void btnDeleteTransaction_Click
        /// <summary>
        /// New, unsaved entries are ignored; otherwise CanModify is required and the prompt
        /// defaults to No before SaveMaterialOut is called with 7. The screen is refreshed only
        /// after the deletion message is dismissed.
        /// </summary>
        private void btnDeleteTransaction_Click(object sender, RoutedEventArgs e)
        {
            if (Vm.IsNew)
            {
                return;
            }
            if (!InventoryPlus.Library.AccessControlService.Instance.IsGranted(AccessRights.CanModify))
            {
                MessageBox.Show(UtilityMessage.WarningMessage5, UtilityMessage.OperationWarningTitle,
                    MessageBoxButton.OK, MessageBoxImage.Warning);
                return;
            }
            if (MessageBox.Show(UtilityMessage.DeleteQuestionMessage + ResourceTable.GetString(26010) + Vm.SelectedStockheader.Id,
                UtilityMessage.WarningMessageTitle, MessageBoxButton.YesNo, MessageBoxImage.Warning,
                MessageBoxResult.No) == MessageBoxResult.No)
            {
                return;
            }
            Vm.SaveMaterialOut(7);
            MessageBox.Show(UtilityMessage.DeletedMessage, UtilityMessage.InformationMessageTitle);
            RefreshScreen();
        }
        #endregion
        #endregion
    }
}
