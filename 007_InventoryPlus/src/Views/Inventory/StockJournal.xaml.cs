/*
 * Runs a stock journal page where items are consumed from a source grid and produced into a target
 * grid, both bound to collections on a view model from ViewModelFactory. Picking an item in either
 * combo looks it up, reads its item group, and builds a Stock_Register_Ledger row through
 * CreateStockEntry; source rows also go through stock checks or a batch-pick dialog, depending on
 * the group's state. The BOM button runs AddSourceItem and AddTargetItem for each line of a chosen
 * bill of materials and then scales the quantities. Loading, saving, modifying and deleting
 * journals go through the view model, behind access-right checks and confirmation prompts, and
 * each path ends with RefreshScreen. Grid columns are shown and hidden throughout to match
 * preferences and whether batch-tracked rows are present.
 */
using Business.Data;
using static Business.Data.Constants;
using DevExpress.Xpf.Editors;
using DevExpress.Xpf.Grid;
using InventoryPlus.Library;
using InventoryPlus.Service;
using InventoryPlus.ViewModel;
using System;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using InventoryPlus.Views.Sales;

namespace InventoryPlus.Views.Inventory
{
    /// <summary>
    /// Interaction logic for StockJournal.xaml
    /// </summary>
    public partial class StockJournal : Page
    {
        /// <summary>
        /// Backing field for Vm, assigned once in the constructor; every handler reads the journal
        /// state through Vm.
        /// </summary>
        private StockJournalViewModel _viewModel;
        public StockJournalViewModel Vm
        {
            get { return _viewModel; }
            private set { _viewModel = value; }
        }



        /// <summary>
        /// The view model is assigned before DataContext so bindings resolve against it;
        /// subscribing to Loaded defers the date-range, column and data setup in
        /// StockRegister_Loaded until the page is loaded.
        /// </summary>
        public StockJournal()
        {
            InitializeComponent();
            this.Vm = ViewModelFactory.GetStockJournalViewModel();
            this.DataContext = this.Vm;
            this.Loaded += StockRegister_Loaded;

        }

        private void StockRegister_Loaded(object sender, RoutedEventArgs e)
        {
            // DataContext is replaced with whatever the view-point settings service returns for
            // this page, so it may no longer be the view model itself; the rest of the code reads
            // the view model through Vm instead.
            DataContext = InventoryPlus.Service.ServiceFactory.GetWindowViewPointSettings(this, DataContext);

            txtDate.MinValue = GlobalData.Instance.FinancialYearStart;
            // The upper limit is the financial year's last day at 23:59, so an entry can be dated
            // at any time on that day; a year end stored at midnight becomes 23:59 on the same
            // date.
            DateTime yearEnd = Convert.ToDateTime(GlobalData.Instance.FinancialYearEnd).Date;
            txtDate.MaxValue = yearEnd.AddHours(23).AddMinutes(59);

            // Only the target grid loses its unit-rate column when cost tracking is off; the
            // source grid keeps its column.
            if (!PreferenceManager.Instance.ManageCost)
            {
                grdTarget.Columns["UnitRate"].Visible = false;
            }
            // Location columns are shown on both grids only when location management is on;
            // otherwise the location picker and its separator are collapsed out of the toolbar.
            if (PreferenceManager.Instance.ManageLocation)
            {
                grdSource.Columns["m_Location"].Visible = true;
                grdTarget.Columns["m_Location"].Visible = true;
            }
            else
            {
                cmbLocations.Visibility = Visibility.Collapsed;
                seperatorLocations.Visibility = Visibility.Collapsed;
            }
            // The view model loads first, RefreshScreen then resets the journal, and only after
            // that are custom fields and the saved column settings applied to the two grids.
            this.Vm.OnLoad();
            RefreshScreen();
            LoadCustomFields();

            UiHelper.ApplyColumnSettings(grdSource);
            UiHelper.ApplyColumnSettings(grdTarget);

            txtNumber.Focus();

        }


        /// <summary>
        /// Asks the view model for custom field definitions, shows the m_Field1 column on both
        /// grids when at least one detail exists, and binds the header fields into lcPanelField
        /// using the "m_Field" prefix and the two tag names.
        /// </summary>
        private void LoadCustomFields()
        {
            Vm.LoadCustomFields();
            if (Vm.CustomfieldDetailsColl.Count > 0)
            {
                grdSource.Columns["m_Field1"].Visible = true;
                grdTarget.Columns["m_Field1"].Visible = true;

            }

            Library.Utility.Instance.BindFieldControls(lcPanelField, Vm.CustomfieldHeaderColl, "m_Field", "ControlTag", "ValueTag");

        }

        /// <summary>
        /// Runs when the source item combo changes: turns the edit value into an item id, and only
        /// after AddSourceItem succeeds clears the selection and returns focus so another item can
        /// be picked.
        /// </summary>
        private void cmbItemsSource_EditValueChanged(object sender, EditValueChangedEventArgs e)
        {
            if (cmbItemsSource.EditValue == null)
                return;

            // StringUtils.Val turns the edit value's text into a number; an id of zero or less
            // skips the lookup, leaving SelectedItem as whatever the combo already holds.
            long Id = StringUtils.Val(cmbItemsSource.EditValue.ToString());

            if (Id > 0)
            {
                cmbItemsSource.SelectedItem = ServiceFactory.Inventory.GetItemById(Id);
            }
            if (cmbItemsSource.SelectedItem == null)
            {
                return;
            }
            // When the add fails (stock refused, no batch picked, unknown item) the selection
            // stays in the combo.
            if (AddSourceItem(Id) == false)
            {
                return;
            }

            // Clearing SelectedItem readies the combo for the next pick, and the event is marked
            // handled.
            cmbItemsSource.SelectedItem = null;
            e.Handled = true;
            cmbItemsSource.Focus();
        }

        /// <summary>
        /// Same flow as the source handler, but the chosen item is passed to AddTargetItem and ends
        /// up in the target grid.
        /// </summary>
        private void cmbItemsTarget_EditValueChanged(object sender, EditValueChangedEventArgs e)
        {
            if (cmbItemsTarget.EditValue == null)
                return;

            long Id = StringUtils.Val(cmbItemsTarget.EditValue.ToString());

            if (Id > 0)
            {
                cmbItemsTarget.SelectedItem = ServiceFactory.Inventory.GetItemById(Id);
            }
            if (cmbItemsTarget.SelectedItem == null)
            {
                return;
            }
            if (AddTargetItem(Id) == false)
            {
                return;
            }

            cmbItemsTarget.SelectedItem = null;
            e.Handled = true;
            cmbItemsTarget.Focus();
        }

        /// <summary>
        /// Builds a consumption row for the source grid, chosen by the group's state. FIXED_ASSET
        /// items need a batch picked in SelectBatch and copy quantity, dates and rates from it;
        /// PURCHASE items are checked against current stock; DIRECT_INCOME items are added with no
        /// stock check. It returns false when the item is missing, no batch is picked, or the stock
        /// rules stop the add; a group state matching none of the three returns true without adding
        /// a row.
        /// </summary>
        private Boolean AddSourceItem(long Id)
        {
            UiHelper.BeginBusyCheck();

            var selectedItem = RepositoryServiceRouter.Instance.GetItemById(Id);
            if (selectedItem == null)
            {
                return false;
            }

            var itmGrp = InventoryPlus.Service.ServiceFactory.Inventory.GetItemsGroupById(selectedItem.GroupCode);
            // The group's state is copied onto the item object before the item is attached to the
            // row through CreateStockEntry.
            selectedItem.GroupType = itmGrp.GroupState;

            if (itmGrp.GroupState == (long)GroupType.FIXED_ASSET)
            {
                var salesLedger = SelectBatch(selectedItem, itmGrp.DisplayExpireDate ?? false);
                if (salesLedger == null)
                {
                    return false;
                }

                // Starts from the defaults in CreateStockEntry and overwrites them from the chosen
                // batch: its full closing quantity becomes both Qty and the QtyCBF limit that
                // editingView_ValidateCell enforces, and Amount is recomputed; a batch with 12
                // left at rate 5 gives Qty 12 and Amount 60.
                Stock_Register_Ledger stk = CreateStockEntry(selectedItem);
                stk.BatchId = salesLedger.m_RowId;
                stk.BatchNo = salesLedger.BatchCode;
                stk.MfgDate = salesLedger.MfgDate;
                stk.ExpDate = salesLedger.ExpDate;
                stk.FieldName = salesLedger.FieldName;
                stk.Qty = (decimal)salesLedger.ClosingQty;
                stk.QtyCBF = salesLedger.ClosingQty;
                stk.MRP = salesLedger.MRP;
                stk.UnitRate = salesLedger.UnitRate;
                stk.Amount = (stk.Qty ?? 0) * (stk.UnitRate ?? 0);
                stk.m_Value = salesLedger.SalesRate;
                stk.ExpDate = salesLedger.ExpDate;
                stk.StockType = itmGrp.GroupState.ToString();
                stk.UOM = Library.Utility.Instance.GetUnitTypeName(stk.UOMId);
                stk.UOM = InventoryPlus.Service.ServiceFactory.Inventory.GetUnitType(false).Where(w => w.m_RowId == stk.UOMId).Select(s => s.UnitName).FirstOrDefault();
                Vm.StockLedgerSource.Add(stk);

                // Batch and manufacturing-date columns appear once a batch row exists; the expiry
                // column only if the group displays expiry dates.
                grdSource.Columns["BatchNo"].Visible = true;
                grdSource.Columns["MfgDate"].Visible = true;
                if (itmGrp.DisplayExpireDate ?? false)
                {
                    grdSource.Columns["ExpDate"].Visible = true;
                }
            }
            else if (itmGrp.GroupState == (long)GroupType.PURCHASE)
            {
                // Reads current stock for the logged-in employee at the selected location and
                // stores it on the item, so CreateStockEntry copies it into QtyCBF.
                decimal stockQty = RepositoryServiceRouter.Instance.GetStockByQty(GlobalData.Instance.LoginEmployeeCode, selectedItem, Library.Utility.Instance.RowId(Vm.selectedLocation));
                selectedItem.Stock = stockQty;
                // At zero or negative stock, the user must confirm (default button No) when
                // negative stock is allowed; otherwise the item is refused outright.
                if (stockQty <= 0)
                {
                    if (PreferenceManager.Instance.AllowNegativeStock)
                    {
                        if (MessageBox.Show(MiscResources.OUT_OF_STOCK + ": " + selectedItem.ItemName + Environment.NewLine + MiscResources.CONTINUE,
                            MiscResources.TITLE_CONFIRM, MessageBoxButton.YesNo, MessageBoxImage.Warning, MessageBoxResult.No) == MessageBoxResult.No)
                        {
                            cmbItemsSource.Focus();
                            return false;
                        }
                    }
                    else
                    {

                        MessageBox.Show(MiscResources.OUT_OF_STOCK, selectedItem.ItemName, MessageBoxButton.OK, MessageBoxImage.Warning);
                        cmbItemsSource.Focus();
                        return false;
                    }
                }

                // The reorder alert is informational only and never stops the add; stock 3 with a
                // reorder level of 5 shows it when the preference is on.
                if (selectedItem.ReorderLevel.HasValue)
                {
                    if (stockQty <= selectedItem.ReorderLevel.Value)
                    {
                        if (PreferenceManager.Instance.ShowReorderAlert)
                        {
                            MessageBox.Show(MiscResources.REORDER_LEVEL_REACHED + Environment.NewLine +
                                MiscResources.REORDER_LEVEL + ": " + selectedItem.ReorderLevel.ToString() + Environment.NewLine +
                                MiscResources.CURRENT_STOCK + ": " + stockQty.ToString(),
                                MiscResources.APP_TITLE, MessageBoxButton.OK, MessageBoxImage.Warning);
                        }
                    }
                }

                Stock_Register_Ledger stk = CreateStockEntry(selectedItem);
                stk.StockType = itmGrp.GroupState.ToString();
                // With negative stock allowed and stock at zero or less, QtyCBF is set to 999999
                // instead of the stock figure, so the quantity check in editingView_ValidateCell
                // accepts any entry up to that value.
                if (stockQty <= 0)
                {
                    if (PreferenceManager.Instance.AllowNegativeStock)
                    {
                        stk.QtyCBF = 999999;
                    }
                }

                Vm.StockLedgerSource.Add(stk);
            }

            else if (itmGrp.GroupState == (long)GroupType.DIRECT_INCOME)
            {
                // Direct-income items carry a stock of 1 into CreateStockEntry, but QtyCBF is then
                // raised to 999999, so the quantity check does not hold them to that one unit.
                selectedItem.Stock = 1;
                Stock_Register_Ledger stk = CreateStockEntry(selectedItem);
                stk.QtyCBF = 999999;
                stk.StockType = itmGrp.GroupState.ToString();
                Vm.StockLedgerSource.Add(stk);
            }
            return true;
        }

        /// <summary>
        /// Lists the item's batches for the selected location in the BatchStock dialog and returns
        /// the dialog's SelectedRow. It returns null at once when the service gives no batches; the
        /// display-expiry flag is stored on the item before the item is passed to GetStockByBatch.
        /// </summary>
        private Sales_Ledger SelectBatch(Items selectedItem, Boolean displayExpireDate)
        {
            selectedItem.DisplayExpireDate = displayExpireDate;

            var stockByBatchList = RepositoryServiceRouter.Instance.GetStockByBatch(GlobalData.Instance.LoginEmployeeCode, selectedItem, null, "", "", "", Library.Utility.Instance.RowId(Vm.selectedLocation));

            if (stockByBatchList == null || stockByBatchList.Count == 0)
                return null;


            InventoryPlus.Views.Sales.BatchStock batchStock = new InventoryPlus.Views.Sales.BatchStock() { DisplayExpireDate = displayExpireDate };
            batchStock.DataContext = Vm;
            // Batches whose closing quantity is null, zero or negative are filtered out; if every
            // batch is filtered out, the dialog still opens with an empty list.
            batchStock.stockLedgerColl = stockByBatchList.Where(s => (s.QtyClosing ?? 0) > 0).ToList();
            batchStock.LabelText = MiscResources.SELECT_BATCH + selectedItem.ItemName;

            batchStock.ShowDialog();

            return batchStock.SelectedRow;
        }

        /// <summary>
        /// Builds a new row with quantity 1 for the item at the currently selected location. The
        /// unit rate is the purchase rate when cost is managed and the selling rate otherwise,
        /// falling back to 0, while m_Value takes the selling rate. QtyCBF copies the item's Stock
        /// as prepared by the caller, and Amount is Qty times UnitRate, so a rate of 40 gives 40.
        /// </summary>
        private Stock_Register_Ledger CreateStockEntry(Items selectedItem)
        {
            Stock_Register_Ledger stk = new Stock_Register_Ledger();
            stk.m_Location = Vm.selectedLocation;
            stk.LedgerCode = selectedItem.Id;
            stk.m_Description = selectedItem.ItemName + " - " + selectedItem.LocalDescription;
            stk.Qty = 1;
            stk.MRP = selectedItem.GetMRP();
            if (PreferenceManager.Instance.ManageCost)
            {
                stk.UnitRate = selectedItem.GetPurchaseRate() ?? 0;
            }
            else
            {
                stk.UnitRate = selectedItem.GetSellingRate() ?? 0;
            }
            stk.m_Value = selectedItem.GetSellingRate() ?? 0;

            stk.QtyCBF = (double)selectedItem.Stock;
            stk.Display = true;
            stk.Items = selectedItem;
            stk.FieldName = selectedItem.FieldName;
            stk.Amount = (stk.Qty ?? 0) * (stk.UnitRate ?? 0);

            stk.UOM = Library.Utility.Instance.GetUnitTypeName(stk.UOMId);
            // UOM is looked up by UOMId in the unit-type list; DefaultIfEmpty makes a missing unit
            // give an empty name rather than null.
            stk.UOM = InventoryPlus.Service.ServiceFactory.Inventory.GetUnitType(false).Where(s =>
                    s.m_RowId == stk.UOMId).Select(s => s.UnitName).DefaultIfEmpty("").FirstOrDefault();

            return stk;
        }

        /// <summary>
        /// Builds a production row for the target grid with no stock check. The row is added first;
        /// then, for FIXED_ASSET groups, it gets a batch number either from BuildItemLabel
        /// (batch-wise groups whose generation mode is "3") or through AssignBatchNumber when the
        /// group asks for batch details.
        /// </summary>
        private Boolean AddTargetItem(long Id)
        {
            UiHelper.BeginBusyCheck();
            var selectedItem = RepositoryServiceRouter.Instance.GetItemById(Id);
            if (selectedItem == null)
            {
                return false;
            }

            var itmGrp = InventoryPlus.Service.ServiceFactory.Inventory.GetItemsGroupById(selectedItem.GroupCode);
            selectedItem.GroupType = itmGrp.GroupState;

            Stock_Register_Ledger stk = CreateStockEntry(selectedItem);
            stk.StockType = itmGrp.GroupState.ToString();
            // Because the row is added before batch assignment, it stays in the grid even if the
            // batch dialog is later cancelled.
            Vm.StockLedgerTarget.Add(stk);

            if (itmGrp.GroupState == (long)GroupType.FIXED_ASSET)
            {
                if (itmGrp.IsBatchWise)
                {
                    if (String.IsNullOrEmpty(stk.BatchNo))
                    {
                        if (itmGrp.BatchGenerationMode == "3")
                        {
                            stk.BatchNo = InventoryPlus.Library.Utility.Instance.BuildItemLabel(itmGrp, selectedItem, "", 0m);
                        }
                    }
                }
                // Runs after automatic generation, so the dialog is reached only when no batch
                // number was generated.
                if (itmGrp.AskBatchDetails)
                {
                    if (String.IsNullOrEmpty(stk.BatchNo))
                    {
                        AssignBatchNumber(stk);
                    }
                }

                // The expiry column is turned on only when it is still hidden and the group tracks
                // expiry, and it is also listed in the column chooser.
                if (!grdTarget.Columns["ExpDate"].Visible)
                {
                    if (itmGrp.HasExpiry)
                    {
                        grdTarget.Columns["ExpDate"].ShowInColumnChooser = true;
                        grdTarget.Columns["ExpDate"].Visible = true;
                    }
                }
                grdTarget.Columns["BatchNo"].Visible = true;
                grdTarget.Columns["MfgDate"].Visible = true;
            }

            // This flag shows the source grid's expiry column, not the target's, and it is checked
            // for any group state.
            if (itmGrp.DisplayExpireDate ?? false)
            {
                grdSource.Columns["ExpDate"].Visible = true;
            }
            return true;
        }

        /// <summary>
        /// Collects a batch number for a row through AttributesDialog. It returns early when the
        /// journal is not new and the row's Amount is 0, when a batch number already exists, or
        /// when the group does not ask for batch details. Cancelling the dialog or getting back an
        /// empty number leaves the row unchanged.
        /// </summary>
        private void AssignBatchNumber(Stock_Register_Ledger selectedItm)
        {
            // When the row has no Items reference, the item is fetched by LedgerCode so its group
            // settings below can be read.
            if (selectedItm.Items == null)
            {
                selectedItm.Items = ServiceFactory.Inventory.GetItemById(selectedItm.LedgerCode);
            }

            if (!Vm.IsNew)
            {
                if (selectedItm.Amount == 0)
                {
                    return;
                }
            }
            if (!String.IsNullOrEmpty(selectedItm.BatchNo))
            {
                return;
            }
            if (!selectedItm.Items.Item_groups.AskBatchDetails)
            {
                return;
            }

            AttributesDialog dlg = new AttributesDialog();
            dlg.Initialize(selectedItm.Items.Item_groups, selectedItm.Items, String.Empty);
            if (dlg.ShowDialog() != true)
            {
                return;
            }
            if (String.IsNullOrEmpty(dlg.GeneratedBatchNumber))
            {
                return;
            }

            selectedItm.BatchNo = dlg.GeneratedBatchNumber;

            // For groups whose batch numbering is "Type", the group's BatchSequence is set from
            // RunUpdateAndGetId on its batch counter once a number has been accepted.
            if (selectedItm.Items.Item_groups.BatchNumbering == "Type")
            {
                selectedItm.Items.Item_groups.BatchSequence = InventoryPlus.Library.Utility.Instance.RunUpdateAndGetId(selectedItm.Items.Item_groups.BatchCounter);
            }
        }

        /// <summary>
        /// Adds every line of a chosen bill of materials: Required lines go to the source grid and
        /// Produced lines to the target grid. Each line goes through AddSourceItem or AddTargetItem
        /// first, so stock prompts and batch dialogs still apply, and the quantity is rewritten
        /// only if that add succeeded.
        /// </summary>
        private void btnAddBOM_Click(object sender, RoutedEventArgs e)
        {
            BOMAddNew bom = new BOMAddNew();
            bom.ShowDialog();
            if (bom.IsBOMSelected == false)
                return;

            long selectedBOMID = StringUtils.Val(bom.cmbBOM.EditValue);
            // Both the BOM id and the multiplier are read through StringUtils.Val into longs; a
            // line quantity of 2.5 with a multiplier of 4 gives Qty 10.
            long qty = StringUtils.Val(bom.txtQty.EditValue);

            foreach (BOM_Details bomLine in Vm.BOMDetailColl.Where(s => s.BOMId == selectedBOMID))
            {
                if (bomLine.BOM_Type == (long)BOMType.Required)
                {
                    if (this.AddSourceItem(bomLine.ItemCode) == true && Vm.StockLedgerSource.Count > 0)
                    {
                        // The row just added is taken as the last entry in the collection; its
                        // quantity replaces the default, including a batch's closing quantity for
                        // fixed-asset rows. Amount is recomputed to match, and FieldName takes the
                        // line's BatchCode.
                        var added = Vm.StockLedgerSource[Vm.StockLedgerSource.Count - 1];
                        added.Qty = bomLine.Quantity * qty;
                        added.Amount = (added.Qty ?? 0) * (added.UnitRate ?? 0);

                        added.FieldName = bomLine.BatchCode;

                    }
                }
                if (bomLine.BOM_Type == (long)BOMType.Produced)
                {
                    if (this.AddTargetItem(bomLine.ItemCode) == true && Vm.StockLedgerTarget.Count > 0)
                    {
                        var added = Vm.StockLedgerTarget[Vm.StockLedgerTarget.Count - 1];
                        added.Qty = bomLine.Quantity * qty;
                        added.Amount = (added.Qty ?? 0) * (added.UnitRate ?? 0);

                        added.FieldName = bomLine.BatchCode;

                    }
                }
            }
        }

        /// <summary>
        /// Looks up a journal by the number and date in the header boxes. When none is found, the
        /// header date is put back; otherwise the delete button appears and batch columns are shown
        /// on whichever grid holds fixed-asset rows.
        /// </summary>
        private void LoadJournal()
        {
            grdSource.Columns["BatchNo"].Visible = false;
            grdSource.Columns["MfgDate"].Visible = false;

            // Kept so that a failed FindJournal leaves the header date as it was before the
            // search.
            var dateString = Vm.SelectedStockheader.m_Date;

            if (!Vm.FindJournal(StringUtils.Val(txtNumber.EditValue), StringUtils.cStrDate(txtDate)))
            {
                Vm.SelectedStockheader.m_Date = dateString;
                return;
            }

            grdTarget.Columns["MfgDate"].Visible = false;
            grdTarget.Columns["BatchNo"].Visible = false;
            btnDeleteTransaction.Visibility = Visibility.Visible;

            foreach (Stock_Register_Ledger stkSource in Vm.StockLedgerSource)
            {
                // Each row's item is fetched again by LedgerCode to read its group state; only
                // fixed-asset rows switch the batch, manufacturing and expiry columns on.
                if (ServiceFactory.Inventory.GetItemById(stkSource.LedgerCode).Item_groups.GroupState != (long)GroupType.FIXED_ASSET)
                {
                    continue;
                }
                grdSource.Columns["BatchNo"].Visible = true;
                grdSource.Columns["MfgDate"].Visible = true;
                grdSource.Columns["ExpDate"].Visible = true;
            }

            foreach (Stock_Register_Ledger stkTarget in Vm.StockLedgerTarget)
            {
                if (ServiceFactory.Inventory.GetItemById(stkTarget.LedgerCode).Item_groups.GroupState == (long)GroupType.FIXED_ASSET)
                {
                    grdTarget.Columns["BatchNo"].Visible = true;
                    grdTarget.Columns["MfgDate"].Visible = true;
                    grdTarget.Columns["ExpDate"].Visible = true;
                }
                // The OtherCharge column appears only when some target row carries a positive
                // charge.
                if (stkTarget.OtherCharge > 0)
                {
                    grdTarget.Columns["OtherCharge"].Visible = true;
                }
            }
        }

        private void txtNumber_Page_Changed(object sender, RoutedEventArgs e)
        {
            LoadJournal();
        }

        /// <summary>
        /// Asks for confirmation, reloads shared data through PreloadAsync, and only then resets
        /// the page; the await keeps RefreshScreen from running before the preload finishes.
        /// </summary>
        private async void BtnRefresh_Click(object sender, RoutedEventArgs e)
        {
            if (MessageBox.Show("Are you sure you want to refresh", MiscResources.APP_TITLE, MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No)
            {
                return;
            }
            await InventoryPlus.Library.Utility.Instance.PreloadAsync();
            RefreshScreen();


        }
        /// <summary>
        /// Hides the delete button, which LoadJournal and btnTransaction_Click show again once a
        /// saved journal is loaded, then resets the journal in the view model and puts focus on the
        /// number box.
        /// </summary>
        public void RefreshScreen()
        {
            btnDeleteTransaction.Visibility = Visibility.Collapsed;
            Vm.RefreshJournal();
            txtNumber.Focus();

        }
        /// <summary>
        /// Pending grid edits are committed first so the view model sees the typed values. Nothing
        /// happens, with no message, unless both grids hold at least one row. A journal that is not
        /// new goes to Save(2) under the ModifyJournal right; otherwise Save(1) runs under
        /// SaveJournal. Each path asks for confirmation and ends with RefreshScreen.
        /// </summary>
        private void Save_Click(object sender, RoutedEventArgs e)
        {
            grdSource.View.CommitEditing();
            grdTarget.View.CommitEditing();

            if (Vm.StockLedgerSource == null || Vm.StockLedgerSource.Count == 0)
            {
                return;
            }
            if (Vm.StockLedgerTarget == null || Vm.StockLedgerTarget.Count == 0)
            {
                return;
            }

            if (Vm.SelectedStockheader != null && Vm.IsNew == false)
            {
                if (AccessControlService.Instance.IsGranted(AccessRights.ModifyJournal) == false)
                {
                    MessageBox.Show(AccessPolicy.MESSAGE_ACCESS_DENIED,
                                AccessPolicy.TITLE_ACCESS_DENIED, MessageBoxButton.OK, MessageBoxImage.Warning);
                    return;
                }

                if (MessageBox.Show(MiscResources.CONTINUE + "Modify Stock Journal #" + Vm.SelectedStockheader.m_RowId.ToString(),
                                MiscResources.APP_TITLE, MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No)
                {
                    return;
                }

                Vm.Save(2);
                MessageBox.Show(MiscResources.RECORD_MODIFIED, MiscResources.TITLE_INFORMATION);
                RefreshScreen();
                return;
            }

            if (AccessControlService.Instance.IsGranted(AccessRights.SaveJournal) == false)
            {
                MessageBox.Show(AccessPolicy.MESSAGE_ACCESS_DENIED,
                            AccessPolicy.TITLE_ACCESS_DENIED, MessageBoxButton.OK, MessageBoxImage.Warning);
                return;
            }

            if (MessageBox.Show("Save Stock Journal?",
                            MiscResources.APP_TITLE, MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No)
            {
                return;
            }

            Vm.Save(1);
            MessageBox.Show(MiscResources.RECORD_SAVED, MiscResources.TITLE_INFORMATION);
            RefreshScreen();



        }
        /// <summary>
        /// Works only on a journal that is not new, needs the ModifyJournal right, and calls
        /// Save(3) after a confirmation whose default answer is No.
        /// </summary>
        private void btnDelete_Click(object sender, RoutedEventArgs e)
        {
            if (Vm.IsNew)
            {
                return;
            }
            if (AccessControlService.Instance.IsGranted(AccessRights.ModifyJournal) == false)
            {
                MessageBox.Show(AccessPolicy.MESSAGE_ACCESS_DENIED,
                            AccessPolicy.TITLE_ACCESS_DENIED, MessageBoxButton.OK, MessageBoxImage.Warning);
                return;
            }
            if (MessageBox.Show(MiscResources.ITEM_DELETE_INFO + " #" + Vm.SelectedStockheader.m_RowId.ToString(),
                                MiscResources.TITLE_CONFIRM, MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.No) == MessageBoxResult.No)
            {
                return;
            }
            Vm.Save(3);
            MessageBox.Show(MiscResources.RECORD_DELETED, MiscResources.TITLE_INFORMATION);
            RefreshScreen();



        }

        /// <summary>
        /// Source rows can be edited only when they are fixed-asset rows; opening an editor on any
        /// other row is cancelled. The row is taken from the grid's current item, not from the
        /// event.
        /// </summary>
        private void grdSource_ShowingEditor(object sender, ShowingEditorEventArgs e)
        {
            var stkSource = grdSource.CurrentItem as Stock_Register_Ledger;
            if (stkSource.IsFixedAsset() == false)
            {
                e.Cancel = true;
                return;
            }
        }
        /// <summary>
        /// Rejects a quantity above the current source row's QtyCBF: with QtyCBF 12, an entry of 15
        /// fails with the in-stock message showing 12. Rows created with 999999 in QtyCBF accept
        /// anything up to that value.
        /// </summary>
        private void editingView_ValidateCell(object sender, GridCellValidationEventArgs e)
        {
            if (e.Column.FieldName == "Qty")
            {
                var stkSource = grdSource.CurrentItem as Stock_Register_Ledger;

                if (e.Value.Val() > stkSource.QtyCBF.Val())
                {
                    e.ErrorContent = "You are trying to enter higher value than your stock. In stock: " + (stkSource.QtyCBF ?? 0).ToString();
                    e.IsValid = false;
                }
            }
        }

        /// <summary>
        /// Keeps Amount equal to UnitRate times Qty after either one is edited, treating null as 0;
        /// a rate of 7.5 and a quantity of 4 give 30.
        /// </summary>
        private void grdSource_CellValueChanged(object sender, CellValueChangedEventArgs e)
        {
            if (e.Column.FieldName == "Qty" || e.Column.FieldName == "UnitRate")
            {
                var stkSource = e.Row as Stock_Register_Ledger;

                stkSource.Amount = (stkSource.UnitRate ?? 0) * (stkSource.Qty ?? 0);
            }
        }
        /// <summary>
        /// Same Amount rule as the source grid, applied to target rows.
        /// </summary>
        private void grdTarget_CellValueChanged(object sender, CellValueChangedEventArgs e)
        {
            if (e.Column.FieldName == "Qty" || e.Column.FieldName == "UnitRate")
            {
                var stkTarget = e.Row as Stock_Register_Ledger;

                stkTarget.Amount = (stkTarget.UnitRate ?? 0) * (stkTarget.Qty ?? 0);
            }
        }

        /// <summary>
        /// Opens the transaction picker. When a header with a positive row id is selected
        /// afterwards, the delete button appears and batch columns come back on each grid that
        /// holds a row with a batch number; the columns are hidden first so a journal without
        /// batches does not keep them.
        /// </summary>
        private void btnTransaction_Click(object sender, RoutedEventArgs e)
        {
            StockRegisterTransaction stockRegister = new StockRegisterTransaction() { StockregisterType = StockRegisterType.CASH };
            stockRegister.ShowDialog();
            txtParticular.Focus();
            grdSource.Columns["MfgDate"].Visible = false;
            grdTarget.Columns["BatchNo"].Visible = false;
            grdTarget.Columns["MfgDate"].Visible = false;

            if (Vm.SelectedStockheader.m_RowId <= 0)
            {
                return;
            }
            btnDeleteTransaction.Visibility = Visibility.Visible;

            if (Vm.StockLedgerSource.Count(s => !String.IsNullOrEmpty(s.BatchNo)) > 0)
            {
                grdSource.Columns["BatchNo"].Visible = true;
                grdSource.Columns["MfgDate"].Visible = true;
                grdSource.Columns["ExpDate"].Visible = true;
            }
            if (Vm.StockLedgerTarget.Count(s => !String.IsNullOrEmpty(s.BatchNo)) > 0)
            {
                grdTarget.Columns["BatchNo"].Visible = true;
                grdTarget.Columns["MfgDate"].Visible = true;
                grdTarget.Columns["ExpDate"].Visible = true;
            }
        }

        /// <summary>
        /// Paints the BatchNo cell light coral for a fixed-asset target row that has no batch
        /// number yet, when its group is batch-wise with generation mode "3". Handled is set for
        /// every BatchNo background request, coloured or not.
        /// </summary>
        private void grdTarget_CustomCellAppearance(object sender, CustomCellAppearanceEventArgs e)
        {
            if (e.Property == System.Windows.Documents.TextElement.BackgroundProperty && e.Column.FieldName == "BatchNo")
            {
                Stock_Register_Ledger entity = (Stock_Register_Ledger)grdTarget.GetRow(e.RowHandle);
                if (entity != null && entity.IsFixedAsset() == true && String.IsNullOrEmpty(entity.BatchNo))
                {
                    // The item and its group are fetched from the service each time a matching
                    // BatchNo cell is painted.
                    var selectedItem = ServiceFactory.Inventory.GetItemById(entity.LedgerCode);
                    var itmGrp = ServiceFactory.Inventory.GetItemsGroupById(selectedItem.GroupCode);
                    if (itmGrp != null && itmGrp.IsBatchWise && itmGrp.BatchGenerationMode == "3")
                    {
                        e.Result = System.Windows.Media.Brushes.LightCoral;
                    }
                }
                e.Handled = true;
            }
        }



    }
}
