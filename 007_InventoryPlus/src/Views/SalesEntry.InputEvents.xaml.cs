/*
 * Handles input on the sales entry page. It covers a dialog offering a customer's earlier rates
 * for the current grid line, switching between general, customer and cash-customer panels, and
 * status labels for two entry modes. It also recomputes change due when paid amounts are edited,
 * handles keyboard navigation in the sales grid, sets a fixed column order, and takes a line
 * quantity from a numeric calculator. These handlers share ViewModel2 and the page flags
 * focusSearch, InsertNewlineProduct and SelectAltUnit. Several of them set focusSearch instead of
 * moving focus themselves.
 */
using Business.Data;
using DevExpress.Xpf.Grid;
using InventoryPlus.ViewModel;
using System;
using System.Linq;
using System.Linq.Expressions;
using System.Text;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Input;
using System.Windows.Media;
using InventoryPlus.Views.Sales;

namespace InventoryPlus.Views
{
    /// <summary>
    /// Interaction logic for SalesEntry.xaml
    /// </summary>
    public partial class SalesEntry : Page, IDisposable
    {
        #region "Private Methods"

        #region "Invoice Lines"
        #region "txtSearch Events"
        /// <summary>
        /// Show earlier sales rates of the current item for the selected customer
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void OnSalesItemClick(object sender, DevExpress.Xpf.Bars.ItemClickEventArgs e)
        {
            SelectItemSalesRate ShowSalesRate;
            // Nothing happens unless a grid line is current and a customer is selected.
            if (grdSales.CurrentItem != null && ViewModel2.SelectedCustomer != null)
            {
                Sales_Ledger Sales_row = (grdSales.CurrentItem as Sales_Ledger);
                ShowSalesRate = new SelectItemSalesRate();
                // Earlier sales are looked up by this line's Order_Code and the selected
                // customer's Customer_Code, both passed as strings.
                ShowSalesRate.SalesInvoice = ViewModel2.SearchItemsInSales(Sales_row.Order_Code.ToString(), ViewModel2.SelectedCustomer.Customer_Code.ToString());
                // An empty result returns before the dialog is built further or shown.
                if (ShowSalesRate.SalesInvoice.Count <= 0)
                    return;
                ShowSalesRate.Title = ResourceTable.GetString(1989) + ViewModel2.SelectedCustomer.Head_Name;
                ShowSalesRate.lblItemName.Text = Sales_row.Item_Name;
                ShowSalesRate.DataContext = ViewModel2;
                // ShowDialog blocks until the window closes, so SelectedInvoice read below is the
                // user's final choice. If it is null, the line is left unchanged.
                ShowSalesRate.ShowDialog();
                if (ShowSalesRate.SelectedInvoice != null)
                {
                    // Only the rate and discount are copied from the chosen earlier invoice.
                    // Pieces and the other fields of the line keep their values.
                    Sales_row.Sales_Rate = ShowSalesRate.SelectedInvoice.Sales_Rate;
                    Sales_row.Discount = ShowSalesRate.SelectedInvoice.Discount;
                }
            }
        }
        #endregion

        #region "Button Type Events"
        private void OnCustomerTypeButtonClick(object sender, RoutedEventArgs e)
        {
            // The clicked button's ToolTip text is the layout key, so a tooltip must match the
            // strings compared in ApplyCustomerTypeLayout.
            ApplyCustomerTypeLayout(((Button)sender).ToolTip.ToString());
        }

        /// <summary>
        /// "Close" shows the general panel, hides both customer panels and enables cash entry. Any
        /// other value hides the general panel and disables cash entry. It then shows the
        /// cash-customer panel when no customer is selected, or the customer panel when one is.
        /// </summary>
        private void ApplyCustomerTypeLayout(string type)
        {
            if (type == "Close")
            {
                grdGeneralInformation.Visibility = Visibility.Visible;
                grdCustomerInformation.Visibility = Visibility.Collapsed;
                grdCashCustomerInformation.Visibility = Visibility.Collapsed;
                txtCashPaid.Enable(true);
                // The cash field is read-only only while Focus is called and becomes editable
                // again right after.
                txtCashPaid.IsReadOnly = true;
                txtCashPaid.Focus();
                txtCashPaid.IsReadOnly = false;
                return;
            }
            else
            {
                // Both customer panels are hidden first, so exactly one of them ends up visible
                // below.
                grdCustomerInformation.Visibility = Visibility.Collapsed;
                grdCashCustomerInformation.Visibility = Visibility.Collapsed;
            }
            if (!ViewModel2.IsCustomerSelected)
            {
                grdCashCustomerInformation.Visibility = Visibility.Visible;
            }
            else
            {
                grdCustomerInformation.Visibility = Visibility.Visible;
            }
            grdGeneralInformation.Visibility = Visibility.Collapsed;
            txtCashPaid.Enable(false);
        }
        #endregion

        #region "InsertNewline Lines For Product"
        /// <summary>
        /// Stores the mode flag and mirrors it in the label: "Activated" on light green, or
        /// "Deactivated" on a transparent background.
        /// </summary>
        private void SetInsertNewlineProduct(bool IsInsert)
        {
            InsertNewlineProduct = IsInsert;
            lblProductNewLine.Text = InsertNewlineProduct ? "Activated" : "Deactivated";
            if (IsInsert)
            {
                lblProductNewLine.Background = Brushes.LightGreen;
            }
            else
            {
                lblProductNewLine.Background = Brushes.Transparent;
            }
        }
        /// <summary>
        /// Stores the unit flag and mirrors it in the label: "AlternateUOM" on light green, or
        /// "MainUOM" on a transparent background.
        /// </summary>
        private void SetSelectAltUnitLabel(bool selectaltunit)
        {
            SelectAltUnit = selectaltunit;
            lblUOMDefaultSelect.Text = SelectAltUnit ? "AlternateUOM" : "MainUOM";

            if (selectaltunit)
            {
                lblUOMDefaultSelect.Background = Brushes.LightGreen;
            }
            else
            {
                lblUOMDefaultSelect.Background = Brushes.Transparent;
            }
        }
        #endregion
        #endregion

        #region "Paid and Change Events"
        private void OnCashPaidChanged(object sender, DevExpress.Xpf.Editors.EditValueChangedEventArgs e)
        {
            // Both paid editors call the same routine, so either edit recomputes the primary and
            // the alternate change.
            UpdateCashReturned();
        }

        private void OnAltCashPaidChanged(object sender, DevExpress.Xpf.Editors.EditValueChangedEventArgs e)
        {
            UpdateCashReturned();
        }

        /// <summary>
        /// A zero primary amount leaves the counters and label as they were. Otherwise change is
        /// paid minus the header's Cash_Received, with null read as 0. For example, paid 100 and
        /// Cash_Received 85 give 15, shown as the currency symbol, a space and 15.
        /// </summary>
        private void UpdateCashReturned()
        {
            if (txtCashPaid.Value != 0)
            {
                ViewModel2.Counter_cash_received = txtCashPaid.Value;
                ViewModel2.Counter_cash_returned = (txtCashPaid.Value - (ViewModel2.SelectedSalesHeader.Cash_Received ?? 0));
                lblCashReturned.Content = Param_Values.CurrencySymbol + " " + ViewModel2.Counter_cash_returned.ToString();
            }
            // This runs after the primary branch, so a nonzero alternate amount overwrites both
            // counters. Because it also writes Cash_Received, the next primary calculation is
            // measured against AltNetAmount, or against 0 when the alternate amount is zero.
            if (Param_Values.DualCurrency)
            {
                if (txtAltCashPaid.Value != 0)
                {
                    ViewModel2.Counter_cash_received = txtAltCashPaid.Value;
                    ViewModel2.Counter_cash_returned = txtAltCashPaid.Value - ViewModel2.AltNetAmount;
                    lblAltCashReturned.Content = Param_Values.AltCurrencySymbol + " " + ViewModel2.Counter_cash_returned.ToString();
                    ViewModel2.SelectedSalesHeader.Cash_Received = ViewModel2.AltNetAmount;
                }
                else
                {
                    ViewModel2.SelectedSalesHeader.Cash_Received = 0;
                }
            }
        }

        #endregion

        #region Input events
        private void OnAltCashPaidKeyDown(object sender, System.Windows.Input.KeyEventArgs e)
        {
            // Return is marked handled to stop its default action, while Tab stays unhandled so
            // normal tab movement still happens. Any other key leaves the method.
            if (e.Key == Key.Return)
                e.Handled = true;
            else if (e.Key != Key.Tab)
                return;
            // With dual currency on, focus goes to the alternate paid field. Otherwise the search
            // flag is set.
            if (Param_Values.DualCurrency)
                txtAltCashPaid.Focus();
            else
                focusSearch = true;
        }

        private void OnCashPaidKeyDown(object sender, System.Windows.Input.KeyEventArgs e)
        {
            // Return is marked handled and Tab is not. Either key sets focusSearch, and any other
            // key does nothing.
            if (e.Key == Key.Return)
                e.Handled = true;
            else if (e.Key != Key.Tab)
                return;
            focusSearch = true;
        }

        private void OnGridKeyDown(object sender, KeyEventArgs e)
        {
            Sales_Ledger Row;
            if (e.Key == Key.Return || e.Key == Key.Tab)
            {
                // Return or Tab in the column named by resource 1561 moves focus to the column
                // named by 1565 on the same row.
                if (grdSales.CurrentColumn.FieldName == ResourceTable.GetString(1561))
                {
                    FocusGridCell(grdSales.View.FocusedRowHandle, grdSales.Columns[ResourceTable.GetString(1565)].FieldName);
                    e.Handled = true;
                    return;
                }
            }
            // Return in that second column ends line entry only when the line's Pieces is nonzero.
            // A zero quantity falls through to the checks below.
            if (e.Key == Key.Return && grdSales.CurrentColumn.FieldName == ResourceTable.GetString(1565))
            {
                Row = grdSales.CurrentItem as Sales_Ledger;
                if (Row != null && Row.Pieces != 0)
                {
                    e.Handled = true;
                    grdSales.View.CloseEditor();
                    focusSearch = true;
                    return;
                }
            }
            if (grdSales.CurrentItem == null || ViewModel2.SalesInvoice == null)
                return;
            string fieldName = grdSales.CurrentColumn.FieldName;
            // The remaining logic applies only to the columns named by resources 1633 and 1642.
            if (fieldName != ResourceTable.GetString(1633) && fieldName != ResourceTable.GetString(1642))
                return;
            Row = grdSales.CurrentItem as Sales_Ledger;
            int currentitemindex = ViewModel2.SalesInvoice.IndexOf(Row);
            if (Row == null)
                return;
            // For example, with 3 lines, index 2 in the 1633 column with Down, Right, Return or
            // Tab leaves the last row.
            bool leavesLastRow = fieldName == ResourceTable.GetString(1633) &&
                currentitemindex == ViewModel2.SalesInvoice.Count - 1 &&
                (e.Key == Key.Right || e.Key == Key.Down || e.Key == Key.Return || e.Key == Key.Tab);
            // Index 0 in the 1642 column with Up leaves the first row. Any other combination
            // returns without handling the key.
            bool leavesFirstRow = currentitemindex == 0 && e.Key == Key.Up &&
                fieldName == ResourceTable.GetString(1642);
            if (!leavesLastRow && !leavesFirstRow)
                return;
            e.Handled = true;
            // The editor is closed before the flag is set, so the cell's pending edit is committed
            // first.
            grdSales.View.CloseEditor();
            focusSearch = true;
        }

        /// <summary>
        /// Assigns VisibleIndex 0 through 20 to 21 columns found by resource field names. The order
        /// of these lines is the resulting column order.
        /// </summary>
        private void ApplyItemShortcut()
        {
            grdSales.Columns[ResourceTable.GetString(1648)].VisibleIndex = 0;
            grdSales.Columns[ResourceTable.GetString(1761)].VisibleIndex = 1;
            grdSales.Columns[ResourceTable.GetString(1601)].VisibleIndex = 2;
            grdSales.Columns[ResourceTable.GetString(1754)].VisibleIndex = 3;
            grdSales.Columns[ResourceTable.GetString(1776)].VisibleIndex = 4;
            grdSales.Columns[ResourceTable.GetString(1696)].VisibleIndex = 5;
            grdSales.Columns[ResourceTable.GetString(1790)].VisibleIndex = 6;
            grdSales.Columns[ResourceTable.GetString(1787)].VisibleIndex = 7;
            grdSales.Columns[ResourceTable.GetString(1616)].VisibleIndex = 8;
            grdSales.Columns[ResourceTable.GetString(1725)].VisibleIndex = 9;
            grdSales.Columns[ResourceTable.GetString(1729)].VisibleIndex = 10;
            grdSales.Columns[ResourceTable.GetString(1740)].VisibleIndex = 11;
            grdSales.Columns[ResourceTable.GetString(1693)].VisibleIndex = 12;
            grdSales.Columns[ResourceTable.GetString(1718)].VisibleIndex = 13;
            grdSales.Columns[ResourceTable.GetString(1736)].VisibleIndex = 14;
            grdSales.Columns[ResourceTable.GetString(1662)].VisibleIndex = 15;
            grdSales.Columns[ResourceTable.GetString(1609)].VisibleIndex = 16;
            grdSales.Columns[ResourceTable.GetString(1707)].VisibleIndex = 17;
            grdSales.Columns[ResourceTable.GetString(1668)].VisibleIndex = 18;
            grdSales.Columns[ResourceTable.GetString(1620)].VisibleIndex = 19;
            grdSales.Columns[ResourceTable.GetString(1775)].VisibleIndex = 20;
        }

        #region "Numeric Calculator Events"
        private void OnNumericValueChanged(object sender, DevExpress.Xpf.Editors.CalculatorValueChangedEventArgs e)
        {
            if (ViewModel2.SalesInvoice == null || ViewModel2.SalesInvoice.Count == 0 || grdSales.CurrentItem == null)
                return;
            Sales_Ledger GetSelectedItem = grdSales.CurrentItem as Sales_Ledger;
            // A value above the line's Available_Stock is ignored. For example, with stock 5, a
            // value of 7 changes nothing and a value of 3 sets Pieces to 3.
            if (!(btnNumeric.Value <= GetSelectedItem.Available_Stock))
                return;
            GetSelectedItem.Pieces = btnNumeric.Value;
            // The line amount is recalculated before the invoice total.
            ViewModel2.CalculateItemAmount(GetSelectedItem);
            ViewModel2.CalcualteTotalAmount();
        }
        #endregion
        #endregion
        #endregion
    }
}
