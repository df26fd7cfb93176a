using Business.Data;
using static Business.Data.Constants;
using DevExpress.Data;
using DevExpress.Xpf.Editors;
using DevExpress.Xpf.Grid;
using InventoryPlus.Library;
using InventoryPlus.Service;
using InventoryPlus.ViewModel;
using NLog;
using System;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace InventoryPlus.Views
{
    /// <summary>
    /// Interaction logic for PurchaseOrderAutoGenerate.xaml
    /// </summary>
    public partial class PurchaseOrderAutoGenerate : Page
    {
        private static Logger logger = LogManager.GetCurrentClassLogger();
        /// <summary>
        /// Set once in the constructor and also used as DataContext, so XAML bindings and this
        /// code-behind work on one view model instance.
        /// </summary>
        public PurchaseOrderViewModel Vm { get; private set; }

        #region Constructor/Destructor
        public PurchaseOrderAutoGenerate()
        {
            InitializeComponent();
            DataContext = Vm = ViewModelFactory.GetPurchaseOrderViewModel();
            // Setup that touches grid columns, the main window title and the view model's settings
            // runs in Page_Loaded rather than in the constructor.
            Loaded += Page_Loaded;
        }
        #endregion
        #region Event Methods
        private void Page_Loaded(object sender, RoutedEventArgs e)
        {
            Title = Application.Current.MainWindow.Title;
            // The date editor is seeded from the header here; btnSave_Click copies it back into
            // PO_Date just before saving.
            txtInvDate.DateTime = Vm.SelectedPurchaseHeader.PO_Date;
            // Page-wide shortcuts go through Page_PreviewKeyDown, which sees keys before the
            // grid's own handler.
            PreviewKeyDown += Page_PreviewKeyDown;
            // The grid layout is saved when the view unloads; see View_Unloaded.
            grdPurchase.View.Unloaded += View_Unloaded;
            // Adds a total summary of a decoded SummaryItemType on a resource-named field, shown
            // with the currency symbol in front.
            grdPurchase.TotalSummary.Add((SummaryItemType)ConstantProvider.DecodeInt(7), ResourceTable.GetString(61316)).DisplayFormat =
                Constants.CURRENCY_SYMBOL + ResourceTable.GetString(61324);
            // The view model is initialised before SetGridColumnVisibility and SetColumnOrder read
            // its settings and tax records.
            Vm.OnInitialise();
            SetGridColumnVisibility();
            SetColumnOrder();
            btnNew.Focus();
            // Save starts enabled only when initialisation already produced rows.
            if (Vm.PurchaseInvoice.Count() > 0)
            {
                btnSave.IsEnabled = true;
            }

            // The stored layout is restored after the column setup above, so a saved layout takes
            // precedence over the defaults just applied; any exception from an unreadable stream
            // is swallowed and the defaults stay.
            if (Vm.GridLayoutAutoGenerate != null && Vm.GridLayoutAutoGenerate.Layout != null)
            {
                try
                {
                    grdPurchase.RestoreLayoutFromStream(new MemoryStream(Vm.GridLayoutAutoGenerate.Layout));
                }
                catch
                {
                }
            }
            UiHelper.UpdateLabelLayout(this);
        }

        /// <summary>
        /// A new row is added only when the list is empty or its last row already has an item, so
        /// repeated clicks reuse one blank row. Example: with rows whose Item_Id values are 5 and
        /// 0, nothing is added and focus goes to the row at index 1. The editor then opens in one
        /// of two resource-named columns, chosen by EnterCharMove_PO.
        /// </summary>
        private void btnNew_Click(object sender, RoutedEventArgs e)
        {
            if (Vm.PurchaseInvoice.Count == 0
                || Vm.PurchaseInvoice[Vm.PurchaseInvoice.Count - 1].Item_Id != 0)
            {
                Vm.AddNewPurchaseInvoice();
            }
            if (Vm.PurchaseInvoice.Count() > 0)
            {
                grdPurchase.CurrentItem = Vm.PurchaseInvoice[Vm.PurchaseInvoice.Count - 1];
            }
            if (Vm.DefaultSettings.EnterCharMove_PO == true)
            {
                MoveToCell(Vm.SelectedIndex, ResourceTable.GetString(61030));
            }
            else
            {
                MoveToCell(Vm.SelectedIndex, ResourceTable.GetString(61038));
            }
            grdPurchase.Focus();
            Vm.IsSaveButtonEnable = true;
        }

        /// <summary>
        /// Shows columns for optional features and hides tax columns that no tax record needs. Each
        /// change also sets ShowInColumnChooser, so a hidden column can't be added back from the
        /// chooser. UiHelper.ApplyColumnSettings runs last, after these rules.
        /// </summary>
        private void SetGridColumnVisibility()
        {
            bool profitOnLandingCost = Vm.DefaultSettings.ProfitOnLandingCost;

            // These two settings only switch columns on; when a setting is off, the column keeps
            // its XAML state.
            if (profitOnLandingCost)
            {
                grdPurchase.Columns[ResourceTable.GetString(61332)].Visible = true;
                grdPurchase.Columns[ResourceTable.GetString(61332)].ShowInColumnChooser = true;
            }

            if (Vm.DefaultSettings.ShowBatchNo)
            {
                grdPurchase.Columns[ResourceTable.GetString(61411)].Visible = true;
                grdPurchase.Columns[ResourceTable.GetString(61411)].ShowInColumnChooser = true;
            }

            // Records with a null or empty Tax_Type are skipped by the ternary. When a match
            // exists, a column header is rebuilt from the first record matching a second resource
            // string, plus a suffix.
            if (Vm.TaxInformationsColl.Exists(s => !string.IsNullOrEmpty(s.Tax_Type) ? s.Tax_Type.ToUpper() == ResourceTable.GetString(60520) : false))
            {
                grdPurchase.Columns[ResourceTable.GetString(61415)].Header =
                    Vm.TaxInformationsColl.Where(s => !string.IsNullOrEmpty(s.Tax_Type) ? s.Tax_Type.ToUpper() == ResourceTable.GetString(60524) : false).FirstOrDefault().Tax_Type
                    + ResourceTable.GetString(61423);
            }

            // Each tax rule's columns are hidden only when no tax record has that rule flag set;
            // rule three controls three columns, the other rules two each.
            if (Vm.TaxInformationsColl.Exists(s => s.TaxRuleOne) == false)
            {
                grdPurchase.Columns[ResourceTable.GetString(61420)].Visible = false;
                grdPurchase.Columns[ResourceTable.GetString(61420)].ShowInColumnChooser = false;
                grdPurchase.Columns[ResourceTable.GetString(61432)].Visible = false;
                grdPurchase.Columns[ResourceTable.GetString(61432)].ShowInColumnChooser = false;
            }

            if (Vm.TaxInformationsColl.Exists(s => s.TaxRuleTwo) == false)
            {
                grdPurchase.Columns[ResourceTable.GetString(61380)].Visible = false;
                grdPurchase.Columns[ResourceTable.GetString(61380)].ShowInColumnChooser = false;
                grdPurchase.Columns[ResourceTable.GetString(61398)].Visible = false;
                grdPurchase.Columns[ResourceTable.GetString(61398)].ShowInColumnChooser = false;
            }

            if (Vm.TaxInformationsColl.Exists(s => s.TaxRuleThree) == false)
            {
                grdPurchase.Columns[ResourceTable.GetString(60960)].Visible = false;
                grdPurchase.Columns[ResourceTable.GetString(60960)].ShowInColumnChooser = false;
                grdPurchase.Columns[ResourceTable.GetString(60981)].Visible = false;
                grdPurchase.Columns[ResourceTable.GetString(60981)].ShowInColumnChooser = false;
                grdPurchase.Columns[ResourceTable.GetString(60941)].Visible = false;
                grdPurchase.Columns[ResourceTable.GetString(60941)].ShowInColumnChooser = false;
            }

            UiHelper.ApplyColumnSettings(grdPurchase);
        }

        /// <summary>
        /// Writes the grid layout into memory and stores the bytes in GridLayoutAutoGenerate,
        /// creating that record with a decoded Layout_Type on the first save. Utility.SaveLayout
        /// then persists it, and Page_Loaded reads it back with RestoreLayoutFromStream.
        /// </summary>
        private void View_Unloaded(object sender, RoutedEventArgs e)
        {
            var stream = new MemoryStream();
            grdPurchase.SaveLayoutToStream(stream);
            stream.Seek(0, SeekOrigin.Begin);
            if (Vm.GridLayoutAutoGenerate == null)
            {
                Vm.GridLayoutAutoGenerate = new Layout_Info();
                Vm.GridLayoutAutoGenerate.Layout_Type = ConstantProvider.DecodeInt(14);
            }
            Vm.GridLayoutAutoGenerate.Layout = stream.ToArray();
            Utility.Instance.SaveLayout(Vm.GridLayoutAutoGenerate);
        }

        /// <summary>
        /// Handles three page-wide shortcuts, each a decoded key plus decoded modifier flags. The
        /// mask test only requires those modifier bits to be held, so extra held modifiers still
        /// match.
        /// </summary>
        private void Page_PreviewKeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key == (Key)ConstantProvider.DecodeInt(102)
                && (Keyboard.Modifiers & (ModifierKeys)ConstantProvider.DecodeInt(4)) == (ModifierKeys)ConstantProvider.DecodeInt(4))
            {
                e.Handled = true;
                // A SelectedIndex of -1 (no row) skips the jump; otherwise the editor opens on a
                // resource-named column of the focused row.
                if (Vm.SelectedIndex >= 0)
                {
                    MoveToCell(grdPurchase.View.FocusedRowHandle, grdPurchase.Columns[ResourceTable.GetString(61026)].FieldName);
                }
            }

            if (e.Key == (Key)ConstantProvider.DecodeInt(103)
                && (Keyboard.Modifiers & (ModifierKeys)ConstantProvider.DecodeInt(4)) == (ModifierKeys)ConstantProvider.DecodeInt(4))
            {
                e.Handled = true;
                // Opens the item detail dialog for the selected row; see ShowItemDetails.
                PO_invoice selectedItm = Vm.PurchaseInvoice[Vm.SelectedIndex];
                ShowItemDetails(selectedItm);
            }

            // The third shortcut requires both decoded modifier groups. Any other key press leaves
            // here without being handled.
            if (e.Key != (Key)ConstantProvider.DecodeInt(104)
                || (Keyboard.Modifiers & (ModifierKeys)ConstantProvider.DecodeInt(4)) != (ModifierKeys)ConstantProvider.DecodeInt(4)
                || (Keyboard.Modifiers & (ModifierKeys)ConstantProvider.DecodeInt(8)) != (ModifierKeys)ConstantProvider.DecodeInt(8))
            {
                return;
            }

            e.Handled = true;
            // Only GridLayout, not GridLayoutAutoGenerate, is saved by this shortcut. A dialog
            // answer equal to the decoded result aborts; otherwise the layout is saved and the
            // page reloads through NavigationService.Refresh.
            if (Vm.GridLayout != null)
            {
                if (MessageBox.Show(Constants.SAVE_LAYOUT_CONFIRM_MSG, Constants.APP_TITLE,
                        (MessageBoxButton)ConstantProvider.DecodeInt(8),
                        (MessageBoxImage)ConstantProvider.DecodeInt(61),
                        (MessageBoxResult)ConstantProvider.DecodeInt(11)) == (MessageBoxResult)ConstantProvider.DecodeInt(11))
                {
                    return;
                }
                Utility.Instance.SaveUserLayout(Vm.GridLayout);
                NavigationService.Refresh();
            }
        }

        private void btnDelete_Click(object sender, RoutedEventArgs e)
        {
            DeleteSelectedItem();
        }

        private void btnOptions_Click(object sender, RoutedEventArgs e)
        {
            // The options dialog is modal, so this handler waits until it closes.
            new PurchaseOrderOptions().ShowDialog();
        }

        private void btnSave_Click(object sender, RoutedEventArgs e)
        {
            // Commits any open cell editor so its pending value reaches the row before the checks
            // below.
            grdPurchase.View.CommitEditing();

            // Rows are checked for a zero Item_Id, Qty or Uom_Id. Only one message is shown, in
            // this order: item, then quantity, then unit. Example: if one row lacks an item and
            // another has Qty 0, only the invalid-item message appears.
            int invalidItems = Vm.PurchaseInvoice.Where(s => s.Item_Id == 0).Count();
            int invalidQty = Vm.PurchaseInvoice.Where(s => s.Qty == 0).Count();
            int invalidUnits = Vm.PurchaseInvoice.Where(s => s.Uom_Id == 0).Count();

            if (invalidQty > 0 || invalidItems > 0 || invalidUnits > 0)
            {
                if (invalidItems > 0)
                {
                    MessageBox.Show(Constants.INVALID_ITEM_MSG, Constants.APP_TITLE, MessageBoxButton.OK, (MessageBoxImage)ConstantProvider.DecodeInt(23));
                    return;
                }
                if (invalidQty > 0)
                {
                    MessageBox.Show(Constants.INVALID_QTY_MSG, Constants.APP_TITLE, MessageBoxButton.OK, (MessageBoxImage)ConstantProvider.DecodeInt(23));
                    return;
                }
                if (invalidUnits > 0)
                {
                    MessageBox.Show(Constants.INVALID_UNIT_MSG, Constants.APP_TITLE, MessageBoxButton.OK, (MessageBoxImage)ConstantProvider.DecodeInt(23));
                }
                return;
            }

            // An empty order ends here without a message.
            if (Vm.PurchaseInvoice.Count == 0)
                return;

            // New orders need the add right and existing orders the edit right; a denial shows a
            // message and stops.
            if (Vm.IsNew)
            {
                if (!AccessControlService.Instance.IsGranted(AccessRights.PurchaseOrder_AllowAdd))
                {
                    MessageBox.Show(Constants.ACCESS_DENY_MSG, Constants.PERMISSION_MESSAGE, MessageBoxButton.OK, (MessageBoxImage)ConstantProvider.DecodeInt(61));
                    return;
                }
            }
            else if (!AccessControlService.Instance.IsGranted(AccessRights.PurchaseOrder_AllowEdit))
            {
                MessageBox.Show(Constants.ACCESS_DENY_MSG, Constants.PERMISSION_MESSAGE, MessageBoxButton.OK, (MessageBoxImage)ConstantProvider.DecodeInt(61));
                return;
            }

            // An answer equal to the decoded result cancels the save.
            if (MessageBox.Show(Constants.SAVE_CONFIRM_MSG, Constants.APP_TITLE,
                    (MessageBoxButton)ConstantProvider.DecodeInt(8),
                    (MessageBoxImage)ConstantProvider.DecodeInt(60)) == (MessageBoxResult)ConstantProvider.DecodeInt(11))
            {
                return;
            }

            // The busy indicator starts first. Date and particulars are copied from the controls
            // into the header only now, just before SaveAutoGeneratedInvoice. The main frame then
            // navigates to a new PurchaseOrder page.
            UiHelper.BeginBusyCheck();
            Vm.SelectedPurchaseHeader.PO_Date = txtInvDate.DateTime;
            Vm.SelectedPurchaseHeader.Particulars = txtParticular.Text;
            Vm.SaveAutoGeneratedInvoice();
            ((MainWindow)Window.GetWindow(this))._mainFrame.NavigationService.Navigate(new PurchaseOrder());
        }

        /// <summary>
        /// Routes cell edits by field name. One field reloads the item. A group of fields
        /// recalculates the row and may reset Selling_Rate. Another group only recalculates the
        /// total, and one more field recalculates the row. Rows that are not PO_invoice are
        /// ignored.
        /// </summary>
        private void grdPurchase_CellValueChanged(object sender, CellValueChangedEventArgs e)
        {
            PO_invoice selectedItm = e.Row as PO_invoice;

            if (selectedItm == null) return;

            string fieldName = e.Column.FieldName;

            if (fieldName == ResourceTable.GetString(61050))
            {
                e.Handled = true;
                // The item is reloaded only for a positive Item_Id whose text form actually
                // changed, so re-entering the same value does nothing.
                if (selectedItm.Item_Id > 0
                    && Convert.ToString(e.OldValue) != Convert.ToString(e.Value))
                {
                    LoadItem(selectedItm);
                    CalculateAmounts(selectedItm);
                }
            }

            if (fieldName == ResourceTable.GetString(60994)
                || fieldName == ResourceTable.GetString(60999)
                || fieldName == ResourceTable.GetString(61002)
                || fieldName == ResourceTable.GetString(61006)
                || fieldName == ResourceTable.GetString(61013)
                || fieldName == ResourceTable.GetString(61021)
                || fieldName == ResourceTable.GetString(61097)
                || fieldName == ResourceTable.GetString(61115)
                || fieldName == ResourceTable.GetString(61064))
            {
                CalculateAmounts(selectedItm);
                // Selling_Rate = Rate - Rate × percentage. A positive row Profit_Percentage is
                // used only when the first field of the group changed; otherwise a positive
                // Vm.ProfitOnLC is used. Example: Rate 100 and Profit_Percentage 0.2 give 100 - 20
                // = 80.
                if (fieldName == ResourceTable.GetString(60994) && selectedItm.Profit_Percentage > 0)
                {
                    selectedItm.Selling_Rate = selectedItm.Rate - selectedItm.Rate * selectedItm.Profit_Percentage;
                }
                else if (Vm.ProfitOnLC > 0)
                {
                    selectedItm.Selling_Rate = selectedItm.Rate - selectedItm.Rate * Vm.ProfitOnLC;
                }
            }

            if (fieldName == ResourceTable.GetString(61152)
                || fieldName == ResourceTable.GetString(61160)
                || fieldName == ResourceTable.GetString(61172)
                || fieldName == ResourceTable.GetString(61126))
            {
                // These fields affect only the order total, so no row amount is recomputed.
                Vm.CalculateTotalAmount();
            }

            if (fieldName == ResourceTable.GetString(61147))
            {
                CalculateAmounts(selectedItm);
            }
        }

        /// <summary>
        /// Keyboard navigation for the entry grid. Two decoded keys advance through cells, with
        /// special stops. Another decoded key is swallowed, a decoded shortcut jumps to a column,
        /// and one final decoded key opens ItemsSearch and brings in a single item or a bundle.
        /// </summary>
        private void grdPurchase_PreviewKeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key == (Key)ConstantProvider.DecodeInt(10) || e.Key == (Key)ConstantProvider.DecodeInt(7))
            {
                // Navigation applies only when there is a current column, its VisibleIndex is
                // within the column count minus a decoded offset, and rows exist. Otherwise the
                // key is consumed and focus goes to btnNew.
                if (grdPurchase.CurrentColumn != null
                    && grdPurchase.Columns.Count - ConstantProvider.DecodeInt(4) >= grdPurchase.CurrentColumn.VisibleIndex
                    && Vm.PurchaseInvoice.Count > 0)
                {
                    e.Handled = true;
                    int rowIndex = Vm.SelectedIndex;
                    int columnIndex = GetColumnIndex(grdPurchase.CurrentColumn.FieldName);
                    PO_invoice selectedItm = Vm.PurchaseInvoice[Vm.SelectedIndex];
                    bool? manualMove = Vm.DefaultSettings.EnterCharMove_PO;

                    // With EnterCharMove_PO set, leaving a resource-named column while the barcode
                    // is null or empty reopens the same cell instead.
                    if (manualMove.GetValueOrDefault(false)
                        && grdPurchase.CurrentColumn.FieldName == ResourceTable.GetString(60706))
                    {
                        if (selectedItm == null || selectedItm.Barcode == null || selectedItm.Barcode.Length == 0)
                        {
                            MoveToCell(rowIndex, grdPurchase.CurrentColumn.FieldName);
                            return;
                        }
                    }

                    if (e.Key == (Key)ConstantProvider.DecodeInt(10))
                    {
                        // Only for the first decoded key: a row with no item and a blank or
                        // whitespace barcode can't be left from column position 1 or a decoded
                        // position, and a null row counts as blank.
                        bool leadingColumn = columnIndex == 1 || columnIndex == ConstantProvider.DecodeInt(4);
                        bool emptyRow = selectedItm == null
                            || (selectedItm.Item_Id == 0
                                && (selectedItm.Barcode == null || selectedItm.Barcode.Trim().Length == 0));
                        if (leadingColumn && emptyRow)
                        {
                            MoveToCell(rowIndex, grdPurchase.CurrentColumn.FieldName);
                            return;
                        }
                    }

                    // Item_Id is cleared before LoadItem so the item is found again from the
                    // barcode text instead of the old id.
                    if (grdPurchase.CurrentColumn.FieldName == ResourceTable.GetString(60706))
                    {
                        selectedItm.Item_Id = 0;
                        LoadItem(selectedItm);
                        CalculateAmounts(selectedItm);
                    }

                    // On this column, a row with positive Qty and Amount is complete, so focus
                    // goes to btnNew for the next entry; a null or zero Qty keeps the editor in
                    // place.
                    if (grdPurchase.Columns[columnIndex].FieldName == ResourceTable.GetString(60714) && selectedItm != null)
                    {
                        if (selectedItm.Qty > 0 && selectedItm.Amount > 0)
                        {
                            btnNew.Focus();
                            return;
                        }
                    }

                    if (grdPurchase.Columns[columnIndex].FieldName == ResourceTable.GetString(60714) && selectedItm != null)
                    {
                        if ((selectedItm.Qty ?? 0) == 0)
                        {
                            MoveToCell(rowIndex, grdPurchase.CurrentColumn.FieldName);
                            return;
                        }
                    }

                    // When both MRP and Rate already have values, the cursor skips straight to
                    // another resource-named column.
                    if (grdPurchase.Columns[columnIndex].FieldName == ResourceTable.GetString(60718))
                    {
                        if (selectedItm.MRP.HasValue && selectedItm.Rate.HasValue)
                        {
                            grdPurchase.CurrentColumn = grdPurchase.Columns[ResourceTable.GetString(60722)];
                            MoveToCell(rowIndex, grdPurchase.CurrentColumn.FieldName);
                            return;
                        }
                    }

                    // This advance runs only for the first decoded key, and only when no earlier
                    // step moved CurrentColumn. Positions here are indexes in Columns, not
                    // VisibleIndex. From a decoded position whose next column is hidden, it jumps
                    // to another decoded position; otherwise it steps forward by one. It then
                    // walks past hidden columns. Past the end, CurrentColumn stays on the last
                    // column tried, or is unchanged if the start was already beyond the count.
                    if (e.Key == (Key)ConstantProvider.DecodeInt(10)
                        && GetColumnIndex(grdPurchase.CurrentColumn.FieldName) == columnIndex)
                    {
                        if (columnIndex == ConstantProvider.DecodeInt(4) && !grdPurchase.Columns[columnIndex + 1].Visible)
                        {
                            columnIndex = ConstantProvider.DecodeInt(9);
                        }
                        else
                        {
                            columnIndex += 1;
                        }
                        while (grdPurchase.Columns.Count > columnIndex)
                        {
                            grdPurchase.CurrentColumn = grdPurchase.Columns[columnIndex];
                            if (grdPurchase.CurrentColumn.Visible)
                                break;
                            columnIndex += 1;
                        }
                    }
                    // Both navigation keys end here by reopening the editor at CurrentColumn on
                    // the same row.
                    MoveToCell(rowIndex, grdPurchase.CurrentColumn.FieldName);
                }
                else
                {
                    e.Handled = true;
                    btnNew.Focus();
                }
            }

            // This decoded key is always consumed by the grid.
            if (e.Key == (Key)ConstantProvider.DecodeInt(105))
            {
                e.Handled = true;
            }

            if (e.Key == (Key)ConstantProvider.DecodeInt(102)
                && (Keyboard.Modifiers & (ModifierKeys)ConstantProvider.DecodeInt(4)) == (ModifierKeys)ConstantProvider.DecodeInt(4))
            {
                e.Handled = true;
                MoveToCell(Vm.SelectedIndex, grdPurchase.Columns[ResourceTable.GetString(60714)].FieldName);
            }

            #region ItemSearch

            // ItemsSearch is a shared instance shown modally, and its selected tab decides how the
            // result is read. On tab 0 a positive SelectedItem goes to the current row, and
            // SelectedItem is reset to 0 so a later search doesn't reuse it.
            if (e.Key != (Key)ConstantProvider.DecodeInt(106))
                return;

            e.Handled = true;
            ItemsSearch.Instance.ShowDialog();

            if (ItemsSearch.Instance.tbProductDetails.SelectedIndex == 0
                && ItemsSearch.Instance.SelectedItem > 0
                && Vm.SelectedIndex >= 0)
            {
                MoveToCell(Vm.SelectedIndex, grdPurchase.Columns[ResourceTable.GetString(60725)].FieldName);
                Vm.PurchaseInvoice[Vm.SelectedIndex].Item_Id = ItemsSearch.Instance.SelectedItem;
                ItemsSearch.Instance.SelectedItem = 0;
                return;
            }

            // On tab 1, each bundle entry whose item exists and has a positive Price_Info_Id sets
            // the header's price list, with later entries overwriting earlier ones. An entry fills
            // the current row if that row still has no item; otherwise it is appended as a new row
            // with its own Qty. Each filled row is refreshed and recalculated, and SelectedBundle
            // is cleared afterwards. GetAllItems is queried once per entry.
            if (ItemsSearch.Instance.tbProductDetails.SelectedIndex == 1
                && ItemsSearch.Instance.Vm.SelectedBundle != null)
            {
                foreach (var itm in ItemsSearch.Instance.Vm.SelectedBundle.ToList())
                {
                    var existingItem = ServiceFactory.Inventory.GetAllItems(false).Where(s => s.Item_Id == itm.Bundle_Item_Id).FirstOrDefault();
                    if (existingItem != null && itm.Price_Info_Id > 0)
                    {
                        Vm.SelectedPurchaseHeader.Price_Info_Id = itm.Price_Info_Id;
                    }

                    // first row is empty
                    if (Vm.PurchaseInvoice[Vm.SelectedIndex].Item_Id == 0)
                    {
                        Vm.PurchaseInvoice[Vm.SelectedIndex].Item_Id = itm.Bundle_Item_Id;
                        MoveToCell(Vm.SelectedIndex, grdPurchase.Columns[ResourceTable.GetString(60725)].FieldName);
                        Vm.RefreshPurchaseInvoiceItem(Vm.PurchaseInvoice[Vm.SelectedIndex], itm.Bundle_Item_Id, false);
                        CalculateAmounts(Vm.PurchaseInvoice[Vm.SelectedIndex]);
                        continue;
                    }

                    // new row
                    var newRow = new PO_invoice();
                    newRow.Item_Id = itm.Bundle_Item_Id;
                    newRow.Qty = itm.Qty;
                    Vm.PurchaseInvoice.Add(newRow);
                    MoveToCell(Vm.PurchaseInvoice.Count - 1, ResourceTable.GetString(60725));
                    Vm.RefreshPurchaseInvoiceItem(newRow, itm.Bundle_Item_Id, false);
                    CalculateAmounts(newRow);
                }
                ItemsSearch.Instance.Vm.SelectedBundle = null;
            }
            #endregion
        }

        /// <summary>
        /// A change in the total editor recomputes the order total only.
        /// </summary>
        private void spnTotal_EditValueChanged(object sender, EditValueChangedEventArgs e)
        {
            Vm.CalculateTotalAmount();
        }

        /// <summary>
        /// Skipped in the designer, on the first assignment (old value null), when cleared, and
        /// when the old and new values have the same text. Otherwise the new id becomes the
        /// header's price list and every row is recomputed through FillPurchaseInvoice.
        /// </summary>
        private void cmbPriceInformations_EditValueChanged(object sender, EditValueChangedEventArgs e)
        {
            if (DesignerProperties.GetIsInDesignMode(this))
            {
                return;
            }
            if (e.OldValue == null)
                return;
            if (e.NewValue == null)
                return;
            if (Convert.ToString(e.OldValue) == Convert.ToString(e.NewValue))
                return;

            Vm.SelectedPurchaseHeader.Price_Info_Id = Convert.ToInt64(e.NewValue);
            FillPurchaseInvoice();
        }

        /// <summary>
        /// Function to clear page
        /// </summary>
        public void TotalPurchaseDetailsControlClear()
        {
            // Column order is reapplied after ClearScreen, and save is re-enabled.
            // LoadPurchaseDetails calls this for an order that has no rows.
            Vm.ClearScreen();
            btnNew.Focus();
            SetColumnOrder();
            btnSave.IsEnabled = true;
        }
        #endregion
        #region Helper Methods

        /// <summary>
        /// Recomputes the row amount first and then the order total, the sequence used across this
        /// page.
        /// </summary>
        private void CalculateAmounts(PO_invoice selectedItm)
        {
            Vm.CalculateItemAmount(selectedItm);
            Vm.CalculateTotalAmount();
        }

        /// <summary>
        /// Returns when SelectedIndex is outside the list. A confirmation naming the item appears
        /// only if the row's Item_Id resolves to an item, so a blank row is removed without asking.
        /// An answer equal to the decoded result keeps the row. When the last row goes, delete and
        /// save are disabled, and the total is recomputed in either case.
        /// </summary>
        private void DeleteSelectedItem()
        {
            if (Vm.SelectedIndex < 0 || Vm.SelectedIndex >= Vm.PurchaseInvoice.Count)
                return;

            Items item = ServiceFactory.Inventory.GetItemById(Vm.PurchaseInvoice[Vm.SelectedIndex].Item_Id);
            if (item != null
                && MessageBox.Show(Constants.DELETE_CONFIRM_MSG + ResourceTable.GetString(61046) + item.Item_Name, Constants.APP_TITLE,
                    (MessageBoxButton)ConstantProvider.DecodeInt(8),
                    (MessageBoxImage)ConstantProvider.DecodeInt(46)) == (MessageBoxResult)ConstantProvider.DecodeInt(11))
            {
                return;
            }

            Vm.PurchaseInvoice.RemoveAt(Vm.SelectedIndex);
            grdPurchase.RefreshData();
            if (Vm.PurchaseInvoice.Count == 0)
            {
                Vm.isDeleteBtnEnable = false;
                Vm.IsSaveButtonEnable = false;
            }
            Vm.CalculateTotalAmount();
        }

        /// <summary>
        /// For a row with a positive item id, opens PurchaseOrderItem modally. The dialog shares
        /// this view model and binds the row itself as its DataContext, so edits land on the row,
        /// and amounts are recomputed once it closes. In every case the editor then returns to a
        /// resource-named column of the selected row.
        /// </summary>
        private void ShowItemDetails(PO_invoice selectedItm)
        {
            if (selectedItm.Item_Id > 0)
            {
                var itemWindow = new PurchaseOrderItem();
                itemWindow.Vm = Vm;
                itemWindow.Item = BranchSqlHelper.Instance.GetItemById(selectedItm.Item_Id);
                itemWindow.SelectedPurchaseInvoice = selectedItm;
                itemWindow.lblMaterialName.Content = itemWindow.Item.Item_Name;
                itemWindow.grdItemTransactions.ItemsSource = Vm.getItemPartyTransactions(selectedItm.Item_Id, Vm.SelectedPurchaseHeader.PO_Trans_Id);
                itemWindow.cmbLocations.ItemsSource = Vm.LocationsColl;
                itemWindow.DataContext = selectedItm;
                itemWindow.RefreshSplFields();
                itemWindow.ShowDialog();
                Vm.CalculateItemAmount(selectedItm);
                Vm.CalculateTotalAmount();
            }
            MoveToCell(Vm.SelectedIndex, grdPurchase.Columns[ResourceTable.GetString(60733)].FieldName);
        }

        /// <summary>
        /// Finds a row's item. With a barcode it tries, in order: an exact case-insensitive match
        /// on Item_Code; with QR scanning, the first item whose code the barcode starts with; with
        /// units of measure, a unit barcode. Without a barcode it looks the item up by Item_Id.
        /// Example: barcode "AB12-9" with QR scanning on matches code "AB12" once the exact search
        /// fails, and the first match in list order wins.
        /// </summary>
        private Items LoadItem(PO_invoice selectedPurchaseItm)
        {
            PO_invoice selectedItm = selectedPurchaseItm;
            Items item = null;

            if (selectedItm.Barcode != null && selectedItm.Barcode.Length > 0)
            {
                item = ServiceFactory.Inventory.GetAllItems(false)
                    .Where(s => !string.IsNullOrEmpty(s.Item_Code)
                        && string.Equals(selectedItm.Barcode, s.Item_Code, StringComparison.CurrentCultureIgnoreCase))
                    .FirstOrDefault();

                if (item == null && Vm.EnableQRCodeScanning)
                {
                    item = ServiceFactory.Inventory.GetAllItems(false)
                        .Where(s => !string.IsNullOrEmpty(s.Item_Code)
                            && selectedItm.Barcode.StartsWith(s.Item_Code, StringComparison.CurrentCultureIgnoreCase))
                        .FirstOrDefault();
                }

                // Search by unit barcode
                if (item == null && Utility.Instance.HasUnitsOfMeasure.GetValueOrDefault(false))
                {
                    Item_uom uom = Utility.Instance.ItemUoms
                        .Where(s => !string.IsNullOrEmpty(s.Barcode)
                            && string.Equals(selectedItm.Barcode, s.Barcode, StringComparison.CurrentCultureIgnoreCase))
                        .FirstOrDefault();
                    // A unit barcode sets Qty from Conversion_Qty when the unit is the item's own
                    // Uom_Id, or from Base_Conversion_Qty when its base unit is. Example: item
                    // Uom_Id 3 and unit Uom_Id 3 with Conversion_Qty 12 give Qty 12.
                    if (uom != null && uom.Item_Id != 0L)
                    {
                        item = ServiceFactory.Inventory.GetItemById(uom.Item_Id);
                        if (item != null && uom.Uom_Id == item.Uom_Id)
                        {
                            selectedItm.Qty = uom.Conversion_Qty;
                        }
                        else if (item != null && uom.Base_Uom_Id == item.Uom_Id)
                        {
                            selectedItm.Qty = uom.Base_Conversion_Qty;
                        }
                    }
                }
            }
            else
            {
                item = ServiceFactory.Inventory.GetItemById(selectedItm.Item_Id);
            }

            if (item != null)
            {
                // Item_Id is filled only when the row has none, and Uom_Id is always reset to the
                // item's default unit.
                if (selectedItm.Item_Id == 0L)
                {
                    selectedItm.Item_Id = item.Item_Id;
                }
                // For items whose Item_Type differs from a decoded value, the next column is
                // chosen: one column when the company shows batch numbers and Existing_Rate is 0,
                // another otherwise. A failed lookup points CurrentColumn at a third column.
                if (item.Item_Type != ConstantProvider.DecodeInt(4))
                {
                    if (Session.Current.Company.ShowBatchNo && selectedItm.Existing_Rate == 0)
                    {
                        grdPurchase.CurrentColumn = grdPurchase.Columns[ResourceTable.GetString(60673)];
                    }
                    else
                    {
                        grdPurchase.CurrentColumn = grdPurchase.Columns[ResourceTable.GetString(60677)];
                    }
                }
                selectedItm.Uom_Id = item.Uom_Id;
                if (selectedItm.Item_Id > 0)
                {
                    if (selectedItm != null && selectedItm.Item_Id > 0)
                        Vm.RefreshPurchaseInvoiceItem(selectedItm, selectedItm.Item_Id, false);
                }
            }
            else
            {
                grdPurchase.CurrentColumn = grdPurchase.Columns[ResourceTable.GetString(60680)];
            }

            // The total is recomputed whether or not an item was found.
            Vm.CalculateTotalAmount();

            // The editor is reopened only for items with a positive Default_Qty; otherwise
            // CurrentColumn is changed but no editor opens here.
            if (item != null && item.Default_Qty > 0)
            {
                MoveToCell(Vm.SelectedIndex, grdPurchase.CurrentColumn.FieldName);
            }

            // A failed lookup blanks the barcode and item id, leaving a row that the blank-row
            // guard in grdPurchase_PreviewKeyDown treats as empty.
            if (item == null)
            {
                selectedItm.Barcode = "";
                selectedItm.Item_Id = 0;
            }
            return item;
        }

        /// <summary>
        /// Gives fixed VisibleIndex positions to resource-named columns, the first two literally 0
        /// and 1 and the rest decoded. It runs in Page_Loaded, TotalPurchaseDetailsControlClear and
        /// LoadPurchaseDetails to reset the order.
        /// </summary>
        private void SetColumnOrder()
        {
            grdPurchase.Columns[ResourceTable.GetString(60688)].VisibleIndex = 0;
            grdPurchase.Columns[ResourceTable.GetString(60816)].VisibleIndex = 1;
            grdPurchase.Columns[ResourceTable.GetString(60841)].VisibleIndex = ConstantProvider.DecodeInt(4);
            grdPurchase.Columns[ResourceTable.GetString(60824)].VisibleIndex = ConstantProvider.DecodeInt(7);
            grdPurchase.Columns[ResourceTable.GetString(60782)].VisibleIndex = ConstantProvider.DecodeInt(8);
            grdPurchase.Columns[ResourceTable.GetString(60892)].VisibleIndex = ConstantProvider.DecodeInt(9);
            grdPurchase.Columns[ResourceTable.GetString(60789)].VisibleIndex = ConstantProvider.DecodeInt(10);
            grdPurchase.Columns[ResourceTable.GetString(60794)].VisibleIndex = ConstantProvider.DecodeInt(11);
            grdPurchase.Columns[ResourceTable.GetString(60798)].VisibleIndex = ConstantProvider.DecodeInt(12);
            grdPurchase.Columns[ResourceTable.GetString(60702)].VisibleIndex = ConstantProvider.DecodeInt(13);
            grdPurchase.Columns[ResourceTable.GetString(60741)].VisibleIndex = ConstantProvider.DecodeInt(14);
            grdPurchase.Columns[ResourceTable.GetString(60913)].VisibleIndex = ConstantProvider.DecodeInt(15);
            grdPurchase.Columns[ResourceTable.GetString(60849)].VisibleIndex = ConstantProvider.DecodeInt(16);
            grdPurchase.Columns[ResourceTable.GetString(60753)].VisibleIndex = ConstantProvider.DecodeInt(6);
            grdPurchase.Columns[ResourceTable.GetString(60774)].VisibleIndex = ConstantProvider.DecodeInt(21);
            grdPurchase.Columns[ResourceTable.GetString(60871)].VisibleIndex = ConstantProvider.DecodeInt(22);
            grdPurchase.Columns[ResourceTable.GetString(60806)].VisibleIndex = ConstantProvider.DecodeInt(23);
            grdPurchase.Columns[ResourceTable.GetString(60828)].VisibleIndex = ConstantProvider.DecodeInt(24);
            grdPurchase.Columns[ResourceTable.GetString(60883)].VisibleIndex = ConstantProvider.DecodeInt(25);
            grdPurchase.Columns[ResourceTable.GetString(60867)].VisibleIndex = ConstantProvider.DecodeInt(26);
            grdPurchase.Columns[ResourceTable.GetString(60884)].VisibleIndex = ConstantProvider.DecodeInt(27);
        }

        /// <summary>
        /// This function will load the purchase order
        /// </summary>
        public void LoadPurchase()
        {
            // IsNew is set before the permission check, so even a denied view leaves the model
            // marked new and btnSave_Click then asks for the add right.
            Vm.IsNew = true;
            if (!AccessControlService.Instance.IsGranted(AccessRights.PurchaseOrder_AllowView))
            {
                MessageBox.Show(Constants.ACCESS_DENY_MSG, Constants.PERMISSION_MESSAGE, MessageBoxButton.OK, (MessageBoxImage)ConstantProvider.DecodeInt(61));
                return;
            }
            UiHelper.BeginBusyCheck();
            // The view model loads first; LoadPurchaseDetails then reacts to how many rows came
            // back.
            Vm.loadPurchase();
            LoadPurchaseDetails();
            btnNew.Focus();
        }

        private void LoadPurchaseDetails()
        {
            // When rows were loaded, the total is computed and save is enabled.
            if (Vm.PurchaseInvoice.Count > 0)
            {
                Vm.CalculateTotalAmount();
                btnSave.IsEnabled = true;
            }
            else
            {
                // The header's transaction id, date and number are kept aside and written back, so
                // they survive the screen clear.
                long transId = Vm.SelectedPurchaseHeader.PO_Trans_Id;
                DateTime poDate = Vm.SelectedPurchaseHeader.PO_Date;
                long poNumber = Vm.SelectedPurchaseHeader.PO_Number;
                TotalPurchaseDetailsControlClear();
                Vm.SelectedPurchaseHeader.PO_Trans_Id = transId;
                Vm.SelectedPurchaseHeader.PO_Date = poDate;
                Vm.SelectedPurchaseHeader.PO_Number = poNumber;
            }
            SetColumnOrder();
        }

        /// <summary>
        /// Focus, column and then row handle are set before ShowEditor(true), which opens the
        /// in-place editor with its text selected.
        /// </summary>
        private void MoveToCell(int row, string col)
        {
            grdPurchase.Focus();
            grdPurchase.CurrentColumn = grdPurchase.Columns[col];
            grdPurchase.View.FocusedRowHandle = row;
            grdPurchase.View.ShowEditor(true);
        }

        /// <summary>
        /// Function to find the column index from the field name
        /// </summary>
        /// <param name="FieldName"></param>
        /// <returns></returns>
        private int GetColumnIndex(string FieldName)
        {
            // Matches after trimming and upper-casing both names, and returns the position in
            // Columns rather than VisibleIndex. When no column matches, col is null and the result
            // is -1.
            GridColumn col = grdPurchase.Columns.FirstOrDefault(c => c.FieldName.Trim().ToUpper() == FieldName.Trim().ToUpper());
            return grdPurchase.Columns.IndexOf(col);
        }

        private void FillPurchaseInvoice()
        {
            // Every row is recomputed, for example after the price list changes; the total is
            // computed only when rows exist.
            foreach (var filledInvoices in Vm.PurchaseInvoice)
            {
                Vm.CalculateItemAmount(filledInvoices);
            }

            if (Vm.PurchaseInvoice.Count > 0)
                Vm.CalculateTotalAmount();
        }
        #endregion
    }
}
