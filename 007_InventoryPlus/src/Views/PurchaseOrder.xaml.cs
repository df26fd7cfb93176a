/*
 * Runs a WPF page for entering and editing a purchase order. The page has a header (supplier,
 * invoice number, date, custom fields) and a grid of product rows, all bound to one
 * PurchaseOrderViewModel. On load it shows or hides grid columns from the view model's settings
 * and tax list, fixes the column order and restores a saved grid layout, which is saved again when
 * the grid view unloads. Edits and Enter, Tab and search keys in the grid go through
 * LoadPurchaseItemProperties to resolve a product, then ask the view model to recalculate row and
 * total amounts. Leaving the invoice-number box loads an existing order, and the buttons check the
 * rows and access rights before calling ViewModel.Save with mode 1 to save or 2 to delete.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Markup;
using Business.Data;
using DevExpress.Data;
using DevExpress.Xpf.Grid;
using InventoryPlus.ViewModel;
using NLog;

namespace InventoryPlus.Views
{
    /// <summary>
    /// Interaction logic for PurchaseOrder.xaml
    /// </summary>
    public partial class PurchaseOrder : Page
    {
        private static Logger logger = LogManager.GetCurrentClassLogger();
        /// <summary>
        /// The single view model every handler works on; it is also the DataContext, so the XAML
        /// bindings and this code-behind read and write the same instance.
        /// </summary>
        public PurchaseOrderViewModel ViewModel { get; private set; }
        public PurchaseOrder()
        {
            InitializeComponent();
            ViewModel = ViewModelFactory.GetPurchaseOrderViewModel();
            this.DataContext = ViewModel;

            // Setup that touches the named controls and reads view model state is left to Loaded;
            // the constructor only builds the view model and wires this handler.
            this.Loaded += Page_Loaded;

        }

        void Page_Loaded(object sender, RoutedEventArgs e)
        {
            // Uses the current culture for the page, so bound dates and numbers follow the user's
            // locale instead of the WPF default language.
            this.Language = XmlLanguage.GetLanguage(CultureInfo.CurrentCulture.IetfLanguageTag);
            // The invoice date starts at the login date, and the picker's upper limit is the day
            // after FinancialYearEnd.
            txtInvDate.DateTime = InventoryPlus.Library.Utility.Instance.LoginDate;
            txtInvDate.MaxValue = InventoryPlus.Library.Utility.Instance.FinancialYearEnd.AddDays(1);
            // BuildField, BuildCustomFields and the layout restore below read DefaultSettings,
            // TaxInformationsColl and GridLayout from the view model, so they run after these two
            // calls.
            ViewModel.OnInitialise();
            ViewModel.OnLoad();
            this.PreviewKeyDown += Page_PreviewKeyDown;
            // Saves the grid layout when the grid view leaves the tree (see GridView_Unloaded).
            grdPurchase.View.Unloaded += GridView_Unloaded;
            // Adds a row-count summary to the grid footer, with a display format built from an app
            // message and a resource string.
            grdPurchase.TotalSummary.Add(SummaryItemType.Count, ResourceTable.GetString(60567)).DisplayFormat = AppMessages.PurProductCount + ResourceTable.GetString(60575);
            cmbTrader.TabIndex = 0;
            cmbTrader.Focus();
            BuildField();
            BuildCustomFields();
            SetColumnOrder();
            // Focus is asked for again after the columns, custom fields and column order have been
            // built.
            cmbTrader.Focus();

            // The saved layout is applied after BuildField and SetColumnOrder, so its column
            // visibility and order override those defaults. Any exception from reading the stream
            // is swallowed, and the page opens with the columns as built above.
            if (ViewModel.GridLayout != null && ViewModel.GridLayout.Layout_Data != null)
            {
                try
                {
                    grdPurchase.RestoreLayoutFromStream(new MemoryStream(ViewModel.GridLayout.Layout_Data));
                }
                catch
                {
                }
            }
            // Label layout is adjusted last, after the custom-field controls have been added to
            // the page.
            UiHelper.UpdateLabelLayout(this);
        }
        /// <summary>
        /// Shows or hides optional grid columns from the default settings and from the taxes that
        /// exist. Columns are looked up by field-name keys taken from ResourceTable, and
        /// UiHelper.ApplyColumnSettings runs at the end so it sees the final visibility.
        /// </summary>
        private void BuildField()
        {
            // Barcode_Entry is a nullable flag, so "== true" treats null as off. Only Visible is
            // set here, while the MRP and batch columns below are also added to the column
            // chooser.
            if (ViewModel.DefaultSettings.Barcode_Entry == true)
                grdPurchase.Columns[ResourceTable.GetString(60647)].Visible = true;

            if (ViewModel.DefaultSettings.Show_Mrp)
            {
                grdPurchase.Columns[ResourceTable.GetString(60655)].Visible = true;
                grdPurchase.Columns[ResourceTable.GetString(60655)].ShowInColumnChooser = true;
            }
            if (ViewModel.DefaultSettings.Batch_Entry)
            {
                grdPurchase.Columns[ResourceTable.GetString(60662)].Visible = true;
                grdPurchase.Columns[ResourceTable.GetString(60662)].ShowInColumnChooser = true;
            }

            List<Tax_Informations> taxColl = ViewModel.TaxInformationsColl;
            // When a tax whose lower-cased name matches a resource string is configured, the
            // column header is renamed to that tax's name plus a suffix.
            if (taxColl.Exists(s => !string.IsNullOrEmpty(s.Tax_Name) && s.Tax_Name.ToLower() == ResourceTable.GetString(59816)))
                grdPurchase.Columns[ResourceTable.GetString(60666)].Header = ViewModel.TaxInformationsColl.Where(s => !string.IsNullOrEmpty(s.Tax_Name) && s.Tax_Name.ToLower() == ResourceTable.GetString(59820)).FirstOrDefault().Tax_Name + ResourceTable.GetString(60610);

            // Cess, TCS and additional cess each own a group of columns. When no configured tax
            // has the matching flag, the group is hidden and removed from the column chooser, so
            // the user cannot show it again.
            if (!ViewModel.TaxInformationsColl.Exists(s => s.Is_Cess))
            {
                grdPurchase.Columns[ResourceTable.GetString(60615)].Visible = false;
                grdPurchase.Columns[ResourceTable.GetString(60615)].ShowInColumnChooser = false;
                grdPurchase.Columns[ResourceTable.GetString(60627)].Visible = false;
                grdPurchase.Columns[ResourceTable.GetString(60627)].ShowInColumnChooser = false;
            }
            if (!ViewModel.TaxInformationsColl.Exists(s => s.Is_Tcs))
            {
                grdPurchase.Columns[ResourceTable.GetString(60639)].Visible = false;
                grdPurchase.Columns[ResourceTable.GetString(60639)].ShowInColumnChooser = false;
                grdPurchase.Columns[ResourceTable.GetString(60201)].Visible = false;
                grdPurchase.Columns[ResourceTable.GetString(60201)].ShowInColumnChooser = false;
            }
            if (!ViewModel.TaxInformationsColl.Exists(s => s.Is_Additional_Cess))
            {
                grdPurchase.Columns[ResourceTable.GetString(60219)].Visible = false;
                grdPurchase.Columns[ResourceTable.GetString(60219)].ShowInColumnChooser = false;
                grdPurchase.Columns[ResourceTable.GetString(60168)].Visible = false;
                grdPurchase.Columns[ResourceTable.GetString(60168)].ShowInColumnChooser = false;
                grdPurchase.Columns[ResourceTable.GetString(60256)].Visible = false;
                grdPurchase.Columns[ResourceTable.GetString(60256)].ShowInColumnChooser = false;
            }
            UiHelper.ApplyColumnSettings(grdPurchase);
        }

        /// <summary>
        /// stores the grid layout when the grid view is unloaded.
        /// </summary>
        private void GridView_Unloaded(object sender, RoutedEventArgs e)
        {
            MemoryStream stream = new MemoryStream();
            grdPurchase.SaveLayoutToStream(stream);
            stream.Seek(0, SeekOrigin.Begin);
            // The layout record is created on the first unload with a fixed screen id; later
            // unloads reuse the same record and overwrite only its data.
            if (ViewModel.GridLayout == null)
            {
                ViewModel.GridLayout = new Layout_Info();
                ViewModel.GridLayout.Screen_Id = 9;
            }
            // MemoryStream.ToArray copies the whole written buffer whatever the current position,
            // so the saved bytes are the full layout.
            ViewModel.GridLayout.Layout_Data = stream.ToArray();
            // The layout is saved on every unload, not only when it changed.
            InventoryPlus.Library.Utility.Instance.SaveLayout(ViewModel.GridLayout);
        }

        /// <summary>
        /// shortcut keys of the page.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void Page_PreviewKeyDown(object sender, KeyEventArgs e)
        {
            // Ctrl+Q moves focus to a set column of the focused row, but only when the view model
            // reports a selected row.
            if (e.Key == Key.Q && (Keyboard.Modifiers & ModifierKeys.Control) == ModifierKeys.Control)
            {
                e.Handled = true;
                if (ViewModel.SelectedIndex >= 0)
                    SetCellFocus(grdPurchase.View.FocusedRowHandle, grdPurchase.Columns[ResourceTable.GetString(60277)].FieldName);
            }
            // A second Ctrl shortcut, whose key comes from ConstantProvider, opens the transaction
            // window for the grid's selected row.
            if (e.Key == (Key)ConstantProvider.DecodeInt(103) && (Keyboard.Modifiers & ModifierKeys.Control) == ModifierKeys.Control)
            {
                e.Handled = true;
                ShowItemTransactions((PO_invoice)grdPurchase.SelectedItem);
            }
            // Ctrl+Shift+L saves the current layout as the user's layout after a Yes/No prompt
            // that defaults to No, then refreshes the navigation so the page reloads with it.
            // Nothing happens when there is no layout record yet.
            if (e.Key == Key.L && (Keyboard.Modifiers & ModifierKeys.Control) == ModifierKeys.Control && (Keyboard.Modifiers & ModifierKeys.Shift) == ModifierKeys.Shift)
            {
                e.Handled = true;
                if (ViewModel.GridLayout != null)
                {
                    if (MessageBox.Show(AppMessages.SaveLayoutMessage, AppMessages.InformationTitle, MessageBoxButton.YesNo, MessageBoxImage.Information, MessageBoxResult.No) == MessageBoxResult.No)
                        return;
                    InventoryPlus.Library.Utility.Instance.SaveUserLayout(ViewModel.GridLayout);
                    this.NavigationService.Refresh();
                }
            }
        }
        /// <summary>
        /// Loads the purchase custom-field definitions into the view model and binds controls for
        /// them into lcPanelField. It runs on load and again on Refresh, after the shared data has
        /// been reloaded.
        /// </summary>
        private void BuildCustomFields()
        {
            ViewModel.LoadPurchaseCustomFields();
            InventoryPlus.Library.Utility.Instance.BindFieldControls(lcPanelField, ViewModel.CustomfieldPurchaseHeaderColl, ResourceTable.GetString(60281), ResourceTable.GetString(60226), ResourceTable.GetString(60235));
        }
        /// <summary>
        /// adds a new product row to the grid.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnNew_Click(object sender, RoutedEventArgs e)
        {
            // A row is added only when the header is complete: a supplier is selected, Inv_No is
            // non-zero and the invoice box has text. Otherwise focus goes to the missing field and
            // the method returns.
            if (ViewModel.SelectedPurchaseHeader.Supplier_Id == 0)
            {
                cmbTrader.Focus();
                return;
            }
            if (ViewModel.SelectedPurchaseHeader.Inv_No == 0)
            {
                txtInvNo.Focus();
                return;
            }
            if (txtInvNo.Text.Trim().Length == 0)
            {
                txtInvNo.Focus();
                return;
            }
            // A new row is added only when the list is empty or the last row already has an item.
            // For example, with rows [item 5, item 0] the click adds nothing and just focuses the
            // blank last row.
            if (ViewModel.PurchaseInvoice.Count == 0 || ViewModel.PurchaseInvoice[ViewModel.PurchaseInvoice.Count - 1].Itm_Id != 0)
                ViewModel.AddNewPurchaseInvoice();

            if (ViewModel.PurchaseInvoice.Count() > 0)
                grdPurchase.CurrentItem = (ViewModel.PurchaseInvoice[ViewModel.PurchaseInvoice.Count - 1]);
            // The first cell to edit is the barcode cell when barcode entry is on, otherwise an
            // item cell.
            if (ViewModel.DefaultSettings.Barcode_Entry == true)
                SetCellFocus(this.ViewModel.SelectedIndex, ResourceTable.GetString(60239));
            else
                SetCellFocus(this.ViewModel.SelectedIndex, ResourceTable.GetString(60247));
            grdPurchase.Focus();
            // Saving is enabled as soon as a row has been started.
            ViewModel.IsSaveButtonEnable = true;
        }
        /// <summary>
        /// removes the selected product
        /// </summary>
        private void RowDeleted()
        {
            // Removes the view model's selected row. An index outside 0..Count-1 (for example -1
            // when nothing is selected) does nothing.
            if (ViewModel.SelectedIndex < 0 || ViewModel.SelectedIndex >= ViewModel.PurchaseInvoice.Count)
                return;

            Items item = InventoryPlus.Service.ServiceFactory.Inventory.GetItemById(ViewModel.PurchaseInvoice[ViewModel.SelectedIndex].Itm_Id);
            // Confirmation is asked only when the row's item id resolves to an item. If the lookup
            // returns null, for example on a blank row, the row is removed without a prompt.
            if (item != null && MessageBox.Show(string.Format(CultureInfo.CurrentCulture, ResourceTable.GetString(60255), item.Itm_Name), AppMessages.InformationTitle, MessageBoxButton.YesNo, MessageBoxImage.Warning) == MessageBoxResult.No)
                return;
            ViewModel.PurchaseInvoice.RemoveAt(ViewModel.SelectedIndex);

            grdPurchase.RefreshData();

            // Removing the last row turns off both the delete and save buttons.
            if (ViewModel.PurchaseInvoice.Count == 0)
            {
                ViewModel.isDeleteBtnEnable = false;
                ViewModel.IsSaveButtonEnable = false;
            }
            ViewModel.CalculateTotalAmount();
        }
        private void btnDelete_Click(object sender, RoutedEventArgs e)
        {
            RowDeleted();
        }
        private void btnSave_Click(object sender, RoutedEventArgs e)
        {
            // Editing is committed first, so a value still in an open cell editor is written to
            // its row before the checks below.
            grdPurchase.View.CommitEditing();
            // Counts rows with no item, with a price at or below zero, and with a unit that
            // converts to 0. A row whose Price is null is not counted in pricecount, because a
            // lifted comparison with null gives false.
            int requirCount = ViewModel.PurchaseInvoice.Where(s => s.Itm_Id == 0).Count();
            int pricecount = ViewModel.PurchaseInvoice.Where(s => s.Price <= 0).Count();
            int unitcount = ViewModel.PurchaseInvoice.Where(s => s.Unit.ToInt() == 0).Count();
            if ((pricecount > 0) || (requirCount > 0) || (unitcount > 0))
            {
                // Only the first failed check is reported, in the order item, price, unit. For
                // example, a row with no item and no price shows only the item message.
                if (requirCount > 0)
                    MessageBox.Show(AppMessages.PurDetailReqErr, AppMessages.InformationTitle, MessageBoxButton.OK, MessageBoxImage.Error);
                else if (pricecount > 0)
                    MessageBox.Show(AppMessages.PurrateReqErr, AppMessages.InformationTitle, MessageBoxButton.OK, MessageBoxImage.Error);
                else if (unitcount > 0)
                    MessageBox.Show(AppMessages.PurQtyReq, AppMessages.InformationTitle, MessageBoxButton.OK, MessageBoxImage.Error);
                return;
            }
            // Returns without a message when the invoice number is blank, no supplier is selected
            // or there are no rows.
            if (txtInvNo.Text.Trim().Length == 0 || cmbTrader.SelectedIndex == -1)
                return;
            if (ViewModel.PurchaseInvoice.Count == 0)
                return;
            // A new order needs the add right and an existing one needs the modify right. Either
            // way, a denial shows a message and stops.
            if (ViewModel.IsNew)
            {
                if (!InventoryPlus.Library.AccessControlService.Instance.IsGranted(Business.Data.Constants.AccessRights.PurchaseOrderAdd))
                {
                    MessageBox.Show(AppMessages.NoAccessRight, AppMessages.NoAccessRightTitle, MessageBoxButton.OK, MessageBoxImage.Information);
                    return;
                }
            }
            else if (!InventoryPlus.Library.AccessControlService.Instance.IsGranted(Business.Data.Constants.AccessRights.PurchaseOrderModify))
            {
                MessageBox.Show(AppMessages.NoAccessRight, AppMessages.NoAccessRightTitle, MessageBoxButton.OK, MessageBoxImage.Information);
                return;
            }
            if (MessageBox.Show(AppMessages.SaveMessage, AppMessages.InformationTitle, MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No)
                return;
            // The busy indicator starts before the save, and the screen is cleared as soon as Save
            // returns.
            UiHelper.BeginBusyCheck();
            ViewModel.Save(1);
            TotalPurchaseDetailsControlClear();
            cmbTrader.Focus();
        }
        private void btnRefresh_Click(object sender, RoutedEventArgs e)
        {
            Refresh();
        }
        /// <summary>
        /// The user is asked before refreshing only when rows exist; an empty grid refreshes
        /// straight away.
        /// </summary>
        private async void Refresh()
        {
            if (ViewModel.PurchaseInvoice.Count > 0 && MessageBox.Show(AppMessages.RefreshMessage, AppMessages.InformationTitle, MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No)
                return;
            // Shared data is reloaded first, because OnInitialise and BuildCustomFields read it.
            // The rest of the method resumes on the UI thread's context, where it touches
            // controls.
            await InventoryPlus.Library.Utility.Instance.PreloadAsync();
            ViewModel.OnInitialise();
            BuildCustomFields();
            ViewModel.Refresh();
            ViewModel.BuildReportLayout();
            // The supplier id is reset and the combo text cleared, so no supplier stays selected
            // after the refresh.
            ViewModel.SelectedPurchaseHeader.Supplier_Id = 0;
            cmbTrader.Text = "";
            TotalPurchaseDetailsControlClear();
            cmbTrader.Focus();
        }
        /// <summary>
        /// Clears the view model, hides the delete-order button and puts the columns back in their
        /// fixed order. It is used after save, refresh, a new invoice number and an empty load.
        /// </summary>
        public void TotalPurchaseDetailsControlClear()
        {
            ViewModel.ClearScreen();
            this.btnDeletePurchase.Visibility = Visibility.Collapsed;
            SetColumnOrder();
            cmbTrader.Focus();
        }
        /// <summary>
        /// Calculate amounts each row,and all the amounts as well.
        /// </summary>
        private void CalculateItemAmount(PO_invoice selectedItm)
        {
            // The row is recalculated before the total, so the total includes the row's new
            // amounts.
            ViewModel.CalculateItemAmount(selectedItm);

            ViewModel.CalculateTotalAmount();

        }
        /// <summary>
        /// recalculations after a grid cell value is changed.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void grdPurchase_CellValueChanged(object sender, CellValueChangedEventArgs e)
        {
            // Rows that are not PO_invoice are ignored.
            PO_invoice changedSelectedItem = e.Row as PO_invoice;

            if (changedSelectedItem == null)
                return;

            // A change in this field reloads the product details only when the row already has an
            // item and the value really changed as text. This avoids a lookup when the same value
            // is entered again.
            if (e.Column.FieldName == ResourceTable.GetString(60323))
            {
                e.Handled = true;
                if (changedSelectedItem.Itm_Id > 0 && Convert.ToString(e.OldValue) != Convert.ToString(e.Value))
                {
                    LoadPurchaseItemProperties(changedSelectedItem);
                    CalculateItemAmount(changedSelectedItem);
                }
            }
            // Changes in any of these fields recalculate the row and total amounts.
            if (e.Column.FieldName == ResourceTable.GetString(60331) || e.Column.FieldName == ResourceTable.GetString(60328)
                || e.Column.FieldName == ResourceTable.GetString(60339) || e.Column.FieldName == ResourceTable.GetString(60343)
                || e.Column.FieldName == ResourceTable.GetString(60350) || e.Column.FieldName == ResourceTable.GetString(60294)
                || e.Column.FieldName == ResourceTable.GetString(60306) || e.Column.FieldName == ResourceTable.GetString(60316)
                || e.Column.FieldName == ResourceTable.GetString(60401))
            {
                CalculateItemAmount(changedSelectedItem);
                // Price is derived from MRP less a margin. For this field with a row margin, Mrp
                // 200 and Profit_Per 0.25 give 200 − 200 × 0.25 = 150. Otherwise the page-wide
                // ProfitOnLC rate is used when it is above zero.
                if (e.Column.FieldName == ResourceTable.GetString(60331) && changedSelectedItem.Profit_Per > 0)
                    changedSelectedItem.Price = changedSelectedItem.Mrp - changedSelectedItem.Mrp * changedSelectedItem.Profit_Per;
                else if (ViewModel.ProfitOnLC > 0)
                    changedSelectedItem.Price = changedSelectedItem.Mrp - changedSelectedItem.Mrp * ViewModel.ProfitOnLC;
            }
            // These fields affect only the totals, so the row is not recalculated.
            if (e.Column.FieldName == ResourceTable.GetString(60361) || e.Column.FieldName == ResourceTable.GetString(60369)
                || e.Column.FieldName == ResourceTable.GetString(60381) || e.Column.FieldName == ResourceTable.GetString(59951))
            {
                ViewModel.CalculateTotalAmount();
            }
            if (e.Column.FieldName == ResourceTable.GetString(59964))
                CalculateItemAmount(changedSelectedItem);
        }
        /// <summary>
        /// moves between the grid cells with enter and tab,
        /// and opens the item search.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void grdPurchase_PreviewKeyDown(object sender, KeyEventArgs e)
        {
            // Enter or Tab moves through the row only when a row is selected, a column is current
            // and the current column is not the last one: with 21 columns its visible index must
            // be 19 or less. Otherwise focus goes to the New button.
            if (e.Key == Key.Enter || e.Key == Key.Tab)
            {
                if (grdPurchase.SelectedItem != null && grdPurchase.CurrentColumn != null
                    && grdPurchase.Columns.Count - 2 >= grdPurchase.CurrentColumn.VisibleIndex
                    && ViewModel.PurchaseInvoice.Count > 0)
                {
                    e.Handled = true;
                    int row = this.ViewModel.SelectedIndex;
                    // col is the column's position in the Columns collection, not its visible
                    // index, and the code below indexes Columns with it.
                    int col = GetColumnIndex(grdPurchase.CurrentColumn.FieldName);
                    PO_invoice selCurrItm = (PO_invoice)grdPurchase.SelectedItem;

                    // With barcode entry on, leaving the barcode cell empty keeps focus on it.
                    if ((ViewModel.DefaultSettings.Barcode_Entry ?? false) && grdPurchase.CurrentColumn.FieldName == ResourceTable.GetString(59915))
                    {
                        if (selCurrItm == null || selCurrItm.Bar_Code == null || selCurrItm.Bar_Code.Length == 0)
                        {
                            SetCellFocus(row, grdPurchase.CurrentColumn.FieldName);
                            return;
                        }
                    }
                    if (e.Key == Key.Enter)
                    {
                        // On Enter, collection columns 1 and 2 cannot be left while the row has
                        // neither an item nor a non-blank barcode.
                        bool firstColumns = col == 1 || col == 2;
                        bool noItem = selCurrItm == null
                            || (selCurrItm.Itm_Id == 0 && (selCurrItm.Bar_Code == null || selCurrItm.Bar_Code.Trim().Length == 0));
                        if (firstColumns && noItem)
                        {
                            SetCellFocus(row, grdPurchase.CurrentColumn.FieldName);
                            return;
                        }
                    }
                    // Leaving the barcode cell clears Itm_Id first. LoadPurchaseItemProperties
                    // keeps any existing Itm_Id, so this lets the item found by barcode replace an
                    // earlier one.
                    if (grdPurchase.CurrentColumn.FieldName == ResourceTable.GetString(59915))
                    {
                        selCurrItm.Itm_Id = 0;
                        LoadPurchaseItemProperties(selCurrItm);
                        CalculateItemAmount(selCurrItm);
                    }
                    // Enter on this column, with both price and quantity above zero, finishes the
                    // row and sends focus to the New button.
                    if (e.Key == Key.Enter && grdPurchase.Columns[col].FieldName == ResourceTable.GetString(59923) && selCurrItm != null)
                    {
                        if (selCurrItm.Price > 0 && selCurrItm.Qty > 0)
                        {
                            btnNew.Focus();
                            return;
                        }
                    }
                    // On this column a null or non-positive price keeps focus in the cell, for Tab
                    // as well as Enter.
                    if (grdPurchase.Columns[col].FieldName == ResourceTable.GetString(59923) && selCurrItm != null && (selCurrItm.Price ?? 0) <= 0)
                    {
                        SetCellFocus(row, grdPurchase.CurrentColumn.FieldName);
                        return;
                    }
                    // When tax amount and MRP are both set, focus jumps from this column straight
                    // to another set column.
                    if (grdPurchase.Columns[col].FieldName == ResourceTable.GetString(59927) && selCurrItm.Tax_Amt.HasValue && selCurrItm.Mrp.HasValue)
                    {
                        grdPurchase.CurrentColumn = grdPurchase.Columns[ResourceTable.GetString(59931)];
                        SetCellFocus(row, grdPurchase.CurrentColumn.FieldName);
                        return;
                    }
                    // The check is false when LoadPurchaseItemProperties has already moved
                    // CurrentColumn, and then focus stays where that method put it. Otherwise
                    // Enter moves to the next visible column in collection order. From column 2
                    // with column 3 hidden it jumps to 5, and hidden columns after that are
                    // skipped one by one.
                    if (e.Key == Key.Enter && GetColumnIndex(grdPurchase.CurrentColumn.FieldName) == col)
                    {
                        if (col == 2 && !grdPurchase.Columns[col + 1].Visible)
                            col = 5;
                        else
                            col += 1;
                        while (grdPurchase.Columns.Count > col)
                        {
                            grdPurchase.CurrentColumn = grdPurchase.Columns[col];
                            if (grdPurchase.CurrentColumn.Visible)
                                break;
                            col += 1;
                        }
                    }
                    // Tab reaches here without advancing; focus is set again on whatever column is
                    // now current.
                    SetCellFocus(row, grdPurchase.CurrentColumn.FieldName);
                }
                else
                {
                    e.Handled = true;
                    btnNew.Focus();
                }
            }
            // One further key, taken from ConstantProvider, is swallowed inside the grid.
            if (e.Key == (Key)ConstantProvider.DecodeInt(105))
                e.Handled = true;
            // Inside the grid, Ctrl+Q jumps to a different column than the page-level Ctrl+Q does.
            if (e.Key == Key.Q && (Keyboard.Modifiers & ModifierKeys.Control) == ModifierKeys.Control)
            {
                e.Handled = true;
                SetCellFocus(this.ViewModel.SelectedIndex, grdPurchase.Columns[ResourceTable.GetString(59923)].FieldName);
            }
            // All code below handles only the item-search key.
            if (e.Key != (Key)ConstantProvider.DecodeInt(106))
                return;

            e.Handled = true;
            ItemsSearch.Instance.ShowDialog();
            // ItemsSearch is a shared instance. Its first tab returns one item, which fills the
            // current row. Its second tab returns a bundle, whose items are added.
            if (ItemsSearch.Instance.tbProductDetails.SelectedIndex == 0 && ItemsSearch.Instance.SelectedItem > 0 && ViewModel.SelectedIndex >= 0)
            {
                ViewModel.PurchaseInvoice[ViewModel.SelectedIndex].Itm_Id = ItemsSearch.Instance.SelectedItem;
                SetCellFocus(ViewModel.SelectedIndex, grdPurchase.Columns[ResourceTable.GetString(59934)].FieldName);
                LoadPurchaseItemProperties(ViewModel.PurchaseInvoice[ViewModel.SelectedIndex]);
                SetCellFocus(ViewModel.SelectedIndex, grdPurchase.Columns[ResourceTable.GetString(59934)].FieldName);
                // The chosen item is reset, so reopening the search does not reuse it.
                ItemsSearch.Instance.SelectedItem = 0;
            }
            else if (ItemsSearch.Instance.tbProductDetails.SelectedIndex == 1 && ItemsSearch.Instance.Vm.SelectedBundle != null)
            {
                // Each bundle detail with an existing item and a positive price list sets the
                // header's price list, so the last such detail wins. The first detail fills the
                // current row when it is blank, and each later one finds an item there and is
                // appended as a new row. For example, a 3-item bundle on a blank row fills it and
                // adds 2 rows.
                foreach (var item in ItemsSearch.Instance.Vm.SelectedBundle.Bundle_Details)
                {
                    if (InventoryPlus.Service.ServiceFactory.Inventory.GetItemById(item.Itm_id) != null && item.Price_List_Id > 0)
                        ViewModel.SelectedPurchaseHeader.Price_List_Id = item.Price_List_Id;

                    if (ViewModel.PurchaseInvoice[ViewModel.SelectedIndex].Itm_Id == 0)
                    {
                        ViewModel.PurchaseInvoice[ViewModel.SelectedIndex].Itm_Id = item.Itm_id;
                        SetCellFocus(ViewModel.SelectedIndex, grdPurchase.Columns[ResourceTable.GetString(59934)].FieldName);
                        ViewModel.RefreshPurchaseInvoiceItem(ViewModel.PurchaseInvoice[ViewModel.SelectedIndex], item.Itm_id, false);
                        CalculateItemAmount(ViewModel.PurchaseInvoice[ViewModel.SelectedIndex]);
                    }
                    else
                    {
                        PO_invoice items = new PO_invoice();
                        items.Itm_Id = item.Itm_id;
                        items.Qty = item.Qty;
                        ViewModel.PurchaseInvoice.Add(items);
                        SetCellFocus(ViewModel.PurchaseInvoice.Count - 1, ResourceTable.GetString(59934));
                        ViewModel.RefreshPurchaseInvoiceItem(items, item.Itm_id, false);
                        CalculateItemAmount(items);
                    }
                }
                // The selected bundle is cleared, so the next search starts empty.
                ItemsSearch.Instance.Vm.SelectedBundle = null;
            }
        }
        /// <summary>
        /// shows the transactions of the selected product.
        /// </summary>
        /// <param name="selectedItm"></param>
        private void ShowItemTransactions(PO_invoice selectedItm)
        {
            // Only a row with an item opens the window. The window gets this view model, the item,
            // the locations and the supplier's past transactions for that item. Its DataContext is
            // the row itself, so edits made in the window go straight to the row, and the row and
            // total are recalculated after the modal dialog closes.
            if (selectedItm.Itm_Id > 0)
            {
                PurchaseOrderItem itemWindow = new PurchaseOrderItem();
                itemWindow.Vm = ViewModel;
                itemWindow.Item = RepositoryServiceRouter.Instance.GetItemById(selectedItm.Itm_Id);
                itemWindow.SelectedPurchaseInvoice = selectedItm;
                itemWindow.lblMaterialName.Content = itemWindow.Item.Itm_Name;
                itemWindow.grdItemTransactions.ItemsSource = ViewModel.getItemPartyTransactions(selectedItm.Itm_Id, ViewModel.SelectedPurchaseHeader.Supplier_Id);
                itemWindow.cmbLocations.ItemsSource = ViewModel.LocationsColl;
                // A null or zero bill number is shown as empty text.
                if ((selectedItm.Bill_No ?? 0) == 0)
                    itemWindow.lblPurchaseBillNo.Content = string.Empty;
                else
                    itemWindow.lblPurchaseBillNo.Content = (selectedItm.Bill_No ?? 0).ToString();
                itemWindow.DataContext = selectedItm;
                itemWindow.RefreshSplFields();
                itemWindow.ShowDialog();
                ViewModel.CalculateItemAmount(selectedItm);
                ViewModel.CalculateTotalAmount();
            }
            // Focus returns to a set column whether or not the window was shown.
            SetCellFocus(ViewModel.SelectedIndex, grdPurchase.Columns[ResourceTable.GetString(60006)].FieldName);
        }
        /// <summary>
        /// finds the product by barcode or id and loads its properties to the row.
        /// </summary>
        /// <param name="selectedPurchaseItm"></param>
        /// <returns></returns>
        private Items LoadPurchaseItemProperties(PO_invoice selectedPurchaseItm)
        {
            // Product lookup order: an exact barcode match ignoring case; then, with QR scanning
            // on, the first item whose barcode starts the scanned code (for example "ABC123XYZ"
            // matches an item barcode "ABC123"); then, with units of measure on, a unit barcode.
            // With no barcode, the item is found by Itm_Id.
            PO_invoice purchaseItem = selectedPurchaseItm;
            Items itm = null;
            if (purchaseItem.Bar_Code != null && purchaseItem.Bar_Code.Length > 0)
            {
                itm = InventoryPlus.Service.ServiceFactory.Inventory.GetAllItems(false).Where(s => !string.IsNullOrEmpty(s.Bar_Code) && string.Equals(purchaseItem.Bar_Code, s.Bar_Code, StringComparison.CurrentCultureIgnoreCase)).FirstOrDefault();
                if (itm == null)
                {
                    if (ViewModel.EnableQRCodeScanning)
                    {
                        itm = InventoryPlus.Service.ServiceFactory.Inventory.GetAllItems(false).Where(s => !string.IsNullOrEmpty(s.Bar_Code) && purchaseItem.Bar_Code.StartsWith(s.Bar_Code, StringComparison.CurrentCultureIgnoreCase)).FirstOrDefault();
                    }
                }
                if (itm == null)
                {
                    if (InventoryPlus.Library.Utility.Instance.HasUnitsOfMeasure ?? false)
                    {
                        Item_uom UoM = InventoryPlus.Library.Utility.Instance.ItemUoms.Where(s => !string.IsNullOrEmpty(s.Bar_Code) && string.Equals(purchaseItem.Bar_Code, s.Bar_Code, StringComparison.CurrentCultureIgnoreCase)).FirstOrDefault();
                        if (UoM != null)
                        {
                            if (UoM.Item_Id != 0)
                            {
                                itm = InventoryPlus.Service.ServiceFactory.Inventory.GetItemById(UoM.Item_Id);
                                // A unit-barcode match also sets the quantity. If the unit is the
                                // item's base unit, Qty becomes Conversion_Qty; otherwise, when
                                // Pur_Uom_Id equals the item's U_Name, Qty becomes
                                // Conversion_Pur_Qty.
                                if (itm != null && UoM.Uom_Id == itm.UnitId)
                                    purchaseItem.Qty = UoM.Conversion_Qty;
                                else
                                {
                                    if (itm != null && UoM.Pur_Uom_Id == itm.U_Name)
                                        purchaseItem.Qty = UoM.Conversion_Pur_Qty;
                                }
                            }
                        }
                    }
                }
            }
            else
            {
                itm = InventoryPlus.Service.ServiceFactory.Inventory.GetAllItems(false).Where(s => s.Id == purchaseItem.Itm_Id).FirstOrDefault();
            }

            if (itm != null)
            {
                // An existing Itm_Id is kept; only a 0 is replaced by the found item's id.
                if (purchaseItem.Itm_Id == 0)
                    purchaseItem.Itm_Id = itm.Id;
                // For items whose Itm_Type is not 2, the next column is the batch column when
                // batch entry is on and Batch_Qty is 0 or less, otherwise another set column. Type
                // 2 leaves the current column as it is.
                if (itm.Itm_Type != 2)
                {
                    if (InventoryPlus.Library.Utility.Instance.DefaultSettings.Batch_Entry && purchaseItem.Batch_Qty <= 0)
                        grdPurchase.CurrentColumn = grdPurchase.Columns[ResourceTable.GetString(60010)];
                    else
                        grdPurchase.CurrentColumn = grdPurchase.Columns[ResourceTable.GetString(60014)];
                }
                purchaseItem.Unit = itm.U_Name;
                // The view model fills the rest of the row from the item.
                if (purchaseItem.Itm_Id > 0)
                    ViewModel.RefreshPurchaseInvoiceItem(purchaseItem, purchaseItem.Itm_Id, false);
            }
            else
            {
                // When no product is found, focus is sent to a set column.
                grdPurchase.CurrentColumn = grdPurchase.Columns[ResourceTable.GetString(60017)];
            }
            CalculateItemAmount(purchaseItem);
            // Focus moves to the chosen column only when the item has a positive purchase rate.
            if (itm != null && itm.P_Rate > 0)
                SetCellFocus(ViewModel.SelectedIndex, grdPurchase.CurrentColumn.FieldName);
            // A failed lookup blanks the barcode and item id, so the row reads as empty again and
            // the Enter checks in grdPurchase_PreviewKeyDown hold focus on it.
            if (itm == null)
            {
                purchaseItem.Bar_Code = "";
                purchaseItem.Itm_Id = 0;
            }
            return itm;
        }
        /// <summary>
        /// sets the display order of the grid columns.
        /// </summary>
        private void SetColumnOrder()
        {
            grdPurchase.Columns[ResourceTable.GetString(60025)].VisibleIndex = 0;
            grdPurchase.Columns[ResourceTable.GetString(59987)].VisibleIndex = 1;
            grdPurchase.Columns[ResourceTable.GetString(59687)].VisibleIndex = 2;
            grdPurchase.Columns[ResourceTable.GetString(59664)].VisibleIndex = 3;
            grdPurchase.Columns[ResourceTable.GetString(60153)].VisibleIndex = 4;
            grdPurchase.Columns[ResourceTable.GetString(60150)].VisibleIndex = 5;
            grdPurchase.Columns[ResourceTable.GetString(59668)].VisibleIndex = 6;
            grdPurchase.Columns[ResourceTable.GetString(59711)].VisibleIndex = 7;
            grdPurchase.Columns[ResourceTable.GetString(60061)].VisibleIndex = 8;
            grdPurchase.Columns[ResourceTable.GetString(60041)].VisibleIndex = 9;
            grdPurchase.Columns[ResourceTable.GetString(59975)].VisibleIndex = 10;
            grdPurchase.Columns[ResourceTable.GetString(60096)].VisibleIndex = 11;
            grdPurchase.Columns[ResourceTable.GetString(60114)].VisibleIndex = 12;
            grdPurchase.Columns[ResourceTable.GetString(60081)].VisibleIndex = 13;
            grdPurchase.Columns[ResourceTable.GetString(59703)].VisibleIndex = 14;
            grdPurchase.Columns[ResourceTable.GetString(60049)].VisibleIndex = 15;
            grdPurchase.Columns[ResourceTable.GetString(60132)].VisibleIndex = 16;
            grdPurchase.Columns[ResourceTable.GetString(59651)].VisibleIndex = 17;
            grdPurchase.Columns[ResourceTable.GetString(59995)].VisibleIndex = 18;
            grdPurchase.Columns[ResourceTable.GetString(60077)].VisibleIndex = 19;
            grdPurchase.Columns[ResourceTable.GetString(59695)].VisibleIndex = 20;
        }
        /// <summary>
        /// Any edit in an amount field recalculates only the totals.
        /// </summary>
        private void Amount_EditValueChanged(object sender, DevExpress.Xpf.Editors.EditValueChangedEventArgs e)
        {
            ViewModel.CalculateTotalAmount();
        }
        /// <summary>
        /// validation method
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void This_ValidationError(object sender, System.Windows.Controls.ValidationErrorEventArgs e)
        {
            // Counts the validation errors currently shown in the page: Added adds one and Removed
            // takes one away. While the count is above zero saving is turned off; at zero or
            // below, IsSaveButtonEnable is left as it is.
            switch (e.Action)
            {
                case System.Windows.Controls.ValidationErrorEventAction.Added:
                    ViewModel.Errors = ViewModel.Errors + 1;
                    break;
                case System.Windows.Controls.ValidationErrorEventAction.Removed:
                    ViewModel.Errors = ViewModel.Errors - 1;
                    break;
            }
            if (ViewModel.Errors <= 0)
            { }
            else
            {
                ViewModel.IsSaveButtonEnable = false;
            }
        }
        /// <summary>
        /// deletes the whole purchase order.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void btnDeletePurchase_Click(object sender, RoutedEventArgs e)
        {
            // Deleting an order needs at least one row, the modify right and confirmation with the
            // invoice number. Save(2) then runs and the page refreshes.
            if (ViewModel.PurchaseInvoice == null || ViewModel.PurchaseInvoice.Count() == 0)
                return;
            if (!InventoryPlus.Library.AccessControlService.Instance.IsGranted(Business.Data.Constants.AccessRights.PurchaseOrderModify))
            {
                MessageBox.Show(AppMessages.NoAccessRight, AppMessages.NoAccessRightTitle, MessageBoxButton.OK, MessageBoxImage.Information);
                return;
            }
            if (MessageBox.Show(string.Format(CultureInfo.CurrentCulture, ResourceTable.GetString(59673), txtInvNo.Text), AppMessages.InformationTitle, MessageBoxButton.YesNo, MessageBoxImage.Warning) == MessageBoxResult.No)
                return;
            UiHelper.BeginBusyCheck();
            ViewModel.Save(2);
            Refresh();
        }
        private void txtInvNo_LostFocus(object sender, RoutedEventArgs e)
        {
            // Leaving the invoice box turns saving off, then loads the order when text was
            // entered. LoadPurchase only turns saving back on through ShowLoadedPurchase when rows
            // are found.
            ViewModel.IsSaveButtonEnable = false;
            if (txtInvNo.Text.Length > 0)
                LoadPurchase();
            // When the order is still new after the load, the screen is cleared but the supplier
            // is kept, and only when the combo has a value; otherwise it becomes 0.
            if (ViewModel.IsNew)
            {
                long supplierId = 0;
                if (cmbTrader.EditValue != null)
                    supplierId = ViewModel.SelectedPurchaseHeader.Supplier_Id;
                TotalPurchaseDetailsControlClear();
                ViewModel.SelectedPurchaseHeader.Supplier_Id = supplierId;
            }
        }
        /// <summary>
        /// Loads the total Purchase into the field.
        /// </summary>
        public void LoadPurchase()
        {
            // IsNew is set to true before the access check, so a denied user also leaves the page
            // in the new state.
            ViewModel.IsNew = true;
            if (!InventoryPlus.Library.AccessControlService.Instance.IsGranted(Business.Data.Constants.AccessRights.PurchaseOrderView))
            {
                MessageBox.Show(AppMessages.NoAccessRight, AppMessages.NoAccessRightTitle, MessageBoxButton.OK, MessageBoxImage.Information);
                return;
            }
            UiHelper.BeginBusyCheck();
            ViewModel.loadPurchase();
            ShowLoadedPurchase();
            txtRefNo.Focus();
        }
        /// <summary>
        /// updates the screen after a purchase is loaded.
        /// when nothing is loaded, the header values entered are kept.
        /// </summary>
        private void ShowLoadedPurchase()
        {
            // The delete-order button appears only when the loaded order has rows, and only then
            // are totals calculated and saving enabled.
            btnDeletePurchase.Visibility = Visibility.Collapsed;
            if (ViewModel.PurchaseInvoice.Count > 0)
            {
                btnDeletePurchase.Visibility = Visibility.Visible;
                ViewModel.CalculateTotalAmount();
                ViewModel.IsSaveButtonEnable = true;
            }
            else
            {
                // With no rows loaded, the supplier, invoice date and number typed by the user are
                // saved first and put back after the clear, so they survive
                // TotalPurchaseDetailsControlClear.
                long supplierId = ViewModel.SelectedPurchaseHeader.Supplier_Id;
                DateTime invDate = ViewModel.SelectedPurchaseHeader.Inv_Date;
                long invNo = ViewModel.SelectedPurchaseHeader.Inv_No;
                TotalPurchaseDetailsControlClear();
                ViewModel.SelectedPurchaseHeader.Supplier_Id = supplierId;
                ViewModel.SelectedPurchaseHeader.Inv_Date = invDate;
                ViewModel.SelectedPurchaseHeader.Inv_No = invNo;
            }
            SetColumnOrder();
        }
        private void btnOptions_Click(object sender, RoutedEventArgs e)
        {
            new PurchaseOrderOptions().ShowDialog();
        }
        /// <summary>
        /// focus the current grid cell
        /// </summary>
        /// <param name="row"></param>
        /// <param name="col"></param>
        private void SetCellFocus(int row, string col)
        {
            // The grid takes focus first, then the column and row are set and the editor is
            // opened, so typing goes straight into the cell. row is used as the view's row handle.
            grdPurchase.Focus();
            grdPurchase.CurrentColumn = grdPurchase.Columns[col];
            grdPurchase.View.FocusedRowHandle = row;
            grdPurchase.View.ShowEditor(true);
        }
        /// <summary>
        /// find the index of column specified.
        /// </summary>
        private int GetColumnIndex(string FieldName)
        {
            // Matches field names after trimming and lower-casing, and returns the column's
            // position in the Columns collection, or -1 when none matches.
            GridColumn Col = grdPurchase.Columns.FirstOrDefault(c => c.FieldName.Trim().ToLower() == FieldName.Trim().ToLower());
            return grdPurchase.Columns.IndexOf(Col);
        }
        private void btnTransaction_Click(object sender, RoutedEventArgs e)
        {
            // Opens the order list. Multi-row selection is allowed only with the list right, and
            // the print button and two columns are always shown.
            InventoryPlus.Views.Sales.PurchaseOrderTransaction transaction = new InventoryPlus.Views.Sales.PurchaseOrderTransaction();
            if (InventoryPlus.Library.AccessControlService.Instance.IsGranted(Business.Data.Constants.AccessRights.PurchaseOrderList))
                transaction.grdPurchaseOrder.SelectionMode = MultiSelectMode.MultipleRow;
            transaction.btnPrint.Visibility = Visibility.Visible;
            transaction.grdPurchaseOrder.Columns[ResourceTable.GetString(59677)].Visible = true;
            transaction.grdPurchaseOrder.Columns[ResourceTable.GetString(59748)].Visible = true;
            // When the dialog returns true, the view model reloads the purchase and the screen is
            // updated as after a manual load. The dialog's selected index is then reset and its
            // selection cleared.
            if (transaction.ShowDialog() ?? false)
            {
                ViewModel.loadPurchase();
                ShowLoadedPurchase();
                txtRefNo.Focus();
                transaction.Vm.SelectedIndex = ConstantProvider.DecodeInt(107);
                transaction.grdPurchaseOrder.UnselectAll();
            }
        }
        /// <summary>
        /// Recalculates every row, then the total. The total is skipped when there are no rows.
        /// </summary>
        private void RecalculateItems()
        {
            foreach (PO_invoice item in ViewModel.PurchaseInvoice)
                ViewModel.CalculateItemAmount(item);
            if (ViewModel.PurchaseInvoice.Count > 0)
                ViewModel.CalculateTotalAmount();
        }
        private void cmbPriceInformations_EditValueChanged(object sender, DevExpress.Xpf.Editors.EditValueChangedEventArgs e)
        {
            // Ignores changes made before the page has loaded, the first assignment (old value
            // null), clearing (new value null) and a value that is the same as text. Only a real
            // switch of price list recalculates all rows.
            if (this.IsLoaded == false)
                return;
            if (e.OldValue == null || e.NewValue == null)
                return;
            if (Convert.ToString(e.OldValue) == Convert.ToString(e.NewValue))
                return;
            ViewModel.SelectedPurchaseHeader.Price_List_Id = Convert.ToInt64(e.NewValue);
            RecalculateItems();
        }
        private void btnAutoPurchaseOrder_Click(object sender, RoutedEventArgs e)
        {
            PurchaseOrderAutoGenerateOptions purchaseOrderAuto = new PurchaseOrderAutoGenerateOptions();
            // The options dialog is owned by the page's window, so it stays on top of that window
            // while open.
            purchaseOrderAuto.Owner = Window.GetWindow(this);
            purchaseOrderAuto.ShowDialog();
        }
        private void btnSendEmail_Click(object sender, RoutedEventArgs e)
        {
            // Asks the user to confirm, shows the busy indicator, then has the view model send the
            // email.
            if (MessageBox.Show(AppMessages.ConfirmMessage, AppMessages.InformationTitle, MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No)
                return;
            UiHelper.BeginBusyCheck();
            ViewModel.SendEmail();
        }
        private void btnPrint_Click(object sender, RoutedEventArgs e)
        {
            // Asks the user to confirm, shows the busy indicator, then has the view model print.
            if (MessageBox.Show(AppMessages.ConfirmMessage, AppMessages.InformationTitle, MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No)
                return;
            UiHelper.BeginBusyCheck();
            ViewModel.PrintBill();
        }
        private void cmbTrader_EditValueChanged(object sender, DevExpress.Xpf.Editors.EditValueChangedEventArgs e)
        {
            // Changes before loading or without a header are ignored.
            if (this.IsLoaded == false || ViewModel.SelectedPurchaseHeader == null)
                return;
            // Choosing a supplier sets the header's price list to the supplier's own list. If the
            // supplier has none, or is not in TranderColl, the first price list's id is used; for
            // example, a supplier without a list and price lists [3, 7] give 3. An empty
            // price-list collection gives 0.
            if (ViewModel.PriceInformationsColl != null && ViewModel.SelectedPurchaseHeader.Supplier_Id > 0)
                ViewModel.SelectedPurchaseHeader.Price_List_Id = ViewModel.TranderColl.Where(s => s.Id == ViewModel.SelectedPurchaseHeader.Supplier_Id).Select(s => s.Price_List_Id).FirstOrDefault() ?? ViewModel.PriceInformationsColl.Select(s => s.Id).FirstOrDefault();
        }
    }
}
