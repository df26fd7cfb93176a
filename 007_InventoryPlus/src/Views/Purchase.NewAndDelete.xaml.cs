/*
 * Handles the purchase page's keyboard shortcuts and its new-row, delete-row, clear and
 * recalculation actions, all working through the shared view model Vm and the grdPurchase grid. A
 * new row is appended to Vm.PurchaseInvoice only when the list is empty or its last row already
 * holds an item, and the grid then moves to that last row. Deleting removes the row at
 * Vm.SelectedIndex, refreshes the grid and recalculates totals. Clearing resets the view model and
 * the control states, and line amounts are always recomputed before the invoice total.
 */
using System;
using System.Linq;
using System.Text;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using ModelBase;
using InventoryPlus.ViewModel;
using DevExpress.Xpf.Grid;
using InventoryPlus.Library;
using Business.Data;
using static Business.Data.Constants;
using InventoryPlus.Service;
using DevExpress.Xpf.PivotGrid;
using DevExpress.Xpf.Printing;
using DevExpress.Data.Filtering;
using DevExpress.Xpo.DB;
using DevExpress.Xpf.LayoutControl;
using System.Data;
using DevExpress.XtraPrinting;
using DevExpress.XtraReports;
using DevExpress.XtraReports.UI;
using XtraReport1 = DevExpress.XtraReports.UI.XtraReport;
using DevExpress.Xpf.Utils;
using System.Windows.Threading;
using Page = System.Windows.Controls.Page;

namespace InventoryPlus.Views
{
    public partial class Purchase : Page
    {
        /// <summary>
        /// Each shortcut needs Ctrl and is tested on its own; setting e.Handled in this preview
        /// handler keeps the key from reaching the focused control as well.
        /// </summary>
        private void Window_PreviewKeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Down && (Keyboard.Modifiers & ModifierKeys.Control) == ModifierKeys.Control)
            {
                e.Handled = true;

                // A SelectedIndex below zero means no row is selected, so the grid action is
                // skipped.
                if (Vm.SelectedIndex >= 0)
                    ExecuteGridAction(grdPurchase.View.FocusedRowHandle, grdPurchase.Columns[ResourceTable.GetString(3370)].FieldName);
            }

            if (e.Key == Key.C && (Keyboard.Modifiers & ModifierKeys.Control) == ModifierKeys.Control)
            {
                e.Handled = true;
                var grid = grdPurchase;
                FindGridColumn(grid.CurrentColumn.FieldName);
                // The direct cast throws if the current item is some other type, while a null
                // current item passes through as null.
                var selectedItem = (Purchase_invoice)grid.CurrentItem;
                OpenPurchaseItemDialog(selectedItem);
            }

            if (e.Key == Key.Delete && (Keyboard.Modifiers & ModifierKeys.Control) == ModifierKeys.Control)
            {
                e.Handled = true;
                ValidateAndAddItems();
            }

            // Ctrl+Shift+Esc asks before saving; No, which is also the default answer, returns
            // without saving or closing, and Yes saves the layout and then closes the hosting
            // window if one is found.
            if (e.Key == Key.Escape && (Keyboard.Modifiers & ModifierKeys.Control) == ModifierKeys.Control && (Keyboard.Modifiers & ModifierKeys.Shift) == ModifierKeys.Shift)
            {
                e.Handled = true;

                if (Vm.GridLayout != null)
                {
                    if (CustomMessageBox.Show(_errMsgSaveLayoutChanges, _infoQuestionTitle, MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.No) == MessageBoxResult.No) return;

                    Utility.Instance.SaveUserLayout(Vm.GridLayout);

                    Window.GetWindow(this)?.Close();
                }
            }
        }

        private void GetSerialNumbers()
        {
            // Takes the current batch number of the first label entry for purchase-debit vouchers;
            // when no entry matches, DefaultIfEmpty makes the result "1".
            var newVendorAsset = ServiceFactory.MasterData.GetLabelInfo(false).Where(s => s.VoucherType == (int)VoucherType.PURCHASE_DEBIT).Select(s => s.CurrentBatchNumber).DefaultIfEmpty("1").FirstOrDefault();

            LabelBatchNumber = newVendorAsset;

            Vm.LoadPurchaseCustomFields();
            Utility.Instance.BindFieldControls(lcPanelField, Vm.CustomfieldPurchaseHeaderColl, "TraderField{0}", "Lbl_{0}", "TraderValue{0}");

            // A registered trial membership returns here, so the add-products button keeps its
            // current visibility; unregistered or non-trial users go on to the product check.
            if (Utility.Instance.IsRegistered)
            {
                var membership = LicenseManager.GetMembershipType();

                if (membership == MembershipType.Trial) return;
            }

            var productListed = ServiceFactory.Inventory.GetAllItems(false).Any(s => s.ItemType == (int)ItemType.PRODUCT);

            // The add-products button is only shown when no item of product type exists yet.
            if (!productListed) btnAddProductsbatch.Visibility = Visibility.Visible;
        }

        private void NewPurchaseCommand_Executed(Object sender, RoutedEventArgs e)
        {
            string invoiceType;
            bool? isRegistered;

            var businessId = Vm.SelectedPurchaseHeader.BusinessId;

            // A BusinessId of 0 means no trader is chosen, so focus moves to the trader box and no
            // row is added.
            if (businessId == 0)
            {
                cmbTrader.Focus();
                return;
            }

            var invoiceNumber = Vm.SelectedPurchaseHeader.InvoiceNumber;

            // Both the header's invoice number and the text box must be non-blank before a row can
            // be added.
            if (invoiceNumber == null || invoiceNumber.Trim().Length == 0)
            {
                txtInvNo.Focus();
                return;
            }
            if (txtInvNo.Text.Trim().Length == 0)
            {
                txtInvNo.Focus();
                return;
            }

            // This prevents stacking blank rows: when the last row still has ItemID 0, nothing is
            // added and focus simply returns to that row.
            if (Vm.PurchaseInvoice.Count() == 0 || Vm.PurchaseInvoice.ElementAt(Vm.PurchaseInvoice.Count() - 1).ItemID != 0)
            {
                invoiceType = ResourceTable.GetString(3388);
                isRegistered = rbtnPurchaseReturn.IsChecked;

                // IsChecked is nullable, so only an explicit true selects the return invoice type.
                if (isRegistered == true)
                    invoiceType = ResourceTable.GetString(3330);

                Vm.AddNewPurchaseInvoice(invoiceType);
            }

            if (Vm.PurchaseInvoice.Count() > 0)
                grdPurchase.CurrentItem = Vm.PurchaseInvoice.ElementAt(Vm.PurchaseInvoice.Count() - 1);

            // The barcode-entry setting decides which column the new row's grid action starts in.
            if (Vm.DefaultSettings.Barcode_Entry == true)
            {
                ExecuteGridAction(Vm.SelectedIndex, ResourceTable.GetString(3328));
            }
            else
            {
                ExecuteGridAction(Vm.SelectedIndex, ResourceTable.GetString(3336));
            }

            grdPurchase.Focus();
            Vm.isSaveBtnEnable = true;
        }

        private void DeletePurchaseItem()
        {
            // An out-of-range index leaves the list untouched.
            if (Vm.SelectedIndex < 0 || Vm.SelectedIndex >= Vm.PurchaseInvoice.Count())
                return;

            var selecteditem = Vm.PurchaseInvoice.ElementAt(Vm.SelectedIndex);
            Items selectedPurchase = ServiceFactory.Inventory.GetItemById(Vm.PurchaseInvoice.ElementAt(Vm.SelectedIndex).ItemID);

            // Only rows that already have a PurchaseInvoiceID, for product items in an item-type
            // group, are checked against other transactions; if ShowAllTransactions returns true,
            // the delete is abandoned.
            if (selecteditem.PurchaseInvoiceID != 0)
            {
                var group = Vm.ItemsGroups.Where(s => s.ItemGroupID == selectedPurchase.ItemGroupID).FirstOrDefault();

                if (group != null && group.GroupType == (int)Business.Data.Constants.ItemGroupType.ITEM)
                {
                    if (selectedPurchase != null && selectedPurchase.ItemType == (int)ItemType.PRODUCT)
                    {
                        var itemTransaction = new ItemsFoundInTransactions();

                        if (itemTransaction.ShowAllTransactions(selecteditem.ItemID, selectedPurchase, selecteditem.BatchNumber, selecteditem.Customfield, String.Format("InvoiceNumber = '{0}' ", Vm.SelectedPurchaseHeader.InvoiceNumber)))
                            return;
                    }
                }
            }

            // The confirmation appears only when the item was found; otherwise the row is removed
            // without asking.
            if (selectedPurchase != null)
                if (CustomMessageBox.Show(String.Concat(_errMsgRemoveInvoice, ResourceTable.GetString(3425), selectedPurchase.ItemName), _infoQuestionTitle, MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No)
                    return;

            Vm.PurchaseInvoice.RemoveAt(Vm.SelectedIndex);
            grdPurchase.RefreshData();

            // With no rows left, both delete and save are disabled.
            if (Vm.PurchaseInvoice.Count() == 0)
            {
                Vm.isDeleteBtnEnable = false;
                Vm.isSaveBtnEnable = false;
            }

            // Totals are recomputed after removal so they no longer include the deleted line.
            Vm.CalculateTotalAmount();
        }

        private void DeletePuchaseCommand_Executed(Object sender, RoutedEventArgs e)
        {
            DeletePurchaseItem();
        }

        private void ClearPurchase()
        {
            var rowsCount = Vm.PurchaseInvoice.Count();

            // An empty list is cleared without a prompt.
            if (rowsCount > 0)
            {
                if (CustomMessageBox.Show(_errMsgClear, _infoQuestionTitle, MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No)
                    return;
            }

            Vm.Refresh();
            // The trader defaults to the first trader's HeadID, or to 0 when the trader collection
            // is empty.
            Vm.SelectedPurchaseHeader.BusinessId = Vm.TranderColl.Select(s => s.HeadID).DefaultIfEmpty(0L).FirstOrDefault();

            TotalPurchaseDetailsControlClear();
            cmbTrader.Focus();
        }

        public void TotalPurchaseDetailsControlClear()
        {
            Vm.ClearScreen();

            // Save and load-order are disabled, delete is collapsed and two columns are hidden
            // before the captions are reapplied.
            btnSave.IsEnabled = false;
            btnLoadPurchaseOrder.IsEnabled = false;
            btnDeletePurchase.Visibility = Visibility.Collapsed;
            grdPurchase.Columns[ResourceTable.GetString(3429)].Visible = false;
            grdPurchase.Columns[ResourceTable.GetString(3436)].Visible = false;

            ApplyGridCaptions();
            cmbTrader.Focus();
        }

        private void CalculateItemAndTotal(Purchase_invoice selectedItm)
        {
            // The line amount is computed first so that the total includes the updated line.
            Vm.CalculateItemAmount(selectedItm);
            Vm.CalculateTotalAmount();
        }
    }
}
