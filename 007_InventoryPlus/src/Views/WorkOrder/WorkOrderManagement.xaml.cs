/*
 * Runs the work order screen, which has two editable grids: source lines (StockLedgerSource) and
 * target lines (StockLedgerTarget), both held by the shared WorkOrderViewModel that is also the
 * page's DataContext. Picking an item in either combo box goes through IsItemSelected (source) or
 * IsItemSelected2 (target). These look up the item and its group, apply stock, batch and serial
 * rules, and append a Stock_Register_Ledger line built by GetStockRegisterLedger. Estimation
 * import and BOM insertion reuse the same two methods, then adjust the quantity on the line just
 * appended. ConfigureService is called after the target lines change, to attach service schedules
 * and update the service and linked-document panels. The toolbar handlers find, save, update and
 * delete an order through Vm. They are gated by access rights and confirmation boxes, and each of
 * them resets the delete button and focus afterwards.
 */
using Business.Data;

using DevExpress.Xpf.Core;
using DevExpress.Xpf.Editors;
using DevExpress.Xpf.Editors.Settings;
using DevExpress.Xpf.Grid;
using DevExpress.Xpf.LayoutControl;

using InventoryPlus.Library;
using InventoryPlus.Service;
using InventoryPlus.ViewModel;
using InventoryPlus.Views.CustomControl;
using InventoryPlus.Views.Sales;

using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.Linq;
using System.Threading;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Markup;

namespace InventoryPlus.Views.WorkOrder
{
    /// <summary>
    /// Interaction logic for WorkOrderManagement.xaml
    /// </summary>
    public partial class WorkOrderManagement : Page
    {
        #region Fields     
        /// <summary>
        /// Created on the first estimation import and reused afterwards, so the pending-orders
        /// checkbox is hidden only once and the dialog keeps its state between imports.
        /// </summary>
        private EstimationTransaction estTransaction = null;
        private InventoryPlus.ViewModel.WorkOrderViewModel vm;
        #endregion
        #region Properties       
        /// <summary>
        /// The setter is private and is assigned only in the constructor, so XAML bindings and this
        /// code-behind always work on the same view model instance.
        /// </summary>
        public WorkOrderViewModel Vm
        {
            get
            {
                return vm;
            }
            private set
            {
                vm = value;
            }
        }
        #endregion
        /// <summary>
        /// The view model comes from ViewModelFactory and becomes the DataContext before the Loaded
        /// handler is attached, so bindings resolve before any settings-based column work runs.
        /// </summary>
        public WorkOrderManagement()
        {
            InitializeComponent();
            Vm = ViewModelFactory.GetWorkOrderViewModel();
            this.DataContext = Vm;
            Loaded += WorkOrderManagement_Loaded;
        }

        /// <summary>
        /// Applies company settings to the date range and grid columns, loads the view model,
        /// rebuilds the screen and preselects a default customer, in that order.
        /// </summary>
        private void WorkOrderManagement_Loaded(object sender, RoutedEventArgs e)
        {
            // Sets the page language from the current culture so bound dates and numbers are
            // formatted the way the user's regional settings expect.
            this.Language = XmlLanguage.GetLanguage(CultureInfo.CurrentCulture.IetfLanguageTag);

            txtDate.MinValue = GlobalVariables.Instance.FinancialYearStart;
            // The upper bound is moved to 23:59 of the last financial-year day, so entries made
            // any time on that final day are still accepted.
            txtDate.MaxValue = GlobalVariables.Instance.FinancialYearEnd.Date.AddHours(23).AddMinutes(59);

            // The Purchase_Rate column on the target grid is shown only when the last purchase
            // cost setting is on, which matches the rate GetStockRegisterLedger picks.
            if (!GlobalVariables.Instance.CompanySettings.UseLastPurchaseCost)
                grdTarget.Columns["Purchase_Rate"].Visible = false;

            // With multi-location on, both grids show the Location column; otherwise the location
            // picker and its separator are hidden, and Vm.selectedLocation stays whatever the view
            // model sets.
            if (GlobalVariables.Instance.CompanySettings.EnableMultiLocation)
            {
                grdSource.Columns["Location"].Visible = true;
                grdTarget.Columns["Location"].Visible = true;
            }
            else
            {
                cmbLocations.Visibility = Visibility.Collapsed;
                seperatorLocations.Visibility = Visibility.Collapsed;
            }

            // RefreshScreen follows the view model's own load step, so the report layout, journal,
            // custom fields, labels and customer list are rebuilt on top of freshly loaded data.
            Vm.onLoad();
            RefreshScreen();

            // Preselects the first cash ledger as the customer; if there are no cash ledgers, the
            // null-conditional leaves the selection null.
            cmbCustomer.SelectedCustomerId = ServiceFactory.Accounting.GetCashLedgers(false).FirstOrDefault()?.Id;

            txtNumber.Focus();
        }

        /// <summary>
        /// Applies renamed labels and saved column settings. Only entries whose Label_Text differs
        /// from Default_Label count as a rename, and DefaultIfEmpty("") makes the result an empty
        /// string when none exists, so the XAML header is kept in that case.
        /// </summary>
        private void LabelStoreProvideValue()
        {
            UiHelper.UpdateLabelLayout(this);

            string sales = (from s in ServiceFactory.MasterData.GetLabelInfo(false)
                            where s.Module == "LABEL_TRANSSOURCE" && s.Default_Label != s.Label_Text
                            select s.Label_Text).DefaultIfEmpty("").FirstOrDefault();
            string stock = (from s in ServiceFactory.MasterData.GetLabelInfo(false)
                            where s.Module == "LABEL_TRANSTARGET" && s.Default_Label != s.Label_Text
                            select s.Label_Text).DefaultIfEmpty("").FirstOrDefault();

            if (!string.IsNullOrEmpty(sales))
                tbSource.Header = sales;

            if (!string.IsNullOrEmpty(stock))
                tbDestination.Header = stock;
            
            // Column settings are applied after the header changes, to both grids, so stored
            // widths and visibility override the defaults set earlier in the load.
            UiHelper.ApplyColumnSettings(grdSource);
            UiHelper.ApplyColumnSettings(grdTarget);
        }

        /// <summary>
        /// Loads the custom field definitions into the view model and builds matching editors in
        /// lcPanelField. The grid's Custom_Fields columns and the More menu are switched on only
        /// when at least one detail field exists, and nothing here ever hides them.
        /// </summary>
        private void ConfigureCustomFieldDetails()
        {
            Vm.LoadCustomFields();

            if (Vm.CustomfieldDetailsColl.Count > 0)
            {
                grdSource.Columns["Custom_Fields"].Visible = true;
                grdTarget.Columns["Custom_Fields"].Visible = true;
                mnuMore.IsVisible = true;
            }

            // The three strings are the name prefixes the helper uses for the generated text box,
            // grid and label controls.
            InventoryPlus.Library.Utility.Instance.BindFieldControls(lcPanelField, Vm.CustomfieldHeaderColl, "txt", "grd", "lbl");
        }

        /// <summary>
        /// Handles a pick in the source item combo. A null value or an id of zero or below does
        /// nothing beyond the early checks.
        /// </summary>
        private void cmbItemsSource_EditValueChanged(object sender, EditValueChangedEventArgs e)
        {			
            if (cmbItemsSource.EditValue == null) return;
            long Id = Convert.ToInt64(cmbItemsSource.EditValue);

            if (Id > 0)
            {
                // Shows the full item in the editor without raising this handler again.
                cmbItemsSource.SetTextWithoutEvent(ServiceFactory.Inventory.GetItemById(Id));
            }
            // When IsItemSelected adds no line (unknown item, refused stock warning, no batch
            // chosen), the combo keeps its text; on success it is cleared and refocused so the
            // next item can be picked straight away.
            if (cmbItemsSource.GetEditValue() == null || !IsItemSelected(Id)) return;

            cmbItemsSource.SetTextWithoutEvent(null);
            e.Handled = true;
            cmbItemsSource.Focus();
        }

        /// <summary>
        /// Same flow as the source combo, but the line goes to the target grid through
        /// IsItemSelected2.
        /// </summary>
        private void cmbItemsTarget_EditValueChanged(object sender, EditValueChangedEventArgs e)
        {
            if (cmbItemsTarget.EditValue == null) return;
            long Id = Convert.ToInt64(cmbItemsTarget.EditValue);

            if (Id > 0)
            {
                cmbItemsTarget.SetTextWithoutEvent(ServiceFactory.Inventory.GetItemById(Id));
            }
            if (cmbItemsTarget.GetEditValue() == null || !IsItemSelected2(Id)) return;

            cmbItemsTarget.SetTextWithoutEvent(null);
            e.Handled = true;
            cmbItemsTarget.Focus();
        }
        
        /// <summary>
        /// Appends a source line for the item and returns whether the pick succeeded. Batch items
        /// take their values from a chosen batch. Merchandise goes through stock and reorder
        /// checks. NonStock items are added with no stock limit. For any other group type no line
        /// is added, but the method still returns true.
        /// </summary>
        private bool IsItemSelected(long Id)
        {
            UiHelper.BeginBusyCheck();
            var selectedItem = RepositoryServiceRouter.Instance.GetItemById(Id);
            if (selectedItem == null) return false;

            var itemGroup = ServiceFactory.Inventory.GetItemsGroupById(selectedItem.Item_Group_Id);
            // The item's Item_Type is overwritten with its group's type, so the ledger line that
            // holds this item object carries the group classification.
            selectedItem.Item_Type = itemGroup.Group_Type;

            if (itemGroup.Group_Type == (int)ItemGroupTypes.Batch)
            {
                // For batch items the user picks one batch row from a dialog, and the new line
                // takes that batch's quantity, rate and expiry. If no batch has a positive
                // balance, or the dialog is closed without a choice, no line is added, but the
                // batch columns are still shown and the method returns false.
                Sales_Ledger stockSelected = SelectItemFromStockByBatch(selectedItem, itemGroup.Has_Expirables ?? false);
                if (stockSelected != null)
                {
                    // GetStockRegisterLedger supplies the item defaults; the fields below replace
                    // them with the chosen batch row's values.
                    Stock_Register_Ledger DSR = GetStockRegisterLedger(selectedItem);
                    DSR.Inventory_Ledger_Id = stockSelected.Id;
                    DSR.Batch_No = stockSelected.Batch_No;
                    DSR.Expire_Date = stockSelected.Expire_Date;
                    DSR.Serial_No = stockSelected.Serial_No;
                    DSR.Remarks = stockSelected.Remarks;
                    DSR.Quantity = stockSelected.Quantity;
                    // Stock equals the batch quantity, so grdSource_ValidateCell caps edits at
                    // that batch. For example, a batch of 12 starts the line at 12, and typing 15
                    // is rejected.
                    DSR.Stock = stockSelected.Quantity;
                    DSR.Retail_Rate = stockSelected.Retail_Rate;
                    DSR.Purchase_Rate = stockSelected.Wac_Rate;
                    DSR.Avg_Cost = stockSelected.Avg_Cost ?? 0;
                    DSR.Group_Type = itemGroup.Group_Type;
                    DSR.Unit_Type_Name = InventoryPlus.Library.Utility.Instance.GetUnitTypeName(DSR.Unit_Type_Id);
                    DSR.Units = ServiceFactory.Inventory.GetUnitType(false).Where(s => s.Id == DSR.Unit_Type_Id).Select(s => s.UnitType).FirstOrDefault();
                    Vm.StockLedgerSource.Add(DSR);
                }
                // The batch columns are turned on even when no batch was picked, and
                // FindEstimation is the place that resets them.
                grdSource.Columns["Batch_No"].Visible = true;
                grdSource.Columns["Stock"].Visible = true;
                if (itemGroup.Has_Expirables ?? false)
                    grdSource.Columns["Expire_Date"].Visible = true;
                if (stockSelected == null)
                    return false;
            }

            if (itemGroup.Group_Type == (int)ItemGroupTypes.Merchandise)
            {
                // Reads the stock balance for the current branch and the selected location; this
                // value becomes the line's Stock through selectedItem.Quantity.
                decimal qty = RepositoryServiceRouter.Instance.GetStockByQty(Library.Utility.CurrentBranchId, selectedItem, Library.Utility.Instance.GetSelectedItemId(Vm.selectedLocation));
                selectedItem.Quantity = qty;
                // With zero or negative stock, the quantity warnings setting decides the outcome.
                // When it is on, the user gets a Yes/No box that defaults to No, and only Yes
                // continues. When it is off, a plain warning is shown and the pick always fails.
                if (qty <= 0)
                {
                    if (GlobalVariables.Instance.CompanySettings.DisplayQuantityWarnings)
                    {
                        string[] message =
                        {
                            InventoryPlus.Resources.Messages.msg221,
                            ": ",
                            selectedItem.Item_Name,
                            Environment.NewLine,
                            InventoryPlus.Resources.Messages.msg222
                        };
                        if (MessageBox.Show(string.Concat(message), InventoryPlus.Resources.Messages.Warning, MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.No) == MessageBoxResult.No)
                        {
                            cmbItemsSource.Focus();
                            return false;
                        }
                    }
                    else
                    {
                        MessageBox.Show(InventoryPlus.Resources.Messages.msg221, selectedItem.Item_Name, MessageBoxButton.OK, MessageBoxImage.Warning);
                        cmbItemsSource.Focus();
                        return false;
                    }
                }
                // The reorder check only informs the user and never stops the pick. For example,
                // with a reorder level of 5 and a balance of 3, the box shows both numbers and the
                // line is still added.
                if (selectedItem.Reorder_Level.HasValue && qty <= selectedItem.Reorder_Level.Value)
                {
                    if (GlobalVariables.Instance.CompanySettings.DisplayReorderWarnings)
                    {
                        string[] message2 =
                        {
                            InventoryPlus.Resources.Messages.StkBalanceValidationWOrder,
                            Environment.NewLine,
                            InventoryPlus.Resources.Messages.msgReorderLevel,
                            ": ",
                            selectedItem.Reorder_Level.ToString(),
                            Environment.NewLine,
                            InventoryPlus.Resources.Messages.msgStockBalance,
                            ": ",
                            qty.ToString()
                        };
                        MessageBox.Show(string.Concat(message2), InventoryPlus.Resources.Messages.msgCaption2, MessageBoxButton.OK, MessageBoxImage.Warning);
                    }
                }
                Stock_Register_Ledger transaction = GetStockRegisterLedger(selectedItem);
                transaction.Group_Type = itemGroup.Group_Type;
                // This is reached with zero or negative stock only after the user answered Yes.
                // Stock is raised to 999999 so the grid's quantity check does not reject the line.
                if (qty <= 0)
                {
                    if (GlobalVariables.Instance.CompanySettings.DisplayQuantityWarnings)
                    {
                        transaction.Stock = 999999;
                    }
                }
                Vm.StockLedgerSource.Add(transaction);
            }

            // NonStock lines always get Stock 999999, so the source grid's quantity check never
            // limits them.
            if (itemGroup.Group_Type == (int)ItemGroupTypes.NonStock)
            {
                selectedItem.Quantity = 1;
                Stock_Register_Ledger transaction = GetStockRegisterLedger(selectedItem);
                transaction.Stock = 999999;
                transaction.Group_Type = itemGroup.Group_Type;
                Vm.StockLedgerSource.Add(transaction);
            }

            return true;
        }
        
        /// <summary>
        /// Appends a target line without any stock check, then applies batch, expiry and serial
        /// column rules and service setup. It returns false only when the item id is not found.
        /// </summary>
        private bool IsItemSelected2(long Id)
        {
            UiHelper.BeginBusyCheck();
            var selectedItem = RepositoryServiceRouter.Instance.GetItemById(Id);
            if (selectedItem == null) return false;

            var itemGroup = ServiceFactory.Inventory.GetItemsGroupById((long)selectedItem.Item_Group_Id);
            selectedItem.Item_Type = itemGroup.Group_Type;

            Stock_Register_Ledger transaction = GetStockRegisterLedger(selectedItem);
            transaction.Group_Type = itemGroup.Group_Type;
            // The line is added to the collection before batch numbering, so the batch label or
            // dialog result is written onto the line already shown in the grid.
            Vm.StockLedgerTarget.Add(transaction);

            if (itemGroup.Group_Type == (int)ItemGroupTypes.Batch)
            {
                // Groups that generate batch labels get an automatic label when the line has none;
                // BuildItemLabel gets an empty extra text and 0 as its last argument.
                if (itemGroup.Generate_Batch_Label)
                {
                    if (string.IsNullOrWhiteSpace(transaction.Batch_No))
                    {
                        transaction.Batch_No = InventoryPlus.Library.Utility.Instance.BuildItemLabel(itemGroup, selectedItem, "", 0);
                    }
                }
                // The attributes dialog is offered only when the line still has no batch number,
                // so an automatic label from the step above takes precedence.
                if (itemGroup.Has_Attributes)
                {
                    if (string.IsNullOrWhiteSpace(transaction.Batch_No))
                    {
                        GenerateBatchNumber(transaction);
                    }
                }
                grdTarget.Columns["Batch_No"].Visible = true;
                grdTarget.Columns["Stock"].Visible = true;
            }

            if (itemGroup.Has_Expirables ?? false)
                grdTarget.Columns["Expire_Date"].Visible = true;

            // Serial_No is made visible and listed in the column chooser only the first time a
            // serial-numbered item is added; after that the check is skipped.
            if (!grdTarget.Columns["Serial_No"].Visible && itemGroup.Has_Serial_Numbers)
            {
                grdTarget.Columns["Serial_No"].ShowInColumnChooser = true;
                grdTarget.Columns["Serial_No"].Visible = true;
            }

            // Passing the new line lets ConfigureService attach a service schedule to it before
            // recounting the service lines.
            ConfigureService(transaction);
            return true;
        }

        /// <summary>
        /// Asks for attribute values and stores the batch number the dialog builds. The method
        /// returns without change if the order is not new and the line already has an issued
        /// quantity, if a batch number already exists, if the group has no attributes, or if the
        /// dialog is cancelled or returns an empty number.
        /// </summary>
        private void GenerateBatchNumber(Stock_Register_Ledger selectedItm)
        {
            // The line may not hold the item object yet, so it is loaded by Item_Id before the
            // group settings below are read.
            if (selectedItm.Item == null)
                selectedItm.Item = ServiceFactory.Inventory.GetItemById(selectedItm.Item_Id);

            if (!Vm.IsNew && (selectedItm.Issued_Quantity ?? 0) != 0) return;
            if (!string.IsNullOrEmpty(selectedItm.Batch_No)) return;
            if (!selectedItm.Item.Item_Groups.Has_Attributes) return;

            AttributesDialog dlg = new AttributesDialog();
            dlg.Initialize(selectedItm.Item.Item_Groups, selectedItm.Item, "");
            bool? result = dlg.ShowDialog();
            if (!result.GetValueOrDefault()) return;
            if (string.IsNullOrEmpty(dlg.GeneratedBatchNumber)) return;

            selectedItm.Batch_No = dlg.GeneratedBatchNumber;
            // Under sequential numbering, the group's Last_Batch_Number is set to the value
            // returned for the group id, so the next generated number continues from it.
            if (selectedItm.Item.Item_Groups.Batch_Numbering == "Sequential")
            {
                selectedItm.Item.Item_Groups.Last_Batch_Number = InventoryPlus.Library.Utility.Instance.RunUpdateAndGetId(selectedItm.Item.Item_Groups.Id);
            }
        }

        /// <summary>
        /// Returns the batch row the user picks, or null. It returns null straight away when the
        /// repository gives no batch rows for this branch and location, and also when the dialog is
        /// closed without a choice.
        /// </summary>
        private Sales_Ledger SelectItemFromStockByBatch(Items selectedItem, bool displayExpireDate)
        {
            selectedItem.Display_Expire_Date = displayExpireDate;
            List<Sales_Ledger> stockList = RepositoryServiceRouter.Instance.GetStockByBatch(Library.Utility.CurrentBranchId, selectedItem, null, "Batch", "", "", Library.Utility.Instance.GetSelectedItemId(Vm.selectedLocation));
            if (stockList == null || stockList.Count == 0)
            {
                return null;
            }

            BatchStock batchWindow = new BatchStock() { DisplayExpireDate = displayExpireDate };
            batchWindow.DataContext = Vm;
            // Only rows with a positive Balance_Qty (null counts as 0) are listed, so a list where
            // every balance is zero opens an empty dialog.
            batchWindow.stockLedgerColl = stockList.Where(s => (s.Balance_Qty ?? 0) > 0).ToList();
            batchWindow.Title = InventoryPlus.Resources.Messages.msgSelectBatch + "Batch" + selectedItem.Item_Name;
            batchWindow.ShowDialog();
            return batchWindow.SelectedRow;
        }

        /// <summary>
        /// Builds a new line for one unit of the item. Value is the retail rate times 1, so a
        /// selling price of 250 gives a Value of 250. Stock is copied from selectedItem.Quantity,
        /// which callers set before calling.
        /// </summary>
        private Stock_Register_Ledger GetStockRegisterLedger(Items selectedItem)
        {
            Stock_Register_Ledger transaction = new Stock_Register_Ledger();
            transaction.Location = Vm.selectedLocation;
            transaction.Item_Id = selectedItem.Id;
            transaction.Item_Name = selectedItem.Item_Name + " - " + selectedItem.Item_Code;
            transaction.Quantity = 1;
            transaction.Retail_Rate = selectedItem.Selling_Retail;

            // The purchase rate follows the same setting that controls the Purchase_Rate column; a
            // missing rate becomes 0.
            if (GlobalVariables.Instance.CompanySettings.UseLastPurchaseCost)
                transaction.Purchase_Rate = selectedItem.Last_Purchase_Rate ?? 0;
            else
                transaction.Purchase_Rate = selectedItem.Avg_Cost ?? 0;
            transaction.Avg_Cost = selectedItem.Avg_Cost ?? 0;

            transaction.Stock = selectedItem.Quantity;
            // Is_New marks the line as added in this session, which grdSource_ShowingEditor
            // requires before it allows editing.
            transaction.Is_New = true;
            transaction.Item = selectedItem;
            transaction.Remarks = selectedItem.Description;
            transaction.Value = (transaction.Retail_Rate ?? 0) * (transaction.Quantity ?? 0);
            transaction.Unit_Type_Name = InventoryPlus.Library.Utility.Instance.GetUnitTypeName(transaction.Unit_Type_Id);
            // DefaultIfEmpty("") gives an empty unit name instead of null when no unit type
            // matches.
            transaction.Units = ServiceFactory.Inventory.GetUnitType(false).Where(s => s.Id == transaction.Unit_Type_Id).Select(s => s.UnitType).DefaultIfEmpty("").FirstOrDefault();
            return transaction;
        }

        #region TransactionButtons

        /// <summary>
        /// Loads the work order with the number and date typed in, then sets up the columns for its
        /// lines. The batch and stock columns are hidden first so settings from a previous order do
        /// not carry over. If the lookup fails, the method stops with them hidden.
        /// </summary>
        private void FindEstimation(object sender, RoutedEventArgs e)
        {
            grdSource.Columns["Batch_No"].Visible = false;
            grdSource.Columns["Stock"].Visible = false;
            grdTarget.Columns["Batch_No"].Visible = false;
            grdTarget.Columns["Stock"].Visible = false;

            if (!Vm.FindWorkOrderDetails(Convert.ToInt64(txtNumber.EditValue), txtDate.DateTime))
            {
                return;
            }

            btnDeleteTransaction.Visibility = Visibility.Visible;

            foreach (var stk in Vm.StockLedgerSource)
            {
                if (stk.Expire_Date.HasValue)
                    grdSource.Columns["Expire_Date"].Visible = true;

                // A line counts as a batch line when the cached item list has an item with the
                // same id whose Item_Type is Batch.
                bool isBatchItem = ServiceFactory.Inventory.GetAllItems(false).Any(i => i.Id == stk.Item_Id && i.Item_Type == (int)ItemGroupTypes.Batch);
                if (isBatchItem)
                {
                    grdSource.Columns["Batch_No"].Visible = true;
                    grdSource.Columns["Stock"].Visible = true;
                }
            }

            foreach (var stk in Vm.StockLedgerTarget)
            {
                if (stk.Expire_Date.HasValue)
                    grdTarget.Columns["Expire_Date"].Visible = true;

                // Additional_Cost is shown only when at least one target line has a positive
                // value; it is never hidden here.
                if (stk.Additional_Cost > 0)
                    grdTarget.Columns["Additional_Cost"].Visible = true;

                bool isBatchItem = ServiceFactory.Inventory.GetAllItems(false).Any(i => i.Id == stk.Item_Id && i.Item_Type == (int)ItemGroupTypes.Batch);
                if (isBatchItem)
                {
                    grdTarget.Columns["Batch_No"].Visible = true;
                    grdTarget.Columns["Stock"].Visible = true;
                }
            }

            // Passing null recounts the service lines and updates the linked-document panels
            // without creating a new schedule.
            ConfigureService(null);
        }

        /// <summary>
        /// After the user confirms, reloads items and then accounts, one after the other with true
        /// as the first argument, and rebuilds the screen. Because this is an async void handler,
        /// exceptions are not returned to a caller.
        /// </summary>
        private async void RefreshData(object sender, RoutedEventArgs e)
        {
            if (MessageBox.Show(InventoryPlus.Resources.Messages.msgRefreshConfirm, InventoryPlus.Resources.Messages.msgCaption2, MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No)
                return;

            await ServiceFactory.Inventory.LoadAllItemsAsync(true, default(CancellationToken));
            await ServiceFactory.Accounting.LoadAllAccountsAsync(true, default(CancellationToken));
            RefreshScreen();
        }

        /// <summary>
        /// Resets the page to a state with no order loaded. Custom fields are configured before
        /// LabelStoreProvideValue, so the stored column settings are applied after the custom field
        /// columns have been switched on.
        /// </summary>
        public void RefreshScreen()
        {
            btnDeleteTransaction.Visibility = Visibility.Collapsed;
            Vm.BuildReportLayout();
            Vm.RefreshJournal();
            ConfigureCustomFieldDetails();
            LabelStoreProvideValue();
            Vm.LoadAllCustomers();
            txtNumber.Focus();
        }

        /// <summary>
        /// Saves a new order or updates a loaded one. CommitEditing first pushes any cell still
        /// being edited into the line collections, so the emptiness check and the save both see it.
        /// </summary>
        private void SaveWorkOrder(object sender, RoutedEventArgs e)
        {
            grdSource.View.CommitEditing();
            grdTarget.View.CommitEditing();

            // Nothing is saved when both grids are empty and the header has no comments.
            if (Vm.StockLedgerTarget.Count == 0)
            {
                if (Vm.StockLedgerSource.Count == 0)
                {
                    if (string.IsNullOrEmpty(Vm.SelectedWorkOrderheader.Commments))
                        return;
                }
            }

            // A loaded order (IsNew false) needs the ClearTransaction right and an update
            // confirmation. A null header or a new order goes down the add path, which needs
            // AddTransaction.
            if (Vm.SelectedWorkOrderheader != null)
            {
                if (!Vm.IsNew)
                {
                    if (!InventoryPlus.Library.AccessControlService.Instance.IsGranted(Constants.AccessRights.ClearTransaction))
                    {
                        MessageBox.Show(Constants.GrantDeleteMessages.InstanceDelete, InventoryPlus.Resources.Messages.msgCaption3, MessageBoxButton.OK, MessageBoxImage.Information);
                        return;
                    }
                    if (MessageBox.Show(InventoryPlus.Resources.Messages.UpdateConfirm + "Work-Order" + Vm.SelectedWorkOrderheader.Id.ToString(), InventoryPlus.Resources.Messages.msgCaption2, MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No)
                        return;

                    Vm.Save(2);
                    MessageBox.Show(InventoryPlus.Resources.Messages.WorkOrderUpdated, InventoryPlus.Resources.Messages.msgCaption1);
                    btnDeleteTransaction.Visibility = Visibility.Collapsed;
                    txtNumber.Focus();
                    return;
                }
            }

            if (!InventoryPlus.Library.AccessControlService.Instance.IsGranted(Constants.AccessRights.AddTransaction))
            {
                MessageBox.Show(Constants.GrantDeleteMessages.InstanceDelete, InventoryPlus.Resources.Messages.msgCaption3, MessageBoxButton.OK, MessageBoxImage.Information);
                return;
            }
            if (MessageBox.Show(InventoryPlus.Resources.Messages.SaveConfirm, InventoryPlus.Resources.Messages.msgCaption2, MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No)
                return;

            Vm.Save(1);
            MessageBox.Show(InventoryPlus.Resources.Messages.WorkOrderSaved, InventoryPlus.Resources.Messages.msgCaption1);
            btnDeleteTransaction.Visibility = Visibility.Collapsed;
            txtNumber.Focus();
        }

        /// <summary>
        /// Only a loaded order can be deleted, and it needs the ClearTransaction right. The
        /// confirmation box defaults to No, so pressing Enter does not delete.
        /// </summary>
        private void DeleteEstimation(object sender, RoutedEventArgs e)
        {
            if (Vm.IsNew)
                return;

            if (!InventoryPlus.Library.AccessControlService.Instance.IsGranted(Constants.AccessRights.ClearTransaction))
            {
                MessageBox.Show(Constants.GrantDeleteMessages.InstanceDelete, InventoryPlus.Resources.Messages.msgCaption3, MessageBoxButton.OK, MessageBoxImage.Information);
                return;
            }

            var vMesg = MessageBox.Show(InventoryPlus.Resources.Messages.DeleteConfirm + "Work-Order" + Vm.SelectedWorkOrderheader.Id.ToString(), InventoryPlus.Resources.Messages.Warning, MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.No);
            if (vMesg == MessageBoxResult.No)
                return;

            Vm.Save(3);
            MessageBox.Show(InventoryPlus.Resources.Messages.WorkOrderDeleted, InventoryPlus.Resources.Messages.msgCaption1);
            btnDeleteTransaction.Visibility = Visibility.Collapsed;
            txtNumber.Focus();
        }

        /// <summary>
        /// For a loaded order, the options dialog is prefilled with the current number and date and
        /// shows its rename tab; for a new order it opens blank.
        /// </summary>
        private void EstimationOptions(object sender, RoutedEventArgs e)
        {
            var dlg = new WorkOrder_Options();            
            if (!Vm.IsNew)
            {
                dlg.txtOldInvoiceNo.EditValue = txtNumber.EditValue;
                dlg.tbRename.Visibility = Visibility.Visible;
                dlg.txtDate.EditValue = txtDate.EditValue;
            }
            dlg.ShowDialog();
        }

        /// <summary>
        /// After the transaction browser closes, a positive header id means an order is loaded, so
        /// the delete button is shown and the service and linked-document panels are refreshed.
        /// </summary>
        private void TransactionDetails(object sender, RoutedEventArgs e)
        {
            WorkOrderTransaction dlg = new WorkOrderTransaction();
            dlg.ShowDialog();
            if (Vm.SelectedWorkOrderheader.Id > 0)
            {
                btnDeleteTransaction.Visibility = Visibility.Visible;                
                ConfigureService(null);
            }
            lblProcessedBy.Focus();
        }

        /// <summary>
        /// Copies the chosen estimation's number, id, date and ledger account into the work order
        /// header, then rebuilds its lines. The id goes into Inventory_Header_Id, which
        /// ConfigureService uses to show EstimationInfo.
        /// </summary>
        private void ImportEstimation(object sender, RoutedEventArgs e)
        {
            if (estTransaction == null)
            {
                estTransaction = new EstimationTransaction();
                estTransaction.chkShowPendingOrders.Visibility = Visibility.Collapsed;
            }
            estTransaction.ShowDialog();

            if (estTransaction.IsSelected && estTransaction.Vm.SelectedEstimationHeader.Id > 0)
            {
                Vm.SelectedWorkOrderheader.Num_Text = estTransaction.Vm.SelectedEstimationHeader.Num_Text;
                Vm.SelectedWorkOrderheader.Inventory_Header_Id = estTransaction.Vm.SelectedEstimationHeader.Id;
                Vm.SelectedWorkOrderheader.Date = estTransaction.Vm.SelectedEstimationHeader.Date;
                Vm.SelectedWorkOrderheader.LedgerAccountId = estTransaction.Vm.SelectedEstimationHeader.LedgerAccountId;

                List<Estimation_details> transactions = Vm.ImportEstimation(estTransaction.Vm.SelectedEstimationHeader.Id, estTransaction.Vm.SelectedEstimationHeader.Date);

                if (transactions != null && transactions.Count() > 0)
                {
                    foreach (var transaction in transactions)
                    {
                        var item = ServiceFactory.Inventory.GetItemById(transaction.Item_Id);
                        var item_group = ServiceFactory.Inventory.GetItemsGroupById(item.Item_Group_Id);

                        // Service and NonStock lines go to the target grid and everything else
                        // goes to the source grid. Source picks can still show batch dialogs or
                        // stock prompts, and a refused prompt skips that line.
                        if (item_group.Group_Type == (int)ItemGroupTypes.Service || item_group.Group_Type == (int)ItemGroupTypes.NonStock)
                        {
                            if (!IsItemSelected2(transaction.Item_Id))
                                continue;

                            // IsItemSelected2 always appends before returning true, so the last
                            // target line is the one just added.
                            var transactionStk = Vm.StockLedgerTarget.LastOrDefault();
                            transactionStk.Quantity = transaction.Quantity;
                            transactionStk.Service_Schedule = transaction.Service_Schedule;
                            continue;
                        }

                        if (IsItemSelected(transaction.Item_Id))
                        {
                            // The estimation quantity replaces the default of 1 or the batch
                            // quantity. For example, an estimation line of 4 turns the new source
                            // line from 1 into 4.
                            Vm.StockLedgerSource.LastOrDefault().Quantity = transaction.Quantity;
                        }
                    }
                    ConfigureService(null);
                }
            }
        }

        /// <summary>
        /// The note control is created the first time the third tab is opened and then kept, so
        /// later tab switches reuse it.
        /// </summary>
        private void tbDetails_SelectionChanged(object sender, TabControlSelectionChangedEventArgs e)
        {
            if (tbDetails.SelectedIndex == 2)
            {
                if (plnNote.Children.Count == 0)
                {
                    UiHelper.BeginBusyCheck();
                    WorkOrderNoteUC note = new WorkOrderNoteUC();
                    plnNote.Children.Clear();
                    plnNote.Children.Add(note);
                }
            }
        }
        #endregion
        #region Plugin

        /// <summary>
        /// Edits the header comments in a larger dialog. An empty result leaves the existing
        /// comments unchanged, so they cannot be cleared from here.
        /// </summary>
        private void btnExpand_Click(object sender, RoutedEventArgs e)
        {
            UiHelper.BeginBusyCheck();

            EditNoteDlg dlg = new EditNoteDlg();
            dlg.tbBindingSource.Text = Vm.SelectedWorkOrderheader.Commments;
            dlg.Module = Constants.ModuleTypes._WorkOrder;
            dlg.ShowDialog();

            if (!string.IsNullOrEmpty(dlg.tbBindingSource.Text))
                Vm.SelectedWorkOrderheader.Commments = dlg.tbBindingSource.Text;
        }
        #endregion
        #region Grid Handling
        /// <summary>
        /// Lines loaded with a saved order are read-only in the source grid; only lines added in
        /// this session (Is_New) can be edited.
        /// </summary>
        private void grdSource_ShowingEditor(object sender, ShowingEditorEventArgs e)
        {
            Stock_Register_Ledger srl = grdSource.GetFocusedRow() as Stock_Register_Ledger;

            if (!srl.Is_New)
            {
                e.Cancel = true;
                return;
            }
        }

        /// <summary>
        /// Rejects a source quantity above the line's Stock. A null Stock converts to 0, so any
        /// positive quantity fails. With Stock 10, entering 12 shows an error that names 10.
        /// </summary>
        private void grdSource_ValidateCell(object sender, GridCellValidationEventArgs e)
        {
            if (e.Column.FieldName == "Quantity")
            {
                Stock_Register_Ledger transaction = grdSource.GetFocusedRow() as Stock_Register_Ledger;

                if (Convert.ToDecimal(e.Value) > Convert.ToDecimal(transaction.Stock))
                {
                    e.SetError("Cannot issue stock, \nNot Enough Stock Balance to process\nStock available " + (transaction.Stock ?? 0).ToString());
                    e.IsValid = false;
                }
            }
        }

        /// <summary>
        /// Keeps Value equal to Quantity times Retail_Rate, with nulls counted as 0. For example, 3
        /// at 40 gives 120.
        /// </summary>
        private void stockTransactionsView_CellValueChanged(object sender, CellValueChangedEventArgs e)
        {
            if (e.Column.FieldName == "Quantity" || e.Column.FieldName == "Quantity")
            {
                Stock_Register_Ledger ledger = e.Row as Stock_Register_Ledger;
                ledger.Value = (ledger.Quantity ?? 0) * (ledger.Retail_Rate ?? 0);
            }
        }

        /// <summary>
        /// Same recalculation for the other grid view.
        /// </summary>
        private void stockTransactionsView1_CellValueChanged(object sender, CellValueChangedEventArgs e)
        {
            if (e.Column.FieldName == "Quantity" || e.Column.FieldName == "Quantity")
            {
                Stock_Register_Ledger ledger = e.Row as Stock_Register_Ledger;
                ledger.Value = (ledger.Quantity ?? 0) * (ledger.Retail_Rate ?? 0);
            }
        }

        /// <summary>
        /// Opens the service detail dialog for the focused target line and gives it the same view
        /// model; it does nothing when no row is focused.
        /// </summary>
        private void mnuMore_ItemClick(object sender, DevExpress.Xpf.Bars.ItemClickEventArgs e)
        {
            Stock_register selected = (Stock_register)grdTarget.GetFocusedRow();
            if (selected == null)
                return;

            ServiceItem dlg = new ServiceItem();
            dlg.item = RepositoryServiceRouter.Instance.GetItemById(selected.Item_Id);
            dlg.lblMaterialName.Content = dlg.item.Item_Name + " - " + dlg.item.Item_Code;
            dlg.SelectedWorkOder = selected;
            dlg.Vm = Vm;
            dlg.ShowDialog();
        }
        #endregion 

        /// <summary>
        /// Given a line, gives it a fresh service schedule when its item is of Service type and its
        /// group is named SERVICE in any letter case. It then counts such lines in the target grid
        /// and updates the service and linked-document panels.
        /// </summary>
        public void ConfigureService(Stock_Register_Ledger sv)
        {
            if (sv != null)
            {
                Item_groups serviceGroup = ServiceFactory.Inventory.GetItemsGroupById(sv.Item.Item_Group_Id);
                if (sv.Item.Item_Type == (int)ItemGroupTypes.Service)
                {
                    if (serviceGroup.Group_Name?.ToUpper() == "SERVICE")
                    {
                        sv.Service_Schedule = new Service_Schedule();
                        sv.Service_Schedule.Item_Id = sv.Item_Id;
                        // The first entry of each comma-separated list is used, so "A,B" gives
                        // "A"; a null list leaves the field null.
                        sv.Service_Schedule.service_type_enum = sv.Item.Item_Groups.Service_Types?.Split(',').FirstOrDefault();
                        // New schedules start now, not completed, with Status 2.
                        sv.Service_Schedule.Status = 2;
                        sv.Service_Schedule.Service_Interval = serviceGroup.Service_Intervals?.Split(',').FirstOrDefault();
                        sv.Service_Schedule.Start_Date = DateTime.Now;
                        sv.Service_Schedule.Is_Completed = false;
                    }
                }
            }

            int serviceCount = 0;
            foreach (var ledger in Vm.StockLedgerTarget)
            {
                // Each line's Item is reloaded by id before its type is checked, so the count does
                // not depend on how the line was built.
                ledger.Item = ServiceFactory.Inventory.GetItemById(ledger.Item_Id);
                Item_groups itemGroup = ServiceFactory.Inventory.GetItemsGroupById(ledger.Item.Item_Group_Id);
                if (ledger.Item.Item_Type != (int)ItemGroupTypes.Service)
                    continue;

                if (itemGroup.Group_Name?.ToUpper() == "SERVICE")
                    serviceCount += 1;
            }

            // lgService is collapsed only when there is exactly one service line; with zero or two
            // or more it is visible.
            if (serviceCount == 1)
                lgService.Visibility = Visibility.Collapsed;
            else
                lgService.Visibility = Visibility.Visible;

            // The Service_Schedule column and the More menu are turned on when the calendar module
            // is enabled and at least one service line exists; nothing here turns them off again.
            if (InventoryPlus.GeneralSettings.PropertySettings.Instance.EnableServiceCalendarModule && serviceCount > 0)
            {
                grdTarget.Columns["Service_Schedule"].Visible = true;
                mnuMore.IsVisible = true;
            }

            // The estimation and sales info panels follow whether the header links to an
            // estimation or an invoice through a positive id.
            if ((Vm.SelectedWorkOrderheader.Inventory_Header_Id ?? 0) > 0)
                EstimationInfo.Visibility = Visibility.Visible;
            else
                EstimationInfo.Visibility = Visibility.Collapsed;

            if ((Vm.SelectedWorkOrderheader.Invoice_Header_Id ?? 0) > 0)
                SalesInfo.Visibility = Visibility.Visible;
            else
                SalesInfo.Visibility = Visibility.Collapsed;
        }

        /// <summary>
        /// Expands the chosen BOM into lines. Item_Cost details go to the source grid and
        /// Material_Cost details go to the target grid, each with the detail quantity times the
        /// count typed in the dialog. For example, 2.5 per unit with a count of 4 gives 10.
        /// </summary>
        private void btnAddBOM_Click(object sender, RoutedEventArgs e)
        {
            BOMAddNew BOM = new BOMAddNew();
            BOM.ShowDialog();

            if (BOM.IsBOMSelected)
            {                   
                long selectedBOMID = Convert.ToInt64(BOM.cmbBOM.EditValue);
                long cnt = Convert.ToInt64(BOM.txtQty.EditValue);
                foreach (BOM_Details item in Vm.BOMDetailColl.Where(s => s.BOM_Id == selectedBOMID))
                {
                    if (item.Value_Type == (int)WorkOrderValueTypes.Item_Cost)
                    {
                        // IsItemSelected returns false for a batch item when no batch was
                        // chosen, so no existing source row is changed.
                        if (IsItemSelected(item.Item_Id))
                        {
                            Vm.StockLedgerSource[Vm.StockLedgerSource.Count - 1].Quantity = item.Quantity * cnt;
                            Vm.StockLedgerSource[Vm.StockLedgerSource.Count - 1].Remarks = item.Remarks;
                        }
                    }

                    if (item.Value_Type == (int)WorkOrderValueTypes.Material_Cost)
                    {
                        if (IsItemSelected2(item.Item_Id))
                        {
                            // IsItemSelected2 appends before returning true, so the last target
                            // line is the one just added for this detail.
                            Vm.StockLedgerTarget[Vm.StockLedgerTarget.Count - 1].Quantity = item.Quantity * cnt;
                            Vm.StockLedgerTarget[Vm.StockLedgerTarget.Count - 1].Remarks = item.Remarks;
                        }
                    }
                }
            }
        }

        private void cmbCustomer_SelectedIndexChanged(object sender, CustomerSelectionChangedEventArgs e)
        {
            // Selection changes that arrive before the page is loaded are ignored.
            if (IsLoaded == false) { return; }                
            Vm.SelectedCustomer = e.SelectedCustomer;            
        }

        /// <summary>
        /// Takes the customer chosen in the shared customer master view model. The header's
        /// CustomerId is set only when that customer has a positive id and is cleared otherwise.
        /// LedgerAccountId follows the customer's Account_Id and is null when there is no customer.
        /// </summary>
        private void SelectCustomerButtonClicked(object sender, EventArgs e)
        {              
            var selectedCustomer = ViewModelFactory.GetCustomerMasterViewModel().SelectedCustomer;

            this.Vm.SelectedCustomer = selectedCustomer;
            if (this.Vm.SelectedCustomer?.Id > 0)
            {
                this.Vm.SelectedWorkOrderheader.CustomerId = this.Vm.SelectedCustomer?.Id;
            }
            else
            {
                this.Vm.SelectedWorkOrderheader.CustomerId = null;
            }

            this.Vm.SelectedWorkOrderheader.LedgerAccountId = this.Vm.SelectedCustomer?.Account_Id;
        }
    }
}
