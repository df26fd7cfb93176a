/*
 * Toolbar and grid handlers for the purchase page, which read and change state on the shared view
 * model Vm and then bring the grid and buttons in line with it. Loading, importing, picking a
 * transaction or pulling in a purchase order each change Vm.PurchaseInvoice and then call
 * RefreshButtonStates. When lines exist, that method shows grid columns and recomputes totals.
 * When there are none, it clears the detail controls but keeps the header's invoice, date and
 * reference number. The discount and recalculate handlers run the view model's per-line and total
 * calculations and then refresh the grid.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using Business.Data;
using DevExpress.Data;
using DevExpress.Xpf.Editors;
using DevExpress.Xpf.Editors.Settings;
using DevExpress.Xpf.Grid;
using InventoryPlus.Library;
using InventoryPlus.ViewModel;


namespace InventoryPlus.Views
{
    /// <summary>
    /// Interaction logic for Purchase.xaml
    /// </summary>
    public partial class Purchase : Page
    {
        /// <summary>
        /// Keeps Vm.Errors as a running count of binding validation errors: each Added raises it by
        /// one and each Removed lowers it by one. While the count is above zero the save flag is
        /// cleared; this handler only ever turns it off.
        /// </summary>
        private void UpdateValidationErrorCount(object sender, ValidationErrorEventArgs e)
        {
            if (e.Action == ValidationErrorEventAction.Added)
                Vm.Errors++;
            if (e.Action == ValidationErrorEventAction.Removed)
                Vm.Errors--;

            if (Vm.Errors > 0)
            {
                Vm.isSaveBtnEnable = false;
            }
        }

        public void LoadPurchase()
        {
            // The page is marked as new before the permission check, so the flag is set even when
            // the load is refused.
            Vm.IsNew = true;
            if (!AccessControlService.Instance.IsGranted(Constants.AccessRights.VIEW_SALES))
            {
                MessageBox.Show(Validations.InvalidPermission, Verbiages.InvalidPermission, MessageBoxButton.OK,
                    MessageBoxImage.Warning);
                return;
            }

            // Purchase is the default type and the return radio button overrides it, so the type
            // handed to loadPurchase follows the button's current state.
            Vm.PurchaseType = Constants.PurchaseType.PURCHASE.ToString();
            if (rbtnPurchaseReturn.IsChecked == true)
            {
                Vm.PurchaseType = Constants.PurchaseType.PURCHASE_RETURN.ToString();
            }
            // The busy check starts before the view model load. RefreshButtonStates then works on
            // the freshly loaded lines, and focus goes to the reference number box.
            UiHelper.BeginBusyCheck();
            Vm.loadPurchase();
            RefreshButtonStates();
            txtRefNo.Focus();
        }

        private void RefreshInvoiceState(object sender, RoutedEventArgs e)
        {
            // With both an invoice number and a trader, the whole purchase is reloaded. Otherwise
            // the details are cleared, and the header invoice is kept only when a trader is
            // selected; with no trader it becomes 0.
            if (txtInvNo.Text.Length > 0 && cmbTrader.EditValue != null)
            {
                LoadPurchase();
            }
            else
            {
                long invoice = 0;
                if (cmbTrader.EditValue != null)
                {
                    invoice = Vm.SelectedPurchaseHeader.Invoice;
                }
                // Clearing can reset the header, which is why the invoice is read before the clear
                // and written back after it.
                TotalPurchaseDetailsControlClear();

                Vm.SelectedPurchaseHeader.Invoice = invoice;
            }
            // Save and purchase-order loading are enabled on both branches.
            btnSave.IsEnabled = true;
            btnLoadPurchaseOrder.IsEnabled = true;
        }

        private void RefreshButtonStates()
        {
            if (!Vm.IsNew)
            {
                btnDeletePurchase.Visibility = Visibility.Hidden;
            }

            // With lines present, delete is shown again, so it stays hidden only for a page that
            // is not new and has no lines.
            if (Vm.PurchaseInvoice.Count > 0)
            {
                btnDeletePurchase.Visibility = Visibility.Visible;
                if (!grdPurchase.Columns["Trader"].Visible)
                {
                    if (Vm.PurchaseInvoice.Any(s => s.Trader_Id.HasValue) || Vm.PurchaseInvoice.Any(s => !s.Trader_Id.HasValue))
                    {
                        // Registered copies on the Basic membership keep the trader, trader code,
                        // expiry and last-cost columns hidden.
                        bool limitedMembership = InventoryPlus.Library.Utility.Instance.IsRegistered
                            && LicenseManager.GetMembershipType().GetValueOrDefault() == Constants.MembershipType.Basic;
                        if (!limitedMembership)
                        {
                            grdPurchase.Columns["Trader"].Visible = true;
                            grdPurchase.Columns["Trader_Code"].Visible = true;
                            if (Vm.PurchaseInvoice.Count() > 0)
                            {
                                // These two columns are found by resource-table captions and shown
                                // only if at least one line has a value for them.
                                grdPurchase.Columns[ResourceTable.GetString(2620)].Visible = Vm.PurchaseInvoice.Count(s => s.DateofExpiry.HasValue) > 0;
                                grdPurchase.Columns[ResourceTable.GetString(2570)].Visible = Vm.PurchaseInvoice.Count(s => s.LastCost.HasValue) > 0;
                            }
                        }
                    }
                }
                Vm.CalculateTotalAmount();
                btnSave.IsEnabled = true;
            }
            else
            {
                // Clearing the detail controls would lose the header's invoice, date and reference
                // number, so they are saved and then restored around the clear.
                var siginvoice = Vm.SelectedPurchaseHeader.Invoice;
                var sigdate = Vm.SelectedPurchaseHeader.Date;
                var sigrefnumber = Vm.SelectedPurchaseHeader.RefNo;
                TotalPurchaseDetailsControlClear();
                Vm.SelectedPurchaseHeader.Invoice = siginvoice;
                Vm.SelectedPurchaseHeader.Date = sigdate;
                Vm.SelectedPurchaseHeader.RefNo = sigrefnumber;
                // Loading a purchase order is enabled only when a reference number remains.
                if (!string.IsNullOrEmpty(Vm.SelectedPurchaseHeader.RefNo))
                {
                    btnLoadPurchaseOrder.IsEnabled = true;
                }
            }
            // Captions are re-applied on both branches, after column visibility has changed.
            ApplyGridCaptions();
        }

        private void OpenPurchaseOptions(object sender, RoutedEventArgs e)
        {
            Purchase_Options settings = new Purchase_Options();
            settings.ShowDialog();
        }

        private void ExecuteGridAction(int row, string col)
        {
            // The grid is refreshed and focused before the column and row handle are set and the
            // editor is opened, so typing lands in that cell.
            grdPurchase.RefreshData();
            grdPurchase.Focus();
            grdPurchase.CurrentColumn = grdPurchase.Columns[col];
            grdPurchase.View.FocusedRowHandle = row;
            grdPurchase.View.ShowEditor(true);
        }

        private int FindGridColumn(string FieldName)
        {
            // Finds the first column whose FieldName matches and returns its position in the
            // column collection.
            var column = grdPurchase.Columns.FirstOrDefault(s => s.FieldName == FieldName);
            return grdPurchase.Columns.IndexOf(column);
        }

        private void ImportPurchases(object sender, RoutedEventArgs e)
        {
            new PurchaseImport().ShowDialog();
            // After the modal import closes, every line goes through the cell-change handler so
            // imported values are processed like edited ones.
            foreach (var item in Vm.PurchaseInvoice)
            {
                gridControl1_CellValueChange(item);
            }

            if (Vm.PurchaseInvoice.Count() > 0)
            {
                RefreshButtonStates();
                btnSave.IsEnabled = true;
            }
        }

        private void OpenPurchaseTransaction(object sender, RoutedEventArgs e)
        {
            var transactionWindow = new InventoryPlus.Views.Sales.PurchaseTransaction();
            // Only the plain purchase type gets the light pink background; returns keep the
            // window's default.
            if (Vm.PurchaseType == Constants.PurchaseType.PURCHASE.ToString())
            {
                transactionWindow.Background = Brushes.LightPink;
            }

            transactionWindow.ShowDialog();
            RefreshButtonStates();
            txtRefNo.Focus();
        }

        private void ApplyDiscountPercentage(object sender, RoutedEventArgs e)
        {
            var param = (sender as Button).CommandParameter;
            // Only a button whose CommandParameter converts to the text "Parameter" applies the
            // discount; for any other button this does nothing.
            if (Convert.ToString(param) == "Parameter")
            {
                // Non-numeric text or an empty box is reported and nothing is applied.
                decimal discpercentage;
                if (!decimal.TryParse(txtDiscountPer.Text, out discpercentage))
                {
                    MessageBox.Show("Please enter a valid discount percentage.", Verbiages.Discount, MessageBoxButton.OK, MessageBoxImage.Warning);
                    return;
                }
                // For example, "12.5" parses to 12.5 and goes to the view model, and the grid is
                // refreshed so the changed lines show before the confirmation.
                Vm.UpdateDiscountPercentage(discpercentage);

                grdPurchase.RefreshData();
                MessageBox.Show(Verbiages.Calculated, Verbiages.Discount, MessageBoxButton.OK);
            }
        }

        private void RecalculateTotals()
        {
            // A null list means nothing is loaded. Otherwise each line's amount is recomputed
            // first and the total once, and the total is skipped when the list is empty.
            if (Vm.PurchaseInvoice == null)
            {
                return;
            }

            foreach (var oList in Vm.PurchaseInvoice)
            {
                Vm.CalculateItemAmount(oList);
            }

            if (Vm.PurchaseInvoice.Count > 0)
            {
                Vm.CalculateTotalAmount();
            }
        }

        private void OnRecalculateClick(object sender, RoutedEventArgs e)
        {
            // Clicks that arrive before the page has loaded are ignored.
            if (!IsLoaded) { return; }
            RecalculateTotals();
        }

        private void OnPurchaseOrderChanged(object sender, EditValueChangedEventArgs e)
        {
            if (!IsLoaded) { return; }
            // Changes from or to null are ignored, as are changes whose text stays the same, such
            // as 5 to "5". Only a real switch sets Trader_Id through Convert.ToInt64 and
            // recomputes totals.
            if (e.OldValue == null || e.NewValue == null || e.OldValue.ToString() == e.NewValue.ToString())
            {
                return;
            }
            Vm.SelectedPurchaseHeader.Trader_Id = Convert.ToInt64(e.NewValue);
            RecalculateTotals();
        }

        private void OpenPurchaseOrderTransaction(object sender, RoutedEventArgs e)
        {
            var orderTransactionWindow = new InventoryPlus.Views.Sales.PurchaseOrderTransaction();
            orderTransactionWindow.ChkDisplay_Only_Pending_Orders.IsChecked = true;
            orderTransactionWindow.OpenedForImport = true;
            // The dialog opens in import mode and lists only pending orders. A false or null
            // result, from closing without confirming, leaves the purchase untouched.
            bool? result = orderTransactionWindow.ShowDialog();
            if (!result.GetValueOrDefault(false))
            {
                return;
            }
            // Batch availability, sales-tax purchase cost and the order id are all read from the
            // dialog's selected header before the view model copies the order in.
            Vm.loadFromPurchaseOrder(orderTransactionWindow.Vm.SelectedPurchaseHeader.IsBatchAvailableInPO(), orderTransactionWindow.Vm.SelectedPurchaseHeader.HasPurchaseCostInSalesTax(), orderTransactionWindow.Vm.SelectedPurchaseHeader.Purchase_Order_Id());
            RefreshButtonStates();
            txtRefNo.Focus();
        }
    }
}
