/*
 * A dialog lets the user pick a stock item, either from the combo or by scanning a barcode. It
 * fills a grid with one purchase row for each unit of measure of that item, and rows with a
 * positive quantity move into the purchase view model's invoice. Choosing an item fires
 * cmdItemsSearch_EditValueChanged, which calls pop_purchase_units(long), which calls
 * pop_purchase_units(row, item) once per row. Ctrl+Enter or the select button runs
 * AddSelectedUnits, which registers new units, restores user-entered values after a refresh,
 * appends rows, recalculates totals and resets the grid for the next item. productAdded becomes
 * the window's DialogResult when it closes.
 */
using System.Linq;
using Business.Data;
using Common.Utilities;
using DevExpress.Xpf.Core;
using DevExpress.Xpf.Editors;
using DevExpress.Xpf.Grid;
using InventoryPlus.Library;
using InventoryPlus.Service;
using InventoryPlus.ViewModel;
using System;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Globalization;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Markup;

namespace InventoryPlus.Views.Sales
{
    /// <summary>
    /// Interaction logic for Add_Purchase_Item_Units.xaml
    /// </summary>
    public partial class Add_Purchase_Item_Units : ThemedWindow
    {
        /// <summary>
        /// Set true only in AddSelectedUnits after the user confirms a save, even if no row had a
        /// quantity; it is the value reported as DialogResult on every close path.
        /// </summary>
        public bool productAdded { get; set; }

        public Add_Purchase_Item_Units()
        {
            InitializeComponent();

            // The view model is fetched before DataContext is set, so the XAML bindings resolve
            // against it.
            Vm = ViewModelFactory.GetPurchaseViewModel();

            DataContext = Vm;

            // Only these two handlers are attached here; the rest of the setup waits for Loaded,
            // when the named controls and settings are ready.
            Loaded += Add_Purchase_Item_UOM_Loaded;

            Closing += Add_Purchase_Item_UOM_Closing;
        }

        public PurchaseViewModel Vm { get; set; }

        #region UI Events

        private void Add_Purchase_Item_UOM_Loaded(object sender, RoutedEventArgs e)
        {
            // Without this, WPF formats bound numbers and dates with its default en-US language
            // instead of the user's culture.
            Language = XmlLanguage.GetLanguage(CultureInfo.CurrentCulture.IetfLanguageTag);

            // PreviewKeyDown tunnels through the window first, so these shortcuts see keys before
            // the grid or editors handle them.
            PreviewKeyDown += Add_Purchase_Item_UOM_PreviewKeyDown;

            // The combo offers only items with item_type 2 that are not services.
            cmdItemsSearch.ItemsSource =
                ServiceFactory.Inventory.GetAllItems(false).Where(s => s.Item_service == false && s.item_type == 2).ToList();

            // Each method that resets the grid replaces this collection rather than clearing it.
            Vm.PurchaseInvoiceUOM = new ObservableCollection<Purchase_invoice>(); //Add new collection

            // The location column appears only for multi-location companies; otherwise rows still
            // get Vm.selectedLocation.
            if (ExtensionMethods.GetCompany().MultiLocation)
            {
                grdPurchaseUnit.Columns["location_name"].Visible = true;
            }

            //check if auto make
            if (Vm.DefaultSettings.Barcode_Entry is true)
            {
                // In barcode-entry mode the scan box is shown and focused, and the early return
                // keeps focus off the combo.
                txtItemSearch.Visibility = Visibility.Visible;
                txtItemSearch.Focus();
                return;
            }

            cmdItemsSearch.Focus();
        }

        private void Add_Purchase_Item_UOM_Closing(object sender, CancelEventArgs e)
        {
            // Closing the window by any route, including the title bar, reports whether anything
            // was saved.
            DialogResult = productAdded;
        }

        private void Add_Purchase_Item_UOM_PreviewKeyDown(object sender, KeyEventArgs e)
        {
            var key = e.Key;

            // Ctrl+Enter is always consumed, but it saves only when at least one row has a
            // quantity above zero.
            if (key == Key.Return && (Keyboard.Modifiers & ModifierKeys.Control) == ModifierKeys.Control)
            {
                e.Handled = true;

                #region SAVE
                if (Vm.PurchaseInvoiceUOM.Count(s => s.PurchaseItem_quantity > 0m) > 0)
                {
                    AddSelectedUnits();
                }
                #endregion
            }

            // Ctrl+Q and Esc call the lower-case close(), which only resets focus; the window
            // stays open.
            if (e.Key == Key.Q && (Keyboard.Modifiers & ModifierKeys.Control) == ModifierKeys.Control)
            {
                e.Handled = true;
                close();
            }

            // Ctrl+Delete closes the window; if any row holds a quantity the user is asked first,
            // and No keeps the dialog open. AddSelectedUnits is not called on this path.
            if (e.Key == Key.Delete && (Keyboard.Modifiers & ModifierKeys.Control) == ModifierKeys.Control)
            {
                if (Vm.PurchaseInvoiceUOM.Count(s => s.PurchaseItem_quantity > 0m) > 0)
                {
                    if (MessageBox.Show("Save changes?", "Save", MessageBoxButton.YesNo,
                            MessageBoxImage.Question, MessageBoxResult.No) == MessageBoxResult.No)
                        return;
                }

                DialogResult = productAdded;
                Close();
            }

            if (e.Key == Key.Escape)
            {
                e.Handled = true;
                close();
            }
        }

        /// <summary>
        /// Returns focus to the item search: the combo when barcode entry is off or the scan box is
        /// empty, otherwise the cleared scan box, ready for the next scan.
        /// </summary>
        void close()
        {
            #region DEFAULT SETINGS

            // Barcode_Entry is nullable, and null counts as off.
            if ((Vm.DefaultSettings.Barcode_Entry ?? false) == false)
            {
                cmdItemsSearch.Focus();
                return;
            }

            #endregion

            if (string.IsNullOrEmpty(txtItemSearch.Text))
            {
                cmdItemsSearch.Focus();
                return;
            }

            txtItemSearch.Clear();
            txtItemSearch.Focus();
        }

        private void txtItemSearch_PreviewKeyDown(object sender, KeyEventArgs e)
        {
            // Other keys, and Enter or Tab on an empty box, pass through untouched, so Tab still
            // moves focus normally.
            if (e.Key != Key.Enter && e.Key != Key.Tab) return;

            if (txtItemSearch.Text.Length <= 0) return;

            //search for item via barcode
            e.Handled = true;

            // Looks up the first item with item_type 2 whose barcode equals the trimmed text,
            // fetching the full item list on each scan.
            Business.Data.Items srchItem = ServiceFactory.Inventory.GetAllItems(false)
                .Where(f => f.item_type == 2 && f.item_barcode == txtItemSearch.Text.Trim()).FirstOrDefault();

            if (srchItem != null)
            {
                // Setting EditValue raises cmdItemsSearch_EditValueChanged, which builds the unit
                // rows.
                cmdItemsSearch.EditValue = srchItem.item_iden;
                return;
            }

            // For an unknown barcode the grid is emptied and both search inputs are cleared for a
            // fresh scan.
            Vm.PurchaseInvoiceUOM = new ObservableCollection<Purchase_invoice>();

            cmdItemsSearch.EditValue = null;
            cmdItemsSearch.Text = "";
            txtItemSearch.Clear();
            txtItemSearch.Focus();
        }

        private void cmdItemsSearch_EditValueChanged(object sender, EditValueChangedEventArgs e)
        {
            // Rows are built only for a real selection; a null EditValue, as set after a save or a
            // failed scan, does nothing.
            if (cmdItemsSearch != null)
            {
                if (cmdItemsSearch.EditValue != null)
                {
                    pop_purchase_units(Convert.ToInt64(cmdItemsSearch.EditValue));
                }
            }
        }

        /// <summary>
        /// Prefills a grid row the user adds by hand from the item in the combo; if that item is
        /// not found, the row stays blank.
        /// </summary>
        private void gvPurchaseAdd_InitNewRow(object sender, InitNewRowEventArgs e)
        {
            Items itm = null;
            long Id = Convert.ToInt64(cmdItemsSearch.EditValue);

            itm = ServiceFactory.Inventory.GetItemById(Id);

            if (itm == null) return;

            //item id
            grdPurchaseUnit.SetCellValue(e.RowHandle, "the_item_iden", itm.item_iden);

            grdPurchaseUnit.SetCellValue(e.RowHandle, "PurchaseItem_transactionType", itm.ConvertToTranstype());

            grdPurchaseUnit.SetCellValue(e.RowHandle, "PurchaseItem_orderQuantity", itm.ConvertToUnitBarcode());

            grdPurchaseUnit.SetCellValue(e.RowHandle, "PurchaseItem_Received_quantity", itm.ConvertToUnitBarcode());

            grdPurchaseUnit.SetCellValue(e.RowHandle, "PurchaseItem_cost_amount", itm.item_cost ?? 0);

            grdPurchaseUnit.SetCellValue(e.RowHandle, "UOM_iden", itm.item_uom_iden);

            // Location and purchase type come from the view model, matching the rows built by
            // pop_purchase_units.
            grdPurchaseUnit.SetCellValue(e.RowHandle, "location_iden", Vm.selectedLocation);

            //item series
            grdPurchaseUnit.SetCellValue(e.RowHandle, "PurchaseItem_type_iden", Vm.PurchaseType);
        }

        /// <summary>
        /// Builds one zero-quantity row per unit id from GetUnitByItemId; for example, units 3 and
        /// 7 give two rows. When the item has no units, one row uses the item's own unit.
        /// </summary>
        private void pop_purchase_units(long Id)
        {
            Vm.PurchaseInvoiceUOM = new ObservableCollection<Purchase_invoice>();

            var product = ServiceFactory.Inventory.GetItemById(Id);

            var list_product = Vm.GetUnitByItemId(Id);

            if (list_product.Count() > 0)
            {
                foreach (var serial in list_product)
                {
                    var newPurchase = new Purchase_invoice()
                    {
                        Item_iden = Id,
                        UOM_iden = serial,
                        PurchaseItem_type_iden = Vm.PurchaseType,
                        PurchaseItem_quantity = 0,
                        PurchaseItem_user = ExtensionMethods.GetUserId()
                    };


                    pop_purchase_units(newPurchase, product);
                }
            }
            else
            {
                var newPurchase = new Purchase_invoice()
                {
                    Item_iden = Id,
                    UOM_iden = product.item_uom_iden,
                    PurchaseItem_type_iden = Vm.PurchaseType,
                    PurchaseItem_quantity = 0,
                    PurchaseItem_user = ExtensionMethods.GetUserId()
                };

                pop_purchase_units(newPurchase, product);
            }

            // Once an item whose group has batches shows the batch column, it stays visible for
            // later items in this dialog.
            if (!grdPurchaseUnit.Columns["PurchaseItem_batchNo"].Visible)
            {
                var grp =
                    Vm.ItemsGroups.Where(s => s.item_group_iden == ServiceFactory.Inventory.GetAllItems(false)
                        .Where(f => f.item_iden == Id).FirstOrDefault().item_group_iden).FirstOrDefault();

                if (grp.item_has_batch ?? false)
                {
                    grdPurchaseUnit.Columns["PurchaseItem_batchNo"].Visible = true;
                }
            }

            grdPurchaseUnit.Focus();

            // With rows present, focus goes to the first row's quantity cell with its editor open,
            // so the user can type a quantity at once.
            if (Vm.PurchaseInvoiceUOM.Count() <= 0) return;

            grdPurchaseUnit.RefreshData();
            grdPurchaseUnit.Focus();
            grdPurchaseUnit.CurrentColumn = grdPurchaseUnit.Columns["PurchaseItem_quantity"];
            grdPurchaseUnit.View.FocusedRowHandle = 0;
            grdPurchaseUnit.View.ShowEditor(true);
        }

        private void pop_purchase_units(Purchase_invoice purchaseItm, Items selectedItem)
        {
            // RefreshPurchaseInvoiceItem runs before cost and quantity are assigned, so the values
            // set on the next lines are the ones kept.
            purchaseItm.Location_iden = Vm.selectedLocation;
            Vm.RefreshPurchaseInvoiceItem(purchaseItm, purchaseItm.Item_iden, true, false);
            purchaseItm.PurchaseItem_cost_amount = selectedItem?.item_cost ?? 0;
            purchaseItm.PurchaseItem_quantity = 0m;

            if (selectedItem.Item_group.item_has_expiry)
            {
                purchaseItm.PurchaseItem_batchNo = Vm.AutoGenerateBatchNo(purchaseItm, true);
            }
            //do serial
            else if (selectedItem.Item_group.item_has_serial_no)
            {
                var dialog = new AttributesDialog();

                dialog.Initialize(selectedItem.Item_group, selectedItem, "");

                if (dialog.ShowDialog() == true && !string.IsNullOrEmpty(dialog.GeneratedBatchNumber))
                {
                    purchaseItm.PurchaseItem_batchNo = dialog.GeneratedBatchNumber;

                    if (selectedItem.Item_group.item_serial_code != "00000000-0000-0000-0000-000000000000")
                    {
                        // Replaces the group's last serial with the value RunUpdateAndGetId
                        // returns for this group id.
                        selectedItem.Item_group.item_last_serial =
                            Utility.Instance.RunUpdateAndGetId(selectedItem.Item_group.item_group_iden);
                    }
                }
            }

            //add to grid
            Vm.PurchaseInvoiceUOM.Add(purchaseItm);
        }

        /// <summary>
        /// The button's Tag selects the action: "close" ends the dialog with productAdded, and
        /// "select" saves when the grid has rows.
        /// </summary>
        private void AddSelectButton_Click(object sender, RoutedEventArgs e)
        {
            var source = sender as Button;

            if (source?.Tag.ToString() == "close")
            {
                DialogResult = productAdded;
                Close();
            }

            if (source?.Tag.ToString() == "select")
            {
                if (Vm.PurchaseInvoiceUOM.Count() <= 0) return;

                AddSelectedUnits();
            }
        }

        private void AddSelectedUnits()
        {
            if (Vm.PurchaseInvoiceUOM.Count() <= 0) return;

            // Answering No leaves the grid and the invoice unchanged.
            if (MessageBox.Show("Save changes?" + " " + cmdItemsSearch.Text, "Save", MessageBoxButton.YesNo,
                    MessageBoxImage.Question) == MessageBoxResult.No)
                return;

            long itemId = Convert.ToInt64(cmdItemsSearch.EditValue);

            var units = Vm.GetUnitByItemId(itemId);

            // Registers units used in the grid but not yet linked to the item. For example, with
            // registered {3, 7} and grid units {3, 7, 9}, only 9 is updated. This also covers the
            // base-unit fallback row.
            foreach (var unitId in Vm.PurchaseInvoiceUOM.Select(s => s.UOM_iden).ToList().Except(units))
            {
                Vm.UpdatePurchaseUnit(itemId, unitId, 1);
            }

            // Rows with zero quantity are not added and are discarded when the collection is
            // replaced below.
            foreach (var purchaseItm in Vm.PurchaseInvoiceUOM.Where(s => s.PurchaseItem_quantity > 0m))
            {
                // Unsaved rows are snapshotted with DeepClone before RefreshPurchaseInvoiceItem,
                // then the user-entered fields are copied back so the refresh cannot overwrite
                // them.
                if (purchaseItm.PurchaseItem_iden == 0L)
                {
                    purchaseItm.PurchaseItem_user = ExtensionMethods.GetUserId();

                    var copy = purchaseItm.DeepClone();

                    Vm.RefreshPurchaseInvoiceItem(purchaseItm, purchaseItm.Item_iden, true, false);

                    purchaseItm.PurchaseItem_user = ExtensionMethods.GetUserId();
                    purchaseItm.PurchaseItem_amount = copy.PurchaseItem_amount;
                    purchaseItm.PurchaseItem_discount = copy.PurchaseItem_discount;
                    purchaseItm.PurchaseItem_tax = copy.PurchaseItem_tax;
                    purchaseItm.PurchaseItem_cost_amount = copy.PurchaseItem_cost_amount;
                    purchaseItm.PurchaseItem_quantity = copy.PurchaseItem_quantity;
                    purchaseItm.PurchaseItem_orderQuantity = copy.PurchaseItem_orderQuantity;
                    purchaseItm.PurchaseItem_batchNo = copy.PurchaseItem_batchNo;
                    purchaseItm.PurchaseItem_Received_quantity = copy.PurchaseItem_Received_quantity;
                    purchaseItm.PurchaseItem_quantity_balance = copy.PurchaseItem_quantity_balance;
                    purchaseItm.Location_iden = copy.Location_iden;
                }

                // Expiry-tracked items still lacking a batch number get a label from
                // BuildItemLabel.
                if (string.IsNullOrEmpty(purchaseItm.PurchaseItem_batchNo))
                {
                    var selectedItem = ServiceFactory.Inventory.GetItemById(itemId);

                    var group = Vm.ItemsGroups
                        .Where(s => s.item_group_iden == selectedItem.item_group_iden).FirstOrDefault();

                    if (group != null && group.item_has_expiry
                                      && string.IsNullOrWhiteSpace(purchaseItm.PurchaseItem_batchNo))
                    {
                        purchaseItm.PurchaseItem_batchNo =
                            Utility.Instance.BuildItemLabel(group, selectedItem, "", 0m);
                    }
                }

                // Each row's amount is computed before it joins the invoice; totals are computed
                // once after the loop.
                Vm.CalculateItemAmount(purchaseItm);
                Vm.PurchaseInvoice.Add(purchaseItm);
            }

            Vm.CalculateTotalAmount();

            // The combo is cleared while its null check keeps the event from rebuilding rows. The
            // fresh collection empties the grid, and close() readies the search for the next item
            // while the dialog stays open.
            cmdItemsSearch.EditValue = null;
            cmdItemsSearch.Text = "";
            productAdded = true;
            Vm.PurchaseInvoiceUOM = new ObservableCollection<Purchase_invoice>();

            close();
        }

        #endregion UI Events
    }
}
