/*
 * Adds items chosen on the sales page to the current invoice and keeps the search list and grid
 * focus in step. ProcessSelectedItem reloads the chosen item and sends it either to AddOtherItem
 * or to AddItemToInvoice, depending on Vm.SalesType. For product groups, AddItemToInvoice makes
 * the user pick a batch in a dialog and copies that batch onto a new invoice line. For service and
 * non-stock groups it adds a new line or raises the quantity of a matching line by one. After each
 * change the line amount, invoice total and cash returned are recalculated, in that order.
 */
using System;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using Business.Data;
using InventoryPlus.Library;
using InventoryPlus.Service;
using InventoryPlus.Views.Sales;

namespace InventoryPlus.Views
{
    /// <summary>
    ///     Interaction logic for SalesEntry.xaml
    /// </summary>
    public partial class SalesEntry : Page, IDisposable
    {
        public void RefreshItemSearchColl()
        {
            // Refreshes both the search control and the view model's collection, so an inventory
            // change shows up in item search.
            txtItemSearchCombo.Refresh();
            Vm.RefreshItemSearchColl();
        }

        /// <summary>
        /// Ignores the event details and rebuilds the whole search collection.
        /// </summary>
        private void OnInventoryItemChanged(object sender, InventoryItemEventArgs e)
        {
            RefreshItemSearchColl();
        }

        private void ReturnToMainScreen()
        {
            // Commits the pending grid edit before the main window reloads the sales screen.
            gvSales.CommitEditing(true);
            (Window.GetWindow(this) as MainWindow).LoadSalesScreen();
        }

        private void ResetSalesInput()
        {
            // Acts only when the numeric input is non-zero. The grid's current column is detached
            // while the value is set to 0 and then put back, so the same column stays current
            // afterwards.
            if (btnNumeric.Value != 0)
            {
                var selectedItem = grdSales.CurrentColumn;
                grdSales.CurrentColumn = null;
                btnNumeric.Value = 0;
                grdSales.CurrentColumn = selectedItem;
            }
        }

        private bool ProcessSelectedItem(Items selectedItem)
        {
            // Runs before the null check, so the busy check starts even when no item was passed.
            UiHelper.BeginBusyCheck();
            if (selectedItem != null)
            {
                // Reloads the item by ID from the repository. A null item returns false without
                // adding a line.
                selectedItem = RepositoryServiceRouter.Instance.GetItemById(selectedItem.ID);
                return Vm.SalesType == ResourceTable.GetString(2095) ? AddOtherItem(selectedItem) : AddItemToInvoice(selectedItem);
            }
            return false;
        }

        private bool AddItemToInvoice(Items selectedItem)
        {
            // The item group decides the item type, which is copied onto the item and later onto
            // the ledger line.
            Item_groups itemsGroup = ServiceFactory.Inventory.GetItemsGroupById(selectedItem.ItemGrp);
            selectedItem.ItemType = itemsGroup.ItemType;

            if (itemsGroup.ItemType == (int)DataEntryUtils.ItemType.PRODUCT)
            {
                var stockLedgerColl = RepositoryServiceRouter.Instance.GetBatchInSalesInvoice(StateManager.Session.CompanyID, selectedItem);
                foreach (var itm in stockLedgerColl)
                {
                    // Fills each batch's unit name by matching its UnitTypeID in the unit type
                    // list. It uses an empty string when nothing matches.
                    itm.UnitType = ServiceFactory.Inventory.GetUnitType(false).Where(s => s.ID == itm.UnitTypeID).Select(s => s.Description).DefaultIfEmpty("").First();
                }

                // Reuses the batch window while it is still visible. Otherwise it creates a new
                // one bound to VMSales.
                if (batchStock == null || (!batchStock.IsVisible))
                {
                    batchStock = new BatchStock();
                    batchStock.DataContext = VMSales;
                }

                batchStock.stockLedgerColl = stockLedgerColl;
                batchStock.selectedItm = selectedItem;
                batchStock.Title = string.Concat(StateManager.BatchStockTitle, ResourceTable.GetString(1825), selectedItem.ItemName, ResourceTable.GetString(1825), selectedItem.ItemCode);
                batchStock.DisplaySalesBatchList();
                batchStock.ShowDialog();

                Sales_Ledger selectedBatch = batchStock.SelectedRow;
                // If the dialog closes without a chosen batch, the user is warned, focusSearch is
                // set and false is returned, with no line added.
                if (selectedBatch == null)
                {
                    MessageBox.Show(StateManager.SelectBatch, StateManager.InventoryPlus, MessageBoxButton.OK, MessageBoxImage.Warning);
                    focusSearch = true;
                    return false;
                }

                // Vm.addItem creates the line, which then takes the batch's rates, quantity, batch
                // code and expiry. For example, a batch with Qty 5 gives Qty and EnteredQty of 5,
                // and its unit becomes both UnitTypeID and BaseUnitTypeID.
                Sales_Ledger ledger = Vm.addItem(selectedItem);
                ledger.DefaultUnitTypeID = selectedBatch.UnitTypeID;
                ledger.PurchaseRate = selectedBatch.PurchaseRate;
                ledger.Rate = selectedBatch.Rate;
                ledger.ItemRate = selectedBatch.ItemRate;
                ledger.SalesRate = selectedBatch.SalesRate;
                ledger.Qty = selectedBatch.Qty;
                ledger.Mrp = selectedBatch.Mrp;
                ledger.UnitTypeID = selectedBatch.UnitTypeID;
                ledger.BaseUnitTypeID = selectedBatch.UnitTypeID;
                ledger.EnteredQty = selectedBatch.Qty;
                ledger.BatchCode = selectedBatch.BatchCode;
                ledger.Expires = selectedBatch.Expires;
                ledger.Discount = selectedBatch.Discount;
                ledger.ItemType = itemsGroup.ItemType;
                ledger.UnitTypeName = Utility.Instance.GetUnitTypeName(ledger.UnitTypeID);
                // The hash uses the header ID, bill number, item code, batch, expiry, rate and
                // unit type, so it is built only after those fields are set.
                ledger.HashKey = Utility.Instance.ComputeBillHash(Vm.SelectedSalesHeader.ID.ToString(), Convert.ToString(Vm.SelectedSalesHeader.BillNo), ledger.ItemCode, ledger.BatchCode, ledger.Expires, ledger.Rate, ledger.UnitTypeID);
                Vm.CalculateItemAmount(ledger);
                Vm.CalcualteTotalAmount();
                UpdateCashReturned();

                // Records whether this column was hidden before forcing it visible.
                // ApplyItemShortcut runs only when this call revealed it. Bakery groups also
                // reveal a third column.
                bool wasVisible = grdSales.Columns[ResourceTable.GetString(1831)].Visible;
                grdSales.Columns[ResourceTable.GetString(1831)].Visible = true;
                grdSales.Columns[ResourceTable.GetString(1838)].Visible = true;
                if (itemsGroup.IsBakery.GetValueOrDefault(false))
                {
                    grdSales.Columns[ResourceTable.GetString(1845)].Visible = true;
                }
                if (!wasVisible)
                {
                    ApplyItemShortcut();
                }
                return true;
            }

            if (itemsGroup.ItemType == (int)DataEntryUtils.ItemType.SERVICES || itemsGroup.ItemType == (int)DataEntryUtils.ItemType.NON_STOCK)
            {
                // A line matches when it has the same item ID and the same rate (a null item rate
                // counts as 0). Its Mrp must also be null or zero, or equal the Mrp of the item's
                // first rate entry (0 if there are none). For example, with item rate 50, a line
                // at rate 50 with no Mrp matches.
                Func<Sales_Ledger, bool> isSameRateLine = s => s.ItemID == selectedItem.ID
                    && ((s.Mrp ?? 0) == 0 || (s.Mrp ?? 0) == selectedItem.ItemRates.Select(sd => sd.Mrp ?? 0).DefaultIfEmpty(0).FirstOrDefault())
                    && s.Rate == selectedItem.Rate.GetValueOrDefault();

                Sales_Ledger ledger;
                // A new line with quantity 1 is added when InsertNewlineProduct is set or no line
                // matches. Otherwise the last matching line grows by one, for example from Qty 3
                // to 4.
                if (InsertNewlineProduct || Vm.SalesInvoice.Count(isSameRateLine) == 0)
                {
                    selectedItem.Qty = 1;
                    ledger = Vm.addItem(selectedItem);
                    ledger.EnteredQty = 1;
                }
                else
                {
                    ledger = Vm.SalesInvoice.Where(isSameRateLine).LastOrDefault();
                    ledger.EnteredQty = 1;
                    ledger.Qty = ledger.Qty + 1;
                }

                ledger.ItemType = itemsGroup.ItemType;
                Vm.CalculateItemAmount(ledger);
                Vm.CalcualteTotalAmount();
                UpdateCashReturned();
            }

            // Item types other than the three handled above also reach here and return true
            // without adding a line.
            return true;
        }

        /// <summary>
        /// Builds a line that is not added to the invoice: BillQty 1, empty batch code, unit taken
        /// from the item, and the current location. Null purchase and item rates become 0, while
        /// SalesRate keeps the nullable rate.
        /// </summary>
        public Sales_Ledger getNILLBatchEntry(Items selectedItem)
        {
            Sales_Ledger ledger = new Sales_Ledger();

            ledger.IsQtyChanged = true;
            ledger.BillQty = 1;
            ledger.IsQtyChanged = true;
            ledger.BatchCode = "";
            ledger.UnitTypeID = selectedItem.Unit;
            ledger.BaseUnitTypeID = selectedItem.Unit;
            ledger.PurchaseRate = selectedItem.PurchaseRate ?? 0;
            ledger.SalesRate = selectedItem.Rate;
            ledger.ItemRate = selectedItem.Rate ?? 0;
            ledger.Rate = selectedItem.Rate ?? 0;
            ledger.Item = selectedItem;
            ledger.Location = Vm.selectedLocation;

            return ledger;
        }

        private void FocusLastInvoiceRow()
        {
            // Does nothing on an empty invoice. Otherwise it focuses this column on the last row,
            // whose index is Count - 1.
            if (Vm.SalesInvoice.Count() > 0)
            {
                FocusGridCell(Vm.SalesInvoice.Count() - 1, grdSales.Columns[ResourceTable.GetString(1799)].FieldName);
            }
        }

        private void DeleteInvoiceRow()
        {
            // Returns early when the invoice has no lines. Otherwise it moves focus to the
            // ItemCode cell of the grid's focused row.
            int totalrows = Vm.SalesInvoice.Count();
            if (totalrows <= 0)
            {
                return;
            }

            grdSales.Focus();
            FocusGridCell(grdSales.View.FocusedRowHandle, grdSales.Columns["ItemCode"].FieldName);
        }
    }
}
