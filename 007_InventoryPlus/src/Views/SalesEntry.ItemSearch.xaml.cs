/*
 * Drives the item-search part of the sales entry page. ApplySearchType stores the current search
 * mode in btnChangeSearchType.Tag and shows the matching editor. The two EditValueChanged handlers
 * act only when that Tag matches their own mode. A picked item goes through ProcessSelectedItem
 * and becomes the grid's current Sales_Ledger row, which the code then adjusts or deletes. A
 * picked bundle expands into one such row per bundle detail, with the header's price list switched
 * for each row and restored afterwards, and totals are recalculated once at the end.
 */
using Business.Data;
using DevExpress.Xpf.Editors;
using DevExpress.Xpf.Grid;
using InventoryPlus.Library;
using InventoryPlus.Service;
using InventoryPlus.ViewModel;
using LocalResources;
using System;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace InventoryPlus.Views
{
    public partial class SalesEntry : Page
    {
        /// <summary>
        /// Sets the status label to the localized text for a new entry.
        /// </summary>
        private void ShowStatusDescription()
        {
            lblStatusDescription.Text = global::LocalResources.Resource.Status_New;
        }

        #region Events

        /// <summary>
        /// Ignores every key except Divide and Add. Because the handler is async void, it returns
        /// to the caller at the await, while OpenItemSearchForm still runs as a separate task.
        /// </summary>
        private async void OnKeyDownAsync(object sender, KeyEventArgs e)
        {
            switch (e.Key)
            {
                case Key.Divide:
                    Vm.LastActiveGrid = 2;
                    await Task.Factory.StartNew(() => OpenItemSearchForm());
                    break;

                case Key.Add:
                    {
                        AddItemPopUp();
                    }
                    break;
            }
        }

        /// <summary>
        /// The Tag written here is the value the edit-value handlers compare against. Item shows
        /// the item combo, OfferBundle shows the bundle combo, and the tag, category and
        /// manufacturer modes share the plain text box. NullText and EditValue get the same label,
        /// so the box shows the mode name. An unrecognized value changes nothing.
        /// </summary>
        private void ApplySearchType(string SearchType)
        {
            if (SearchType == Resource.Item)
            {
                txtItemSearchCombo.Visibility = Visibility.Visible;
                txtItemSearch.Visibility = Visibility.Collapsed;
                txtBundleOfferSearchCombo.Visibility = Visibility.Collapsed;

                btnChangeSearchType.Tag = Resource.Item;
                txtItemSearch.NullText = LocalResources.Constant.Item;
                txtItemSearch.EditValue = LocalResources.Constant.Item;
                btnChangeSearchType.ToolTip = string.Format(LocalResources.Resource.In_Search_Using, LocalResources.Constant.Item);
            }
            else if (SearchType == Resource.ItemCompareToTag)
            {
                txtItemSearchCombo.Visibility = Visibility.Collapsed;
                txtItemSearch.Visibility = Visibility.Visible;
                txtBundleOfferSearchCombo.Visibility = Visibility.Collapsed;

                btnChangeSearchType.Tag = Resource.ItemCompareToTag;
                txtItemSearch.NullText = LocalResources.Constant.SearchItemTag;
                txtItemSearch.EditValue = LocalResources.Constant.SearchItemTag;
                btnChangeSearchType.ToolTip = string.Format(LocalResources.Resource.In_Search_Using, LocalResources.Constant.SearchItemTag);
            }
            else if (SearchType == Resource.Category)
            {
                txtItemSearchCombo.Visibility = Visibility.Collapsed;
                txtItemSearch.Visibility = Visibility.Visible;
                txtBundleOfferSearchCombo.Visibility = Visibility.Collapsed;

                btnChangeSearchType.Tag = Resource.Category;
                txtItemSearch.NullText = Resource.Category;
                txtItemSearch.EditValue = Resource.Category;
                btnChangeSearchType.ToolTip = string.Format(LocalResources.Resource.In_Search_Using, Resource.Category);
            }
            else if (SearchType == Resource.Manufacturer)
            {
                txtItemSearchCombo.Visibility = Visibility.Collapsed;
                txtItemSearch.Visibility = Visibility.Visible;
                txtBundleOfferSearchCombo.Visibility = Visibility.Collapsed;

                btnChangeSearchType.Tag = Resource.Manufacturer;
                // Only the displayed text goes through ReplaceForDisplayText. The Tag keeps the
                // raw resource value, so comparisons against Resource.Manufacturer still match.
                txtItemSearch.NullText = ReplaceForDisplayText(Resource.Manufacturer);
                txtItemSearch.EditValue = ReplaceForDisplayText(Resource.Manufacturer);
                btnChangeSearchType.ToolTip = string.Format(LocalResources.Resource.In_Search_Using, ReplaceForDisplayText(Resource.Manufacturer));
            }
            else if (SearchType == Resource.OfferBundle)
            {
                txtBundleOfferSearchCombo.Visibility = Visibility.Visible;
                txtItemSearchCombo.Visibility = Visibility.Collapsed;
                txtItemSearch.Visibility = Visibility.Collapsed;
                btnChangeSearchType.Tag = Resource.OfferBundle;
                txtItemSearch.NullText = Resource.Bundle;
                txtItemSearch.EditValue = Resource.Bundle;
                btnChangeSearchType.ToolTip = string.Format(LocalResources.Resource.In_Search_Using, Resource.Bundle);
            }
        }
        #endregion

        #region Methods
        /// <summary>
        /// Acts only when the invoice is a sales-agent invoice. Otherwise nothing is hidden, so
        /// whatever visibility the controls already had stays.
        /// </summary>
        private void ApplyAltAmountVisibility()
        {
            if (SalesAgentInvoice.IsSalesAgentInvoice == true)
            {
                lblAltNetAmountLabel.Visibility = Visibility.Visible;
                lblAltNetAmount.Visibility = Visibility.Visible;
                lblAltAmountReceived.Visibility = Visibility.Visible;
                // The alternate cash field is made visible below but stays disabled, so it can be
                // seen but not edited.
                txtAltCashPaid.IsEnabled = false;
                lblAltCashReturnedLabel.Visibility = Visibility.Visible;
                lblAltCashReturned.Visibility = Visibility.Visible;
                txtAltCashPaid.Visibility = Visibility.Visible;
                altAmountSection.Visibility = Visibility.Visible;
            }
        }

        /// <summary>
        /// A bundle Id that is not in ItemBundleCollection adds nothing. Bundle details whose item
        /// cannot be loaded are skipped, and the other details are still added.
        /// </summary>
        private void AddBundleItems(long Id)
        {
            Item_Bundle itemBundle = Vm.ItemBundleCollection.Where(s => s.Id == Id).FirstOrDefault();
            if (itemBundle != null)
            {
                // With no sales header, DefaultPriceId is used. In that case there is no header to
                // switch or restore, so the saved value goes unused.
                var priceListId = Vm.SelectedSalesHeader?.Price_List_ID ?? Vm.DefaultPriceId;
                var priceListIdBeforeSelectMenu = priceListId;
                foreach (var selectedStoreItem in Vm.GetBundleItemDetails(itemBundle.Id))
                {
                    var itemData = ServiceFactory.Inventory.GetItemById(selectedStoreItem.ItemId);
                    if (itemData != null)
                    {
                        // InsertNewlineProduct is forced to true only for the ProcessSelectedItem
                        // call and then restored, so the caller's setting survives the loop.
                        var showMenu = InsertNewlineProduct;
                        InsertNewlineProduct = true;
                        if (Vm.SelectedSalesHeader != null)
                            Vm.SelectedSalesHeader.Price_List_ID = selectedStoreItem.menuId;
                        var isItemProcessed = ProcessSelectedItem(itemData);
                        InsertNewlineProduct = showMenu;
                        if (isItemProcessed)
                        {
                            // After a successful ProcessSelectedItem, the grid's current row is
                            // taken as the new line. Its item, department and quantity are
                            // overwritten from the bundle detail.
                            var SelectedStore = grdSales.CurrentItem as Sales_Ledger;
                            SelectedStore.Item_ID = selectedStoreItem.ItemId;
                            SelectedStore.Department_ID = itemData.DepartmentId;
                            // The (int) cast drops any fraction, so a detail quantity of 2.5
                            // becomes 2.
                            SelectedStore.Quantity = (int)selectedStoreItem.Quantity;
                            SelectedStore.Discount = 0;
                            SelectedStore.Tax = GetDefaultTaxFromDB();
                            // On an invoice that already has lines, a line that already
                            // has an Amount gets Tax_Amount 0. Any other line gets null.
                            // Discount_Amount is 0 in both branches.
                            if (Vm.SalesInvoice.Count > 0 && (grdSales.CurrentItem as Sales_Ledger) != null && (grdSales.CurrentItem as Sales_Ledger).Amount > 0)
                            {
                                SelectedStore.Discount_Amount = 0;
                                SelectedStore.Tax_Amount = 0;
                            }
                            else
                            {
                                SelectedStore.Discount_Amount = 0;
                                SelectedStore.Tax_Amount = null;
                            }
                            // Each line's amount is computed as it is added. The invoice total is
                            // computed only once, after the loop.
                            Vm.CalculateItemAmount(SelectedStore);
                            grdSales.RefreshData();
                        }
                    }
                }
                grdSales.RefreshData();
                if (Vm.SelectedSalesHeader != null)
                    Vm.SelectedSalesHeader.Price_List_ID = priceListIdBeforeSelectMenu;
                Vm.CalcualteTotalAmount();
            }
        }
        /// <summary>
        /// Runs only while the Tag holds ItemCompareToTag and the combo has a value.
        /// </summary>
        private void OnItemSearchEditValueChanged(object sender, EditValueChangedEventArgs e)
        {
            if (btnChangeSearchType.Tag != null && btnChangeSearchType.Tag.ToString() == Resource.ItemCompareToTag)
            {
                if (txtItemSearchCombo != null)
                {
                    if (txtItemSearchCombo.EditValue != null)
                    {
                        // An empty string maps to 0 and leaves at the next check, and so does any
                        // negative id. A value of 15 loads item 15. Non-numeric text makes
                        // Convert.ToInt64 throw.
                        long itemId = string.Empty.Equals(txtItemSearchCombo.EditValue) ? 0 : Convert.ToInt64(txtItemSearchCombo.EditValue);
                        if (itemId <= 0)
                        {
                            return;
                        }
                        Items item = ServiceFactory.Inventory.GetItemById(itemId);
                        if (ProcessSelectedItem(item))
                        {
                            if (Vm.SalesInvoice.Count > 0 &&
                                grdSales.CurrentItem != null)
                            {
                                // On an invoice that already has lines, a current line
                                // with a non-zero Amount is deleted again, and the handler returns
                                // without RefreshData or ResetSalesInput.
                                if (!((Sales_Ledger)grdSales.CurrentItem).Amount.Equals(Decimal.Zero))
                                {
                                    DeleteInvoiceRow();
                                    // Clearing EditValue raises this handler again. That second
                                    // call gets past the null check with an empty string, which
                                    // is taken as zero.
                                    txtItemSearchCombo.EditValue = String.Empty;
                                    e.Handled = true;

                                    return;
                                }
                                // A current line with a zero Amount is kept. The grid is refreshed
                                // and the combo is cleared for the next pick.
                                grdSales.RefreshData();
                            }
                            e.Handled = true;
                            txtItemSearchCombo.EditValue = String.Empty;
                            txtItemSearchCombo.SelectedIndex = -1;
                            txtItemSearchCombo.SelectAll();
                        }
                        else
                        {
                            // When the item is not processed, the combo is refocused and its text
                            // selected so the user can type over it.
                            e.Handled = true;
                            txtItemSearchCombo.Focus();
                            txtItemSearchCombo.SelectAll();
                        }

                        // Reached both after a failure and after success, except on the delete
                        // path, which returns earlier.
                        ResetSalesInput();
                    }
                }
            }
        }
        /// <summary>
        /// Runs only while the Tag holds OfferBundle and the combo has a value. The value is read
        /// as a bundle Id and expanded through AddBundleItems.
        /// </summary>
        private void OnBundleOfferSearchEditValueChanged(object sender, EditValueChangedEventArgs e)
        {
            if (btnChangeSearchType.Tag != null && btnChangeSearchType.Tag.ToString() == Resource.OfferBundle)
            {
                if (txtBundleOfferSearchCombo != null)
                {
                    if (txtBundleOfferSearchCombo.EditValue != null)
                    {
                        long Id = Convert.ToInt64(txtBundleOfferSearchCombo.EditValue);
                        AddBundleItems(Id);
                        // Clearing the selection leaves the combo empty for the next pick. If that
                        // raises this handler again with a null EditValue, the null check stops
                        // it.
                        txtBundleOfferSearchCombo.SelectedIndex = -1;
                    }
                }
            }
        }
        #endregion Methods
    }
}
