/*
 * Handles item lookup and per-row editing for the purchase grid on this page. FindItemForInvoice
 * resolves the item for a row through a chain of lookups and fills the row from it. For items
 * whose is_group is 4, it also fills the row from a batch picked in SelectBatchStock. It then
 * chooses the grid column that gets focus next, and clears the row when nothing matches.
 * OpenPurchaseItemDialog edits an already resolved row in a modal dialog and recalculates amounts
 * after it closes. Everything works on the shared view model Vm and the grdPurchase grid, and
 * columns are found by ResourceTable strings that must match the grid's column names.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Windows;
using System.Windows.Controls;
using Business.Data;
using static Business.Data.Constants;
using DevExpress.Spreadsheet;
using DevExpress.Xpf.Grid;
using DevExpress.Xpf.Ribbon;
using DevExpress.Xpf.Spreadsheet;
using InventoryPlus.Library;
using InventoryPlus.Service;
using NLog;
using System.Windows.Threading;
using InventoryPlus.Properties;
using DevExpress.Xpf.Dialogs;
using DevExpress.Xpf.LayoutControl;
using System.ComponentModel;
using LocalResources;
using System.Windows.Controls.Primitives;
using System.Windows.Markup;
using DevExpress.Xpf.Data;
using InventoryPlus.ViewModel;

namespace InventoryPlus.Views
{
    /// <summary>
    /// Interaction logic for Purchase.xaml
    /// </summary>
    public partial class Purchase : Page
    {
        /// <summary>
        /// Rows whose item_id is 0 or less skip the dialog, but the grid still runs the action for
        /// the column keyed 3257 on the selected row.
        /// </summary>
        private void OpenPurchaseItemDialog(Purchase_invoice selectedItm)
        {
            if (selectedItm.item_id > 0)
            {
                PurchaseItem purchaseItemDlg = new PurchaseItem();
                // The dialog gets the page's own view model and the same row object, so anything
                // it changes is visible here once it closes.
                purchaseItemDlg.Vm = Vm;
                purchaseItemDlg.item = RepositoryServiceRouter.Instance.GetItemById(selectedItm.item_id);
                purchaseItemDlg.SelectedPurchaseInvoice = selectedItm;
                purchaseItemDlg.lblMaterialName.Content = purchaseItemDlg.item.item_name;

                // History is narrowed to this item, the header's supplier and its plant. A missing
                // supplier or plant becomes 0, so the plant is passed as the string "0".
                purchaseItemDlg.grdItemTransactions.ItemsSource = Vm.getItemPartyTransactions(selectedItm.item_id, Vm.SelectedPurchaseHeader.supplier_id.GetValueOrDefault(), Vm.SelectedPurchaseHeader.plant_id.GetValueOrDefault().ToString());
                purchaseItemDlg.cmbLocations.ItemsSource = Vm.LocationsColl;

                // The unit section appears only when the item has alternate units. Both unit
                // combos get the same list, without unit_type 9, and start at the row's current
                // unit name.
                if (purchaseItemDlg.item.item_uoms.Count() > 0)
                {
                    purchaseItemDlg.grpUOM.Visibility = Visibility.Visible;
                    purchaseItemDlg.cmbUnit.ItemsSource = Vm.UnitType.Where(s => s.unit_type != 9).ToList();
                    purchaseItemDlg.cmbUnit.EditValue = selectedItm.unit_name;
                    purchaseItemDlg.cmbSellUnit.ItemsSource = Vm.UnitType.Where(s => s.unit_type != 9).ToList();
                    purchaseItemDlg.cmbSellUnit.EditValue = selectedItm.unit_name;
                    purchaseItemDlg.txtOriginalQty.Value = selectedItm.original_qty ?? 0;
                }
                else
                {
                    // Hidden rather than collapsed, so the group still takes its layout space.
                    purchaseItemDlg.grpUOM.Visibility = Visibility.Hidden;
                }

                // A null original_qty shows as 0.
                purchaseItemDlg.txtOriginalQty.Value = selectedItm.original_qty ?? 0;

                // The challan-number control has its own view model, which is given the row before
                // RefreshSplFields runs.
                purchaseItemDlg.ucChallanNo.Vm.SelectedPurchaseInvoice = selectedItm;
                purchaseItemDlg.RefreshSplFields();
                // ShowDialog blocks until the dialog closes, so the row and total recalculations
                // below see the values it wrote.
                purchaseItemDlg.ShowDialog();
                Vm.CalculateItemAmount(selectedItm);
                Vm.CalculateTotalAmount();
            }

            ExecuteGridAction(Vm.SelectedIndex, grdPurchase.Columns[ResourceTable.GetString(3257)].FieldName);

        }

        /// <summary>
        /// Returns the matched item, or null after clearing the row's barcode and item_id. With a
        /// barcode, the lookups run in order: a one-result search, then an exact barcode match over
        /// all items when QR scanning is on, then a unit-of-measure barcode mapped to its base
        /// item. Without a barcode, the row's item_id is loaded directly.
        /// </summary>
        private Items FindItemForInvoice(Purchase_invoice selectedPurchaseItm)
        {
            // Keeps the row's quantity from before RefreshPurchaseInvoiceItem runs, so a purchase
            // return can put it back afterwards.
            decimal? originalQty = null;

            var tmpSelectedPurchaseItm = selectedPurchaseItm;

            Items item = null;

            if (tmpSelectedPurchaseItm.barcode != null && tmpSelectedPurchaseItm.barcode.Length > 0)
            {
                // The barcode text is searched with the Name field and a limit of 1, and the first
                // hit, if any, is used. Result waits for the search to finish.
                item = ServiceFactory.Inventory.SearchItemsAsync(tmpSelectedPurchaseItm.barcode, 1, ItemSearchField.Name, true).Result.FirstOrDefault();

                if (item == null)
                {
                    if (Vm.EnableQRCodeScanning)
                    {
                        // An exact, case-insensitive comparison under the current culture; items
                        // with an empty barcode are skipped.
                        item = ServiceFactory.Inventory.GetAllItems(false).Where(s => !String.IsNullOrEmpty(s.barcode) && tmpSelectedPurchaseItm.barcode.Equals(s.barcode, StringComparison.CurrentCultureIgnoreCase)).FirstOrDefault();
                    }
                }

                if (item == null)
                {
                    // A null unit-of-measure setting counts as off.
                    if (Utility.Instance.HasUnitsOfMeasure.GetValueOrDefault(false))
                    {
                        var itmUOM = Utility.Instance.ItemUoms.Where(s => !String.IsNullOrEmpty(s.barcode) && tmpSelectedPurchaseItm.barcode.Equals(s.barcode, StringComparison.CurrentCultureIgnoreCase)).FirstOrDefault();
                        if (itmUOM != null)
                        {
                            // A unit record with base_uom_id 0 is not looked up, so item stays
                            // null.
                            if (itmUOM.base_uom_id != 0)
                            {
                                item = ServiceFactory.Inventory.GetItemById(itmUOM.base_uom_id);

                                // The row's unit quantity comes from the side of the unit record
                                // whose unit matches the item's. For example, if the item's
                                // unit_type_id is 3, and the record has sell_unit_type 3 and
                                // sell_qty 12, item_unit_qty becomes 12. If neither side matches,
                                // item_unit_qty is left unchanged.
                                if (item != null && itmUOM.unit_type == item.unit_type_id)
                                {
                                    selectedPurchaseItm.item_unit_qty = itmUOM.qty;
                                }
                                else if (item != null && itmUOM.sell_unit_type == item.unit_type_id)
                                {
                                    selectedPurchaseItm.item_unit_qty = itmUOM.sell_qty;
                                }
                            }
                        }
                    }
                }
            }
            else
            {
                item = ServiceFactory.Inventory.GetItemById(selectedPurchaseItm.item_id);
            }

            if (item != null)
            {
                // An item_id already on the row is kept; only an empty row takes the found item's
                // id.
                if (selectedPurchaseItm.item_id == 0)
                {
                    selectedPurchaseItm.item_id = item.item_id;
                }

                // Focus goes to the column keyed 3261 only when rate updates are allowed and the
                // row already has a nonzero rate; otherwise it goes to the column keyed 3201.
                // Items with is_group 4 get their focus in the batch branch below.
                if (item.is_group != 4)
                {
                    if (GeneralSettings.PropertySettings.Instance.AllowUpdatingPurchaseRate)
                    {
                        decimal? purchaseRate = selectedPurchaseItm.pur_rate;
                        if (purchaseRate != null && purchaseRate != decimal.Zero)
                        {
                            grdPurchase.CurrentColumn = grdPurchase.Columns[ResourceTable.GetString(3261)];
                        }
                        else
                        {
                            grdPurchase.CurrentColumn = grdPurchase.Columns[ResourceTable.GetString(3201)];
                        }
                    }
                    else
                    {
                        grdPurchase.CurrentColumn = grdPurchase.Columns[ResourceTable.GetString(3201)];
                    }
                }

                selectedPurchaseItm.unit_type_id = item.unit_type_id;

                if (selectedPurchaseItm.item_id > 0)
                {
                    originalQty = selectedPurchaseItm.original_qty;

                    if (selectedPurchaseItm != null && selectedPurchaseItm.item_id > 0)
                    {
                        Vm.RefreshPurchaseInvoiceItem(selectedPurchaseItm, selectedPurchaseItm.item_id, false, true);
                    }

                    // In return mode, a positive saved quantity replaces item_unit_qty; zero or
                    // null keeps what the refresh set.
                    if (rbtnPurchaseReturn.IsChecked.GetValueOrDefault(false))
                    {
                        if ((originalQty ?? 0) > 0)
                        {
                            selectedPurchaseItm.item_unit_qty = originalQty;
                        }
                    }
                }

                // Items with is_group 4 can reveal extra columns from their group's flags and then
                // have the column order reset.
                if (item.is_group == 4)
                {
                    // A null category_id looks up group 0.
                    Item_groups itemsGroup = ServiceFactory.Inventory.GetItemsGroupById(item.category_id ?? 0);

                    // Columns are only ever turned on here. The item's Per_Design_Rate is copied
                    // only on the call that makes the column visible, not when it is already
                    // showing.
                    if (!grdPurchase.Columns[ResourceTable.GetString(3212)].Visible)
                    {
                        if (itemsGroup.Per_Design_Rate == true)
                        {
                            grdPurchase.Columns[ResourceTable.GetString(3212)].Visible = true;
                            item.Per_Design_Rate = itemsGroup.Per_Design_Rate == true;
                        }
                    }

                    if (!grdPurchase.Columns[ResourceTable.GetString(3226)].Visible)
                    {
                        if (itemsGroup.Per_Piece_Rate == true)
                        {
                            grdPurchase.Columns[ResourceTable.GetString(3226)].ShowInColumnChooser = true;
                            grdPurchase.Columns[ResourceTable.GetString(3226)].Visible = true;
                        }
                    }

                    // These two columns are shown when the app is unregistered, or when the
                    // membership is anything other than Standard, with null counted as the default
                    // value.
                    if (!Library.Utility.Instance.IsRegistered || LicenseManager.GetMembershipType().GetValueOrDefault() != MembershipType.Standard)
                    {
                        grdPurchase.Columns[ResourceTable.GetString(3299)].Visible = true;
                        grdPurchase.Columns[ResourceTable.GetString(3306)].Visible = true;
                    }

                    // Visible positions are reapplied after the visibility changes above.
                    ApplyGridCaptions();

                    // Batch selection runs only for purchases, not for returns.
                    if (rbtnPurchaseReturn.IsChecked.GetValueOrDefault(false) == false)
                    {
                        grdPurchase.CurrentColumn = grdPurchase.Columns[ResourceTable.GetString(3299)];
                        // Null when the item has no batch stock or the picker closes without a
                        // selection; the row then keeps its refreshed values.
                        Sales_Ledger stockLedger = SelectBatchStock(item);

                        if (stockLedger != null)
                        {
                            //if we have item in the list, let us show the spl field in the
                            //invoice area
                            selectedPurchaseItm.Design_No = stockLedger.Design_No;
                            selectedPurchaseItm.Color_Code = stockLedger.Color_Code;
                            selectedPurchaseItm.unit_type_id = stockLedger.unit_type_id;
                            selectedPurchaseItm.Lot_No = stockLedger.Lot_No;
                            // The batch rate fills both pur_rate and deal_price.
                            selectedPurchaseItm.pur_rate = stockLedger.rate;
                            selectedPurchaseItm.Tag_No = stockLedger.Tag_No;
                            selectedPurchaseItm.deal_price = stockLedger.rate;
                            selectedPurchaseItm.item_unit_qty = stockLedger.item_unit_qty;
                            selectedPurchaseItm.Shade = stockLedger.Shade;
                        }
                    }
                }
            }
            else
            {
                // With no match, focus moves to the column keyed 3313.
                grdPurchase.CurrentColumn = grdPurchase.Columns[ResourceTable.GetString(3313)];
            }

            // Pushes the row changes to the grid before any column action runs.
            RefreshInvoiceRow(selectedPurchaseItm);

            if (item != null)
            {
                // The grid advances only for items with a positive purchase rate, using whichever
                // CurrentColumn was set above.
                if (item.pur_rate > 0)
                {
                    ExecuteGridAction(Vm.SelectedIndex, grdPurchase.CurrentColumn.FieldName);
                }
            }

            if (item == null)
            {
                // Emptying barcode and item_id leaves the row ready for another entry.
                selectedPurchaseItm.barcode = "";
                selectedPurchaseItm.item_id = 0L;
            }

            return item;
        }

        /// <summary>
        /// Sets fixed visible positions for these columns after extra columns are shown. Positions
        /// 2, 3, 5 and 17 to 20 are not assigned here, and the columns keyed 2871 and 2872 sit at
        /// 31 and 30.
        /// </summary>
        private void ApplyGridCaptions()
        {
            grdPurchase.Columns[ResourceTable.GetString(3321)].VisibleIndex = 0;
            grdPurchase.Columns[ResourceTable.GetString(3057)].VisibleIndex = 1;
            grdPurchase.Columns[ResourceTable.GetString(3065)].VisibleIndex = 4;
            grdPurchase.Columns[ResourceTable.GetString(2849)].VisibleIndex = 7;
            grdPurchase.Columns[ResourceTable.GetString(2856)].VisibleIndex = 8;
            grdPurchase.Columns[ResourceTable.GetString(2944)].VisibleIndex = 9;
            grdPurchase.Columns[ResourceTable.GetString(2958)].VisibleIndex = 10;
            grdPurchase.Columns[ResourceTable.GetString(3271)].VisibleIndex = 11;
            grdPurchase.Columns[ResourceTable.GetString(3278)].VisibleIndex = 12;
            grdPurchase.Columns[ResourceTable.GetString(3289)].VisibleIndex = 13;
            grdPurchase.Columns[ResourceTable.GetString(3294)].VisibleIndex = 14;
            grdPurchase.Columns[ResourceTable.GetString(2962)].VisibleIndex = 15;
            grdPurchase.Columns[ResourceTable.GetString(2966)].VisibleIndex = 16;
            grdPurchase.Columns[ResourceTable.GetString(2973)].VisibleIndex = 6;
            grdPurchase.Columns[ResourceTable.GetString(3045)].VisibleIndex = 21;
            grdPurchase.Columns[ResourceTable.GetString(2977)].VisibleIndex = 22;
            grdPurchase.Columns[ResourceTable.GetString(2995)].VisibleIndex = 23;
            grdPurchase.Columns[ResourceTable.GetString(2876)].VisibleIndex = 24;
            grdPurchase.Columns[ResourceTable.GetString(2836)].VisibleIndex = 25;
            grdPurchase.Columns[ResourceTable.GetString(2891)].VisibleIndex = 26;
            grdPurchase.Columns[ResourceTable.GetString(2903)].VisibleIndex = 27;
            grdPurchase.Columns[ResourceTable.GetString(2844)].VisibleIndex = 28;
            grdPurchase.Columns[ResourceTable.GetString(2929)].VisibleIndex = 29;
            grdPurchase.Columns[ResourceTable.GetString(2871)].VisibleIndex = 31;
            grdPurchase.Columns[ResourceTable.GetString(2872)].VisibleIndex = 30;
            grdPurchase.Columns[ResourceTable.GetString(3009)].VisibleIndex = 32;
        }

        /// <summary>
        /// Loads batch stock for the item at the selected location and lets the user pick one
        /// batch. Returns the picked row, or null when there is no stock or no choice is made.
        /// </summary>
        private Sales_Ledger SelectBatchStock(Items selectedItem)
        {
            List<Sales_Ledger> stockLedgerColl = RepositoryServiceRouter.Instance.GetStockByBatch(SiteContext.CurrentSite, selectedItem, null, "Purchase", "", "", Utility.Instance.GetSelectedLocationId(Vm.selectedLocation));

            if (stockLedgerColl != null)
            {
                // The count is checked on the full list, but the picker receives only rows with
                // quantity above 0.
                if (stockLedgerColl.Count() > 0)
                {
                    InventoryPlus.Views.Sales.BatchStock batchStockDlg = new InventoryPlus.Views.Sales.BatchStock();
                    batchStockDlg.DataContext = Vm;
                    batchStockDlg.stockLedgerColl = stockLedgerColl.Where(s => s.quantity > 0).ToList();
                    // The frmBatchStock resource is formatted with "Purchase" as {0} and the item
                    // name as {1}.
                    batchStockDlg.Title = string.Format(Application.Current.Resources["frmBatchStock"].ToString(), "Purchase", selectedItem.item_name);

                    batchStockDlg.ShowDialog();
                    return batchStockDlg.SelectedRow;
                }
            }

            return null;
        }

        /// <summary>
        /// Any amount edit recomputes the invoice total.
        /// </summary>
        private void OnAmountEditValueChanged(object sender, DevExpress.Xpf.Editors.EditValueChangedEventArgs e)
        {
            Vm.CalculateTotalAmount();
        }

        /// <summary>
        /// Both purchase-type radio buttons share this handler and are told apart by their content
        /// text, so that text must equal the resource strings. Only a button that is checked
        /// changes the mode.
        /// </summary>
        private void OnPurchaseTypeChecked(object sender, RoutedEventArgs e)
        {
            var radioBtn = sender as RadioButton;

            if (radioBtn != null)
            {
                if (radioBtn.Content != null && radioBtn.Content.ToString().Equals(ResourceTable.GetString(3023)))
                {
                    if (radioBtn.IsChecked.GetValueOrDefault())
                    {
                        Vm.PurchaseType = ResourceTable.GetString(3030);
                        // The challan number is renewed for the new type before the details layout
                        // is restored.
                        SiteContext.CurrentSite.UpdatePurchaseChallanNo(Vm.SelectedPurchaseHeader, ResourceTable.GetString(3030));

                        // The saved invoice layout is restored first, and
                        // RefreshPurchaseInvoiceLayout then adjusts it.
                        grdDetails.RestoreLayoutFromXml(Library.Utility.Instance.GetPurchaseInvoiceLayoutString());
                        RefreshPurchaseInvoiceLayout();
                    }
                }

                if (radioBtn.Content != null && radioBtn.Content.ToString().Equals(ResourceTable.GetString(3028)))
                {
                    if (radioBtn.IsChecked.GetValueOrDefault())
                    {
                        Vm.PurchaseType = ResourceTable.GetString(2596);
                        SiteContext.CurrentSite.UpdatePurchaseChallanNo(Vm.SelectedPurchaseHeader, ResourceTable.GetString(2596));
                        // Return mode loads its own saved layout, which is then refreshed the same
                        // way.
                        grdDetails.RestoreLayoutFromXml(Library.Utility.Instance.GetPurchaseReturnLayoutString());
                        RefreshPurchaseInvoiceLayout();
                    }
                }
            }
        }
    }
}
