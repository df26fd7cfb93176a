/*
 * Drives keyboard handling for the purchase invoice grid. Enter and Tab move the cursor between
 * cells, and on the way they load item data, generate or check batch numbers, add rows, or hand
 * focus to the New button. Function keys open item search, jump to the quantity cell, or run item
 * validation. Each move ends with ExecuteGridAction on a row index and column field name. The
 * handler and ExpandBatchNumbers both edit Vm.PurchaseInvoice in place and rely on
 * Vm.SelectedIndex matching the grid's selected row.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Input;
using Business.Data;
using Common;
using Common.Utilities;
using InventoryPlus.Service;
using Constants = Business.Data.Constants;

namespace InventoryPlus.Views
{
    /// <summary>
    /// Interaction logic for Purchase.xaml
    /// </summary>
    public partial class Purchase
    {
        /// <summary>
        /// Handles Enter/Tab navigation and the F2, Ctrl+F6, F7 and Ctrl+F9 shortcuts. The
        /// Enter/Tab rules run in order, and the first one that calls ExecuteGridAction or sets
        /// focus returns. Because of that order, the earlier checks take precedence over the final
        /// move to the next column.
        /// </summary>
        private void HandleKeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Enter || e.Key == Key.Tab)
            {
                // Navigation needs a selected row and a current column, and the current column's
                // VisibleIndex must be at most Columns.Count - 2. With 10 columns, index 8 is
                // handled here and index 9 falls to the else branch. The invoice must also have at
                // least one row.
                if (grdPurchase.SelectedItem != null && grdPurchase.CurrentColumn != null &&
                    grdPurchase.Columns.Count - 2 >= grdPurchase.CurrentColumn.VisibleIndex &&
                    Vm.PurchaseInvoice.Count > 0)
                {
                    // The key is consumed so the grid's own Enter/Tab movement does not also run.
                    // Every column change below comes from this code.
                    e.Handled = true;
                    var currentSelectedRow = Vm.SelectedIndex;
                    // This position is used later as an index into grdPurchase.Columns. It is
                    // compared with the current column again at the end to tell whether an earlier
                    // step already moved the cursor.
                    var currentSelectedColumn = FindGridColumn(grdPurchase.CurrentColumn.FieldName);
                    var selectedPurchaseSav = (Purchase_invoice)grdPurchase.SelectedItem;
                    bool? defaultValue = Vm.DefaultSettings.Barcode_Entry;
                    // In barcode-entry mode, the IsAutoGenerate cell keeps the cursor until the
                    // row has an item name.
                    if (defaultValue == true && grdPurchase.CurrentColumn.FieldName == Constants.ColumnNames.IsAutoGenerate)
                    {
                        if (selectedPurchaseSav == null || string.IsNullOrEmpty(selectedPurchaseSav.item_name))
                        {
                            ExecuteGridAction(currentSelectedRow, grdPurchase.CurrentColumn.FieldName);
                            return;
                        }
                    }

                    if (e.Key == Key.Enter)
                    {
                        // Positions 1 and 2 are the first cells of a row. Enter on an empty row
                        // stays there instead of moving on.
                        bool isStepColumn = currentSelectedColumn == 1 || currentSelectedColumn == 2;
                        // && binds tighter than ||, so a row counts as empty when it is null, or
                        // when it has item code 0 and a null or blank name.
                        bool isEmptyRow = selectedPurchaseSav == null ||
                                          selectedPurchaseSav.rtl_item_cd == 0 &&
                                          (selectedPurchaseSav.item_name == null || selectedPurchaseSav.item_name.Trim().Length == 0);
                        if (isStepColumn && isEmptyRow)
                        {
                            ExecuteGridAction(currentSelectedRow, grdPurchase.CurrentColumn.FieldName);
                            return;
                        }
                    }

                    var currentColumnName = grdPurchase.CurrentColumn.FieldName;
                    bool isItemColumn = currentColumnName == Constants.ColumnNames.ItemCode ||
                                        currentColumnName == Constants.ColumnNames.ItemName ||
                                        currentColumnName == Constants.ColumnNames.BatchNumber ||
                                        currentColumnName == Constants.ColumnNames.Unit;
                    // Batch numbers are generated here in two cases. The first is leaving an
                    // item-identifying column while the IsCostUpdate column is visible. The second
                    // is pressing Tab from Quantity.
                    if (grdPurchase.Columns[Constants.ColumnNames.IsCostUpdate].Visible && isItemColumn ||
                        e.Key == Key.Tab && currentColumnName == Constants.ColumnNames.Quantity)
                    {
                        if (selectedPurchaseSav.Items == null)
                        {
                            // The item is loaded lazily from the inventory service so its
                            // auto_batch flag can be read.
                            selectedPurchaseSav.Items = ServiceFactory.Inventory.GetItemById(selectedPurchaseSav.rtl_item_cd);
                        }
                        if (Vm.IsNew)
                        {
                            // On a new invoice, a batch is generated only for items flagged
                            // auto_batch.
                            if (selectedPurchaseSav != null && Convert.ToBoolean(selectedPurchaseSav.Items.auto_batch))
                            {
                                selectedPurchaseSav.btch_no = Vm.AutoGenerateBatchNo(selectedPurchaseSav, false);
                            }
                        }
                        else
                        {
                            // On an existing invoice, a batch is generated when the quantity is
                            // null or not positive. A null qty counts as 0 and so also gets a
                            // batch.
                            if (selectedPurchaseSav != null && (selectedPurchaseSav.qty ?? 0m) <= 0m)
                            {
                                selectedPurchaseSav.btch_no = Vm.AutoGenerateBatchNo(selectedPurchaseSav, false);
                            }
                        }
                    }

                    // Leaving the IsAutoGenerate cell looks the item up again from scratch,
                    // because rtl_item_cd is reset to 0 before FindItemForInvoice runs.
                    if (grdPurchase.CurrentColumn.FieldName == Constants.ColumnNames.IsAutoGenerate)
                    {
                        selectedPurchaseSav.rtl_item_cd = 0;
                        FindItemForInvoice(selectedPurchaseSav);
                        ApplyItemDetails(selectedPurchaseSav);
                        // A new row is appended only when an item was found and its net cost is
                        // positive. For example, cost 100 and discount 20 give 80, which adds a
                        // row, while cost 20 and discount 20 give 0, which does not.
                        if (selectedPurchaseSav.rtl_item_cd > 0 &&
                            (selectedPurchaseSav.cost_amt ?? 0m) - (selectedPurchaseSav.disc_amt ?? 0m) > 0m)
                        {
                            var newBatchNumber = Constants.Strings.Purchase;
                            // The new row's label depends on the Purchase/Purchase Return radio
                            // buttons.
                            if (rbtnPurchaseReturn.IsChecked == true)
                            {
                                newBatchNumber = Constants.Strings.PurchaseReturn;
                            }
                            Vm.AddNewPurchaseInvoice(newBatchNumber);
                            // The new row is added at the end and selected. SelectedIndex is then
                            // set to the old row index plus one, and the cursor goes to that row's
                            // IsAutoGenerate cell.
                            grdPurchase.SelectedItem = Vm.PurchaseInvoice[Vm.PurchaseInvoice.Count - 1];
                            currentSelectedRow += 1;
                            Vm.SelectedIndex = currentSelectedRow;
                            ExecuteGridAction(currentSelectedRow, Constants.ColumnNames.IsAutoGenerate);
                            return;
                        }
                    }

                    // Batch checks run when leaving IsCostUpdate, or on Tab from
                    // IsSupplierExpired. They apply only to purchases, not returns, and only when
                    // the row has a batch number.
                    bool validateBatch = grdPurchase.CurrentColumn.FieldName == Constants.ColumnNames.IsCostUpdate ||
                                         e.Key == Key.Tab && grdPurchase.CurrentColumn.FieldName == Constants.ColumnNames.IsSupplierExpired;
                    if (validateBatch && rbtnPurchase.IsChecked == true && !string.IsNullOrEmpty(selectedPurchaseSav.btch_no))
                    {
                        string batchNumber = selectedPurchaseSav.btch_no;
                        string batchNo = string.Concat(
                            Constants.Errors.BatchNumberExists,
                            selectedPurchaseSav.btch_no.Trim(),
                            Constants.Strings.ClearBatchPrompt);

                        // Rows that are already saved (row_id > 0) use a row-specific text instead
                        // of the batch-based one.
                        if (selectedPurchaseSav.row_id > 0)
                        {
                            batchNo = Constants.Errors.BatchNumberExistsForRow + selectedPurchaseSav.row_id.ToString();
                        }

                        // A batch counts as a duplicate if ValidateBatchNumberExists reports true,
                        // or if two or more grid rows hold the same batch. The current row counts,
                        // so one other row with "B1" gives a count of 2.
                        if (Vm.ValidateBatchNumberExists(batchNo) || Vm.PurchaseInvoice.Count(s => s.btch_no == batchNumber) >= 2)
                        {
                            var message = string.Concat(new[]
                            {
                                batchNumber,
                                Constants.Errors.BatchExists,
                                string.Concat(Application.Current.FindResource(Constants.Resource.ExceededAllowedBatchNumberCount), Constants.Strings.Connector, LabelBatchNumber),
                                Environment.NewLine,
                                Application.Current.FindResource(Constants.Resource.Prompt) as string
                            });
                            // Answering Yes keeps the duplicate and continues. Answering No sends
                            // the cursor back so the batch can be re-entered.
                            if (MessageBox.Show(message, Application.Current.FindResource(Constants.Resource.SystemInformation) as string, MessageBoxButton.YesNo, MessageBoxImage.Error) == MessageBoxResult.No)
                            {
                                // When batch entry is enabled, the batch is cleared and the cursor
                                // returns to IsAutoGenerate. Otherwise it returns to the Barcode
                                // cell.
                                if (Vm.DefaultSettings.Batch_Entry == true)
                                {
                                    selectedPurchaseSav.btch_no = "";
                                    ExecuteGridAction(currentSelectedRow, Constants.ColumnNames.IsAutoGenerate);
                                    return;
                                }
                                ExecuteGridAction(currentSelectedRow, Constants.ColumnNames.Barcode);
                                return;
                            }
                        }

                        if (!string.IsNullOrWhiteSpace(selectedPurchaseSav.btch_no))
                        {
                            // A batch containing the separator holds several batch numbers. If the
                            // user confirms, they are split into one row each.
                            if (selectedPurchaseSav.btch_no.Contains(Constants.Strings.BatchSeparator))
                            {
                                if (MessageBox.Show(Constants.Errors.SameBatchNumberAlreadyExists + Environment.NewLine + Application.Current.FindResource(Constants.Resource.Prompt), Application.Current.FindResource(Constants.Resource.SystemInformation) as string, MessageBoxButton.YesNo, MessageBoxImage.Error) == MessageBoxResult.Yes)
                                {
                                    ExpandBatchNumbers(selectedPurchaseSav);
                                }
                            }
                        }
                    }

                    // When IsLowestCost is hidden, leaving IsSupplierExpired wraps back to Unit if
                    // it is visible, otherwise to ItemName. After the first jump the field name is
                    // no longer IsSupplierExpired, so at most one of these two blocks applies.
                    if (grdPurchase.CurrentColumn.FieldName == Constants.ColumnNames.IsSupplierExpired &&
                        !grdPurchase.Columns[Constants.ColumnNames.IsLowestCost].Visible &&
                        grdPurchase.Columns[Constants.ColumnNames.Unit].Visible)
                    {
                        grdPurchase.CurrentColumn = grdPurchase.Columns[Constants.ColumnNames.Unit];
                    }
                    if (grdPurchase.CurrentColumn.FieldName == Constants.ColumnNames.IsSupplierExpired &&
                        !grdPurchase.Columns[Constants.ColumnNames.IsLowestCost].Visible &&
                        !grdPurchase.Columns[Constants.ColumnNames.Unit].Visible)
                    {
                        grdPurchase.CurrentColumn = grdPurchase.Columns[Constants.ColumnNames.ItemName];
                    }

                    // These checks use the column captured at entry, not any column chosen above.
                    // Enter on a Quantity cell with positive cost and quantity finishes the row by
                    // focusing New. A null cost or qty fails the comparison.
                    if (e.Key == Key.Enter &&
                        grdPurchase.Columns[currentSelectedColumn].FieldName == Constants.ColumnNames.Quantity &&
                        selectedPurchaseSav != null &&
                        selectedPurchaseSav.cost_amt > 0m &&
                        selectedPurchaseSav.qty > 0m)
                    {
                        btnNew.Focus();
                        return;
                    }

                    // A Quantity cell with null or non-positive cost keeps the cursor in place.
                    if (grdPurchase.Columns[currentSelectedColumn].FieldName == Constants.ColumnNames.Quantity &&
                        selectedPurchaseSav != null &&
                        (selectedPurchaseSav.cost_amt ?? 0m) <= 0m)
                    {
                        ExecuteGridAction(currentSelectedRow, grdPurchase.CurrentColumn.FieldName);
                        return;
                    }

                    // Leaving Unit when both mrp and sale_rate are filled skips ahead to ItemName
                    // instead of stepping through the rate columns.
                    if (grdPurchase.Columns[currentSelectedColumn].FieldName == Constants.ColumnNames.Unit &&
                        selectedPurchaseSav.mrp.HasValue &&
                        selectedPurchaseSav.sale_rate.HasValue)
                    {
                        grdPurchase.CurrentColumn = grdPurchase.Columns[Constants.ColumnNames.ItemName];
                        ExecuteGridAction(currentSelectedRow, grdPurchase.CurrentColumn.FieldName);
                        return;
                    }

                    // Enter advances only if no earlier step changed the current column. Tab is
                    // not advanced here and keeps whatever column the steps above left.
                    if (e.Key == Key.Enter && FindGridColumn(grdPurchase.CurrentColumn.FieldName) == currentSelectedColumn)
                    {
                        // From position 2, a hidden position 3 makes the cursor jump straight to
                        // position 5. Otherwise it steps by one.
                        if (currentSelectedColumn == 2 && !grdPurchase.Columns[currentSelectedColumn + 1].Visible)
                        {
                            currentSelectedColumn = 5;
                        }
                        else
                        {
                            currentSelectedColumn += 1;
                        }
                        // Hidden columns are skipped by moving on one at a time. If every
                        // remaining column is hidden, CurrentColumn ends on the last one checked.
                        while (grdPurchase.Columns.Count > currentSelectedColumn)
                        {
                            grdPurchase.CurrentColumn = grdPurchase.Columns[currentSelectedColumn];
                            if (grdPurchase.CurrentColumn.Visible)
                            {
                                break;
                            }
                            currentSelectedColumn += 1;
                        }
                    }
                    ExecuteGridAction(currentSelectedRow, grdPurchase.CurrentColumn.FieldName);
                }
                else
                {
                    // Enter/Tab on the last column, with no selection, or on an empty invoice
                    // leaves the grid and focuses New.
                    e.Handled = true;
                    btnNew.Focus();
                }
            }
            if (e.Key == Key.F2)
            {
                // F2 is consumed so the grid does not react to it.
                e.Handled = true;
            }
            if (e.Key == Key.F6 && (Keyboard.Modifiers & ModifierKeys.Control) == ModifierKeys.Control)
            {
                e.Handled = true;
                // Ctrl+F6 jumps to the Quantity cell of the selected row.
                ExecuteGridAction(Vm.SelectedIndex, grdPurchase.Columns[Constants.ColumnNames.Quantity].FieldName);
            }
            if (e.Key == Key.F7)
            {
                e.Handled = true;
                // The search dialog is modal, so the code below reads its selection only after it
                // closes. Tab 0 returns a single item and tab 1 returns a bundle.
                ItemsSearch.Instance.ShowDialog();
                if (ItemsSearch.Instance.tbProductDetails.SelectedIndex == 0 && ItemsSearch.Instance.SelectedItem > 0 && Vm.SelectedIndex >= 0)
                {
                    // The chosen item code goes onto the selected row. The action runs on the
                    // Barcode cell both before and after FindItemForInvoice fills in the item.
                    Vm.PurchaseInvoice[Vm.SelectedIndex].rtl_item_cd = ItemsSearch.Instance.SelectedItem;
                    ExecuteGridAction(Vm.SelectedIndex, grdPurchase.Columns[Constants.ColumnNames.Barcode].FieldName);
                    FindItemForInvoice(Vm.PurchaseInvoice[Vm.SelectedIndex]);
                    ExecuteGridAction(Vm.SelectedIndex, grdPurchase.Columns[Constants.ColumnNames.Barcode].FieldName);
                    // The selection is reset so the next time the dialog opens it does not reuse
                    // this item.
                    ItemsSearch.Instance.SelectedItem = 0;
                }
                else if (ItemsSearch.Instance.tbProductDetails.SelectedIndex == 1)
                {
                    if (ItemsSearch.Instance.Vm.SelectedBundle != null)
                    {
                        foreach (Item_Bundle_Details bundle in ItemsSearch.Instance.Vm.SelectedBundle.BundleDetails)
                        {
                            // When the bundle item exists and has a positive quantity, that
                            // quantity is written to the purchase header, not to the row.
                            if (ServiceFactory.Inventory.GetItemById((long)bundle.rtl_item) != null && bundle.qty > 0)
                            {
                                Vm.SelectedPurchaseHeader.qty = bundle.qty;
                            }
                            // The first bundle item fills the selected row if that row has no item
                            // yet. After that the row's item code is non-zero, so every later
                            // bundle item is appended as a new row. For example, a three-item
                            // bundle on an empty row fills that row and adds two more.
                            if (Vm.SelectedIndex >= 0 && Vm.PurchaseInvoice[Vm.SelectedIndex].rtl_item_cd == 0)
                            {
                                Vm.PurchaseInvoice[Vm.SelectedIndex].rtl_item_cd = (long)bundle.rtl_item;
                                ExecuteGridAction(Vm.SelectedIndex, grdPurchase.Columns[Constants.ColumnNames.Barcode].FieldName);
                                Vm.RefreshPurchaseInvoiceItem(Vm.PurchaseInvoice[Vm.SelectedIndex], (long)bundle.rtl_item, false, true);
                                ApplyItemDetails(Vm.PurchaseInvoice[Vm.SelectedIndex]);
                            }
                            else
                            {
                                var newDetail = new Purchase_invoice();
                                newDetail.rtl_item_cd = (long)bundle.rtl_item;
                                newDetail.qty = bundle.qty;
                                var purchaseInvoice = newDetail;
                                Vm.PurchaseInvoice.Add(purchaseInvoice);
                                ExecuteGridAction(Vm.PurchaseInvoice.Count - 1, Constants.ColumnNames.Barcode);
                                Vm.RefreshPurchaseInvoiceItem(purchaseInvoice, (long)bundle.rtl_item, false, true);
                                ApplyItemDetails(purchaseInvoice);
                            }
                        }
                        // The bundle is cleared so the next F7 does not add it again.
                        ItemsSearch.Instance.Vm.SelectedBundle = null;
                    }
                }
            }
            if (e.Key == Key.F9 && (Keyboard.Modifiers & ModifierKeys.Control) == ModifierKeys.Control)
            {
                e.Handled = true;
                // Ctrl+F9 runs ValidateAndAddItems.
                ValidateAndAddItems();
            }
        }

        /// <summary>
        /// Splits a row whose btch_no holds several batch numbers into one row per batch, each with
        /// quantity 1.
        /// </summary>
        private void ExpandBatchNumbers(Purchase_invoice selectedItm)
        {
            // The copy is taken before the row is changed, so new rows inherit the row's original
            // field values apart from batch and quantity.
            var template = Extensions.DeepClone(selectedItm);
            // ToCharArray makes each character of the separator string its own delimiter.
            List<string> batchNumbers = selectedItm.btch_no.Split(Constants.Strings.BatchSeparator.ToCharArray()).ToList();
            // The first piece stays on the existing row, even when it is empty.
            selectedItm.btch_no = batchNumbers.First();
            batchNumbers.RemoveAt(0);
            selectedItm.qty = 1m;
            Vm.CalculateItemAmount(selectedItm);
            foreach (var batchNumber in batchNumbers)
            {
                // Empty pieces after the first are skipped. For example, with separator "," the
                // text "A,B,,C" keeps A on the row and appends rows for B and C.
                if (!string.IsNullOrEmpty(batchNumber))
                {
                    var invoice = Extensions.DeepClone(template);
                    invoice.btch_no = batchNumber;
                    invoice.qty = 1m;
                    Vm.CalculateItemAmount(invoice);
                    // New rows are added at the end of the invoice, not right after the original
                    // row.
                    Vm.PurchaseInvoice.Add(invoice);
                }
            }
            // Totals are recalculated once, after all the per-row amounts have been updated.
            Vm.CalculateTotalAmount();
        }
    }
}
