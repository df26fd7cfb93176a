/*
 * Code-behind for a WPF page that records physical stock counts through a shared stock
 * verification view model. On load it limits the date picker, shows or hides grid columns and the
 * location picker by access rights, and resets the journal. Picking an item in the combo runs
 * UpdateItemStock, which may open a batch dialog and then adds a ledger row to Vm.StockLedger. An
 * existing entry is loaded by number and date when the number box loses focus. Save, update and
 * delete all go through Vm.Save with an invoice type, followed by RefreshScreen.
 */
using Business.Data;
using static Business.Data.Constants;
using static InventoryPlus.LocalResources;
using InventoryPlus.Library;
using InventoryPlus.Service;
using InventoryPlus.ViewModel;
using InventoryPlus.Views.Sales;
using DevExpress.Xpf.Grid;
using System;
using System.Windows;
using System.Windows.Controls;
using System.Linq;

namespace InventoryPlus.Views.Inventory
{
    using Messages = InventoryPlus.LocalResources.Messages;
    public partial class PhysicalStock : Page
    {
        /// <summary>
        /// The view model behind the page's bindings; the batch dialog gets the same instance as
        /// its DataContext.
        /// </summary>
        public StockVerificationViewModel Vm { get; private set; }
        public PhysicalStock()
        {
            InitializeComponent();
            this.Loaded += PhysicalStock_Loaded;
            // Vm is assigned in the constructor, so it already exists when the Loaded handler and
            // the other event handlers use it.
            Vm = ViewModel.ViewModelFactory.GetStockVerificationViewModel();
            this.DataContext = Vm;
        }

        private void PhysicalStock_Loaded(object sender, RoutedEventArgs e)
        {
            this.Title = Utilities.GetTitle(PageTypes.PhysicalStock);
            txtDate.MinValue = Global.FinancialYearStartDate;
            DateTime maxDate = Global.LoginDate.Date;
            // The login day at midnight plus one day minus one second gives 23:59:59 of that same
            // day, so any time on the login day can be picked.
            txtDate.MaxValue = maxDate.AddDays(1).AddSeconds(-1);

            if (AccessControlService.Instance.IsGranted(AccessRights.EnableBatchSelection) == false)
                grdSource.Columns["Batch_number"].Visible = false;

            // Without ViewAllLocations the location combo and its separator are collapsed; with
            // it, the Location_Id column is shown instead.
            if (AccessControlService.Instance.IsGranted(AccessRights.ViewAllLocations) == false)
            {
                this.cmbLocations.Visibility = Visibility.Collapsed;
                this.seperatorLocations.Visibility = Visibility.Collapsed;
            }
            else
                grdSource.Columns["Location_Id"].Visible = true;

            // The view model is loaded first, then RefreshScreen resets the journal, and only then
            // are the saved column settings applied to the grid.
            Vm.OnLoad();
            RefreshScreen();
            UiHelper.ApplyColumnSettings(grdSource);
            txtNumber.Focus();
        }

        private void cmbItemsSource_EditValueChanged(object sender, DevExpress.Xpf.Editors.EditValueChangedEventArgs e)
        {
            // A cleared combo raises this event with a null value, which is ignored.
            if (cmbItemsSource.EditValue == null)
                return;
            long id = Convert.ToInt64(cmbItemsSource.EditValue);
            // Only positive ids are looked up for the combo's selected item, but UpdateItemStock
            // still runs for any id and returns false when the view model finds no item.
            if (id > 0)
            {
                cmbItemsSource.SelectedItem = ServiceFactory.Inventory.GetItemById(id);
            }
            // After a row is added, the selection is cleared and focus returns to the combo so the
            // next item can be picked straight away.
            if ((cmbItemsSource.EditValue != null) && UpdateItemStock(id))
            {
                cmbItemsSource.SelectedItem = null;
                e.Handled = true;
                cmbItemsSource.Focus();
            }
        }

        /// <summary>
        /// Adds one ledger row for the item, shaped by the InventoryType value in its group's
        /// Item_Name field. Returns false only when the item is not found. An item whose group
        /// matches none of the three types adds nothing but still returns true.
        /// </summary>
        private bool UpdateItemStock(long Id)
        {
            Stock_Register_Ledger selectedStockItem;
            UiHelper.BeginBusyCheck();
            Items selectedItem = Vm.getItem(Id);

            if (selectedItem == null)
                return false;

            // The item takes the currently selected location before any stock lookup is made for
            // it.
            selectedItem.Location_Id = Vm.selectedLocation;
            Item_groups itemGroup = ServiceFactory.Inventory.GetItemsGroupById(Convert.ToInt64(selectedItem.ItemGroup_id));
            selectedItem.ItemGroup = itemGroup;
            // Inventory items take their batch flag from the group (null counts as false), and the
            // batch the user picks overrides the defaults set by CreateLedgerItem.
            if (itemGroup.Item_Name == (int)InventoryType.Inventory)
            {
                selectedItem.Item_IsBatch = itemGroup.Batch ?? false;
                var selBatchItem = GetStockByBatch(selectedItem);
                selectedStockItem = CreateLedgerItem(selectedItem);
                if (selBatchItem != null)
                {
                    selectedStockItem.Batch_number = selBatchItem.Batch_Number;
                    selectedStockItem.Auto_Stock_Id = selBatchItem.Auto_Stock_Id;
                    selectedStockItem.Manufacturing_date = selBatchItem.Manufacturing_date;
                    selectedStockItem.Expiry_Date = selBatchItem.Expiry_Date;
                    selectedStockItem.Item_Image = selBatchItem.Item_Image;
                    selectedStockItem.Item_Purchase_Price = selBatchItem.Item_Purchase_Price;
                    // The weighted average price is set to the chosen batch's purchase price,
                    // replacing the item-level average set in CreateLedgerItem.
                    selectedStockItem.Weighted_Avg_Purchase_Price = selBatchItem.Item_Purchase_Price;
                    selectedStockItem.Item_Code = selectedItem.Item_code;
                    selectedStockItem.Item_MRP = selBatchItem.Item_MRP;
                    selectedStockItem.Item_SalesPrice = selBatchItem.Item_SalesPrice;
                    selectedStockItem.UnitName = Utility.Instance.GetUnitTypeName(selectedStockItem.Unit_Id);
                }
                selectedStockItem.VoucherType = itemGroup.Item_Name;
                Vm.StockLedger.Add(selectedStockItem);
                // These columns are only ever made visible here; a later item of another type does
                // not hide them again.
                grdSource.Columns["Item_MRP"].Visible = true;
                grdSource.Columns["Item_Purchase_Price"].Visible = true;
                if (itemGroup.Batch ?? false)
                    grdSource.Columns["Expiry_Date"].Visible = true;
            }
            if (itemGroup.Item_Name == (int)InventoryType.Goods)
            {
                // Goods rows start with the current stock quantity at the selected location, which
                // CreateLedgerItem copies into ReceiptQty.
                decimal stocksum = RepositoryServiceRouter.Instance.GetStockByQty(Global.CompanyId, selectedItem, Utility.Instance.ParseToLong(Vm.selectedLocation));
                selectedItem.StockQty = stocksum;
                selectedStockItem = CreateLedgerItem(selectedItem);
                selectedStockItem.VoucherType = itemGroup.Item_Name;
                Vm.StockLedger.Add(selectedStockItem);
            }
            if (itemGroup.Item_Name == (int)InventoryType.Service)
            {
                // Service items always get a quantity of 1.
                selectedItem.StockQty = 1;
                selectedStockItem = CreateLedgerItem(selectedItem);
                selectedStockItem.VoucherType = itemGroup.Item_Name;
                Vm.StockLedger.Add(selectedStockItem);
            }
            return true;
        }

        /// <summary>
        /// Fetches the item's batch stock at the selected location and, when the result has any
        /// rows, shows a modal BatchStock dialog. The dialog lists only rows with a positive Qty
        /// (null counts as 0) and the method returns the dialog's SelectedRow. It returns null
        /// without a dialog when the result is null or empty.
        /// </summary>
        private Sales_Ledger GetStockByBatch(Items selectedItem)
        {
            var selBatchList = RepositoryServiceRouter.Instance.GetStockByBatch(Global.CompanyId, selectedItem, null, Constants.SalesJournalType.CSH, "", "", Utility.Instance.ParseToLong(Vm.selectedLocation));
            if (selBatchList != null && selBatchList.Count > 0)
            {
                BatchStock batchStockWindow = new BatchStock();
                batchStockWindow.DataContext = Vm;
                batchStockWindow.stockLedgerColl = selBatchList.Where(s => (s.Qty ?? 0) > 0).ToList();

                batchStockWindow.Title = StockVerificationResources.Cap_Batch + Constants.SalesJournalType.CSH + selectedItem.Item_name;
                batchStockWindow.ShowDialog();
                return batchStockWindow.SelectedRow;
            }
            else return null;
        }

        /// <summary>
        /// Builds a new editable ledger row from the item. ReceiptQty comes from StockQty, and
        /// Balance is ReceiptQty minus IssueQty with nulls read as 0. For example, StockQty 12 with
        /// a null IssueQty gives Balance 12.
        /// </summary>
        private Stock_Register_Ledger CreateLedgerItem(Items selectedItem)
        {
            Stock_Register_Ledger ledgerItem = new Stock_Register_Ledger();

            ledgerItem.ReceiptQty = selectedItem.StockQty;
            ledgerItem.JournalType = Vm.JournalType;
            ledgerItem.Item_Id = selectedItem.Id;
            ledgerItem.SelectedItem = selectedItem;
            ledgerItem.Item_Purchase_Price = selectedItem.PurchasePrice ?? 0;
            // Every row starts with the default batch number; only the Inventory path replaces it,
            // and only when a batch is chosen.
            ledgerItem.Batch_number = Global.GetBatchDefaultValue();

            // With batch selection allowed, MRP comes from the item's MRP; without it, MRP is
            // filled from the sales price, so both columns hold the same value.
            if (AccessControlService.Instance.IsGranted(AccessRights.EnableBatchSelection) == true)
            {
                 ledgerItem.Item_MRP = selectedItem.MRPPrice ?? 0;
                ledgerItem.Item_SalesPrice = selectedItem.SalesPrice ?? 0;
            }
            else
            {
                ledgerItem.Item_MRP= selectedItem.SalesPrice ?? 0;
                ledgerItem.Item_SalesPrice = selectedItem.SalesPrice ?? 0;
            }

            ledgerItem.Item_Code = selectedItem.Item_code;
            ledgerItem.IsEditable = true;
            ledgerItem.UnitName = Utility.Instance.GetUnitTypeName(ledgerItem.Unit_Id);
            ledgerItem.Weighted_Avg_Purchase_Price = selectedItem.Item_AvgPurchasePrice ?? 0;
            ledgerItem.Item_SalesPrice_Inclusive_of_Tax = selectedItem.SalesPriceInclusiveofTax ?? 0;
            ledgerItem.Expiry_Date = selectedItem.Item_Expiry_Date;
            ledgerItem.Manufacturing_date = selectedItem.Item_Mfd_Date;
            ledgerItem.Item_Image = selectedItem.Item_Image;
            ledgerItem.DepartmentId = selectedItem.DepartmentId;
            ledgerItem.Size_Id = selectedItem.Size_Id;
            ledgerItem.Color_Id = selectedItem.Color_Id;
            ledgerItem.Design_Id = selectedItem.Design_Id;
            ledgerItem.Style_Id = selectedItem.Style_Id;
            ledgerItem.Brand_Id = selectedItem.Brand_Id;
            ledgerItem.Balance = (ledgerItem.ReceiptQty ?? 0) - (ledgerItem.IssueQty ?? 0);

            return ledgerItem;
        }

        private void FindPhysicalStock()
        {
            // Both columns are hidden before the lookup and shown again only if a loaded row
            // belongs to an Inventory-group item.
            grdSource.Columns["Item_SalesPrice"].Visible = false;
            grdSource.Columns["Balance"].Visible = false;
            DateTime headerDate = Vm.SelectedStockheader.JournalDate;

            // When the lookup fails, the header date is put back to its value before the call and
            // the page is left as it was.
            if (Vm.FindPhysicalStock(Convert.ToInt64(txtNumber.EditValue), txtDate.DateTime) == false)
            {
                Vm.SelectedStockheader.JournalDate = headerDate;
                return;
            }

            // A successful lookup means a stored entry is open, so it can now be deleted.
            btnDeleteTransaction.Visibility = Visibility.Visible;
            foreach (var itm in Vm.StockLedger)
            {
                if (ServiceFactory.Inventory.GetAllItems(false).Any(s => s.Id == itm.Item_Id && ServiceFactory.Inventory.GetItemsGroupById(Convert.ToInt64(s.ItemGroup_id)).Item_Name == (int)InventoryType.Inventory))
                {
                    grdSource.Columns["Item_SalesPrice"].Visible = true;
                    grdSource.Columns["Balance"].Visible = true;
                }
            }
        }

        /// <summary>
        /// Leaving the number box always runs a lookup, whether or not the number changed.
        /// </summary>
        private void txtNumber_LostFocus(object sender, RoutedEventArgs e)
        {
            FindPhysicalStock();
        }

        private async void btnRefresh_Click(object sender, RoutedEventArgs e)
        {
            // Refreshing discards unsaved rows, so the user must confirm first; answering No
            // leaves the page unchanged.
            if (MessageBox.Show(ConfirmationResources.StockVerification_Saving_Not_Complete, Global.MsgCaption, MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No)
                return;
            await Utility.Instance.PreloadAsync();
            RefreshScreen();
        }

        /// <summary>
        /// Hides the delete button, resets the journal in the view model and puts focus back on the
        /// number box; it runs after every successful save, update or delete.
        /// </summary>
        public void RefreshScreen()
        {
            btnDeleteTransaction.Visibility = Visibility.Collapsed;
            Vm.RefreshJournal();
            txtNumber.Focus();
        }

        private void btnSave_Click(object sender, RoutedEventArgs e)
        {
            // Commits any cell still being edited, so its value is in StockLedger before the
            // emptiness checks and the save.
            grdSource.View.CommitEditing();
            if (Vm.StockLedger == null) return;
            if (Vm.StockLedger.Count == 0) return;

            // An entry that is already stored needs the Edit right and a confirmation showing its
            // Id, and it is saved with the Approved type.
            if (Vm.SelectedStockheader != null && Vm.IsNew == false)
            {
                if (AccessControlService.Instance.IsGranted(AccessRights.Edit) == false)
                {
                    MessageBox.Show(ErrorResources.Deny_Message, ErrorResources.Deny_Caption, MessageBoxButton.OK, MessageBoxImage.Exclamation);
                    return;
                }

                if (MessageBox.Show(ConfirmationResources.Update_Entry_Confirmation + " " + Vm.SelectedStockheader.Id, Global.MsgCaption, MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No)
                    return;
                Vm.Save((int)InvoiceType.Approved);
                MessageBox.Show(ConfirmationResources.Update_Success, Messages.DisplayTitle_Information);
                RefreshScreen();
                return;
            }

            // A new entry needs the SaveApproved right and is saved with the Unapproved type.
            if (AccessControlService.Instance.IsGranted(AccessRights.SaveApproved) == false)
            {
                MessageBox.Show(ErrorResources.Deny_Message, ErrorResources.Deny_Caption, MessageBoxButton.OK, MessageBoxImage.Exclamation);
                return;
            }
            if (MessageBox.Show(ConfirmationResources.Save_Entry_Confirmation, Global.MsgCaption, MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No)
                return;
            Vm.Save((int)InvoiceType.Unapproved);
            MessageBox.Show(ConfirmationResources.Save_Confirmation, Messages.DisplayTitle_Information);
            RefreshScreen();
        }

        private void btnDelete_Click(object sender, RoutedEventArgs e)
        {
            // Nothing can be deleted while the journal is still new.
            if (Vm.IsNew == true) return;
            if (AccessControlService.Instance.IsGranted(AccessRights.Edit) == false)
            {
                MessageBox.Show(ErrorResources.Deny_Message, ErrorResources.Deny_Caption, MessageBoxButton.OK, MessageBoxImage.Exclamation);
                return;
            }
            // The confirmation defaults to No, so pressing Enter keeps the entry.
            if (MessageBox.Show(ConfirmationResources.Delete_Confirmation + " " + Vm.SelectedStockheader.Id, ConfirmationResources.Cap_Delete_Entry, MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.No) == MessageBoxResult.No)
                return;

            Vm.Save((int)InvoiceType.Delete);
            MessageBox.Show(ConfirmationResources.Delete_Success, Messages.DisplayTitle_Information);
            RefreshScreen();
        }

        /// <summary>
        /// Opens the transaction list modally. Afterwards, the delete button is shown if the header
        /// now has a positive Id.
        /// </summary>
        private void btnTransaction_Click(object sender, RoutedEventArgs e)
        {
            new StockRegisterTransaction() { StockregisterType = StockRegisterType.PhysicalStock }.ShowDialog();
            txtParticular.Focus();
            if (Vm.SelectedStockheader.Id > 0)
                btnDeleteTransaction.Visibility = Visibility.Visible;
        }

        private void grdSource_ShowingEditor(object sender, ShowingEditorEventArgs e)
        {
            // Editing is cancelled when there is no current row or when the row's IsEditable is
            // not true.
            if (!((grdSource.CurrentItem as Stock_Register_Ledger)?.IsEditable ?? false))
            {
                e.Cancel = true;
                return;
            }
        }

        private void grdSource_CellValueChanged(object sender, CellValueChangedEventArgs e)
        {
            // Balance is recalculated when either quantity column changes, as ReceiptQty minus
            // IssueQty with nulls read as 0. For example, 10 received and 3 issued gives 7.
            if (e.Column.FieldName == "Item_Qty" || e.Column.FieldName == "Actual_Qty")
            {
                var dataItem = e.Row as Stock_Register_Ledger;
                dataItem.Balance = (dataItem.ReceiptQty ?? 0) - (dataItem.IssueQty ?? 0);
                return;
            }
        }
    }
}
