/*
 * Code-behind for a WPF page that edits an estimation: a header (customer, number, date, location,
 * price list) and a DevExpress grid of detail rows, all bound to one EstimationViewModel that also
 * serves as the DataContext. The Loaded handler sets date limits, column visibility, custom-field
 * headers and any saved grid layout. It also subscribes handlers that Dispose detaches when the
 * page unloads. Grid edits and key presses run item lookup (LoadItemDetails), stock checks
 * (CheckStock, which can open a batch picker through SelectBatch and fill the row through
 * FillItemDetails) and recalculation through the view model's CalculateItemAmount and
 * CalculateTotalAmount. Saving, deleting and loading each check an access right and usually ask
 * for confirmation before calling Vm.Save or Vm.loadEstimations.
 */
using DevExpress.Data;
using DevExpress.Xpf.Bars;
using DevExpress.Xpf.Editors;
using DevExpress.Xpf.Grid;
using InventoryPlus.GeneralSettings;
using InventoryPlus.Library;
using InventoryPlus.Service;
using InventoryPlus.ViewModel;
using InventoryPlus.Views.CustomControl;
using NLog;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Markup;


namespace InventoryPlus.Views
{

    /// <summary>
    /// Interaction logic for Estimation.xaml
    /// </summary>
    public partial class Estimation : Page
    {
        static Logger logger = LogManager.GetCurrentClassLogger();
        /// <summary>
        /// The view model is also the DataContext, so the XAML bindings and these handlers read and
        /// write the same header, rows, selection index and button-enable flags.
        /// </summary>
        public EstimationViewModel Vm { get; private set; }
        /// <summary>
        /// Dispose sets this to true after detaching its handlers and checks it on entry, so a
        /// second call returns without touching the events again.
        /// </summary>
        private bool _isOpened;
        /// <summary>
        /// While this is true, selections in the trader combo are not copied to
        /// Vm.SelectedCustomer.
        /// </summary>
        private bool _restrict;
        /// <summary>
        /// The transaction search dialog is created on the first BtnTransaction_Click and reused by
        /// later clicks.
        /// </summary>
        private Sales.EstimationTransaction EstimationTransactionObj;
        #region constructor
        public Estimation()
        {
            InitializeComponent();
            // Vm is assigned before DataContext so the bindings resolve against this view model
            // once it becomes the context.
            Vm = ViewModelFactory.GetEstimationViewModel();
            DataContext = Vm;
            // Setup runs on Loaded rather than in the constructor because it focuses controls and
            // reads or changes grid columns.
            Loaded += PurchaseInvoice_Loaded;
            Unloaded += PurchaseInvoice_Unloaded;
        }
        /// <summary>
        /// Handles the Loaded event of the page.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="RoutedEventArgs"/> instance containing the event data.</param>
        private void PurchaseInvoice_Loaded(object sender, RoutedEventArgs e)
        {
            // This title can be replaced further down when system parameter 1 is 6 or 10.
            Title = PropertySettings.Instance.EstimationLabel;
            Language = XmlLanguage.GetLanguage(CultureInfo.CurrentCulture.IetfLanguageTag);
            // The date editor's minimum comes from the session and its starting value is the login
            // date.
            txtInvDate.MinValue = StaticHolder079.abca(SessionState.Current);
            txtInvDate.EditValue = InventoryPlus.Library.Utility.Instance.LoginDate;
            // The upper bound is built in three steps: take the date from the session, drop its
            // time part, then add an hour count and a minute count from ConstantProvider. The
            // maximum is therefore a time of day on that date rather than its midnight.
            DateTime maxDate = DateConverter.aacm(SessionState.Current);
            maxDate = maxDate.Date;
            maxDate = maxDate.AddHours(ConstantProvider.yvi(30));
            txtInvDate.MaxValue = maxDate.AddMinutes(ConstantProvider.yvi(31));
            // IsEdit is cleared before onLoad, so the page starts in new-entry mode.
            Vm.IsEdit = false;
            Vm.onLoad();
            PreviewKeyDown += Page_PreviewKeyDown;
            // A count summary is added to the grid's total row. It uses the display format built
            // from the two string parts.
            grdEstimation.TotalSummary.Add(new GridSummaryItem
            {
                SummaryType = SummaryItemType.Count,
                FieldName = ResourceTable.GetString(657),
                DisplayFormat = StaticHolder550.acmg() + ResourceTable.GetString(665)
            });
            cmbTrader.SelectedIndex = 0;
            cmbTrader.Focus();
            // Three columns start hidden. Two other columns are shown only when their settings
            // allow it. A null Batch_Entry counts as false because of GetValueOrDefault.
            grdEstimation.Columns[ResourceTable.GetString(737)].Visible = false;
            grdEstimation.Columns[ResourceTable.GetString(650)].Visible = false;
            grdEstimation.Columns[ResourceTable.GetString(744)].Visible = false;
            bool? defaultSettings = Vm.DefaultSettings.Batch_Entry;
            if (defaultSettings.GetValueOrDefault())
            {
                grdEstimation.Columns[ResourceTable.GetString(758)].Visible = true;
            }
            if (StaticHolder555.acmq(Vm.DefaultSettings))
            {
                grdEstimation.Columns[ResourceTable.GetString(766)].Visible = true;
            }
            // RefreshScreen loads the custom fields into the view model. The detail-column loop
            // below reads CustomfieldEstimationDetailsColl, which is filled by that load.
            RefreshScreen();

            // System parameter 1 is parsed again for each check. Convert.ToInt32 throws if the
            // value is not numeric. The values 6 and 10 relabel the location group and replace the
            // title.
            if (Convert.ToInt32(InventoryPlus.Library.Utility.Instance.GetSystemParameterValue(1)) == 6)
            {
                grpLocation.Label = SingletonHolder62.aejo();
                Title = SingletonHolder317.afde();
            }
            if (Convert.ToInt32(InventoryPlus.Library.Utility.Instance.GetSystemParameterValue(1)) == 10)
            {
                grpLocation.Label = SingletonHolder63.aejq();
                Title = SingletonHolder317.afde();
            }

            // Each custom detail field with FieldId 1 to 5 maps to a fixed grid column. The column
            // is offered in the column chooser and its header is taken from the collection element
            // at position FieldId minus 1, not from the loop variable. Ids 1 and 2 also make the
            // column visible. Ids 3 to 5 only make it available in the chooser.
            if (Vm.CustomfieldEstimationDetailsColl.Count > 0)
            {
                foreach (Business.Data.Custom_field_master field in Vm.CustomfieldEstimationDetailsColl)
                {
                    if (field.FieldId == 1)
                    {
                        grdEstimation.Columns[ResourceTable.GetString(706)].Visible = true;
                        grdEstimation.Columns[ResourceTable.GetString(706)].ShowInColumnChooser = true;
                        grdEstimation.Columns[ResourceTable.GetString(706)].Header = Vm.CustomfieldEstimationDetailsColl[0].FieldLabel;
                    }
                    if (field.FieldId == 2)
                    {
                        grdEstimation.Columns[ResourceTable.GetString(709)].Visible = true;
                        grdEstimation.Columns[ResourceTable.GetString(709)].ShowInColumnChooser = true;
                        grdEstimation.Columns[ResourceTable.GetString(709)].Header = Vm.CustomfieldEstimationDetailsColl[1].FieldLabel;
                    }
                    if (field.FieldId == 3)
                    {
                        grdEstimation.Columns[ResourceTable.GetString(712)].ShowInColumnChooser = true;
                        grdEstimation.Columns[ResourceTable.GetString(712)].Header = Vm.CustomfieldEstimationDetailsColl[2].FieldLabel;
                    }
                    if (field.FieldId == 4)
                    {
                        grdEstimation.Columns[ResourceTable.GetString(723)].ShowInColumnChooser = true;
                        grdEstimation.Columns[ResourceTable.GetString(723)].Header = Vm.CustomfieldEstimationDetailsColl[3].FieldLabel;
                    }
                    if (field.FieldId == 5)
                    {
                        grdEstimation.Columns[ResourceTable.GetString(726)].ShowInColumnChooser = true;
                        grdEstimation.Columns[ResourceTable.GetString(726)].Header = Vm.CustomfieldEstimationDetailsColl[4].FieldLabel;
                    }
                }
            }
            // Column positions are fixed after the visibility changes above. A saved layout
            // restored next can still override them.
            SetColumnOrder();
            cmbTrader.Focus();

            // The saved layout is stored as bytes in Vm.GridLayout.CustomLayout. Any exception
            // during the restore is swallowed, so an unreadable layout leaves the order set by
            // SetColumnOrder.
            if (Vm.GridLayout != null)
            {
                if (Vm.GridLayout.CustomLayout != null)
                {
                    try
                    {
                        grdEstimation.RestoreLayoutFromStream(new MemoryStream(Vm.GridLayout.CustomLayout));
                    }
                    catch { }

                }
            }
            // Label layout and column settings are applied after the layout restore, so they act
            // on the restored columns.
            UiHelper.UpdateLabelLayout(this);
            UiHelper.ApplyColumnSettings(grdEstimation);
            // Both subscriptions are removed in Dispose. The grid view's Unloaded saves the
            // layout, and the inventory event refreshes item bindings while the page is open.
            grdEstimation.View.Unloaded += GridView_Unloaded;
            ServiceFactory.Inventory.OnAllItemsChanged += OnAllItemsChanged;
        }

        private void PurchaseInvoice_Unloaded(object sender, RoutedEventArgs e)
        {
            // Dispose also removes the Loaded handler, so this page instance does not run its
            // setup again if it is shown after unloading.
            Dispose();
        }
        #endregion

        /// <summary>
        /// Detaches the page's event handlers.
        /// </summary>
        public void Dispose()
        {
            if (_isOpened)
            {
                return;
            }

            // While subscribed, the inventory service holds a reference to this page through the
            // handler. Detaching it stops change notifications from reaching an unloaded page.
            ServiceFactory.Inventory.OnAllItemsChanged -= OnAllItemsChanged;
            grdEstimation.View.Unloaded -= GridView_Unloaded;
            PreviewKeyDown -= Page_PreviewKeyDown;
            Loaded -= PurchaseInvoice_Loaded;
            Unloaded -= PurchaseInvoice_Unloaded;
            _isOpened = true;
        }
        private void OnAllItemsChanged(object sender, InventoryItemEventArgs e)
        {
            // The view model rebinds its item list first, so the grid refresh below reads the new
            // items.
            EstimationViewModel vm = this.Vm;
            vm.RefreshItemBinding();
            GridControl thisGridControl = this.grdEstimation;
            if (thisGridControl == null)
            {
                return;
            }

            // The refresh is wrapped in BeginDataUpdate and EndDataUpdate so the grid handles it
            // as one batched update.
            grdEstimation.BeginDataUpdate();
            grdEstimation.RefreshData();
            grdEstimation.EndDataUpdate();
        }

        private void GridView_Unloaded(object sender, RoutedEventArgs e)
        {
            // The current grid layout is serialized into memory and stored on Vm.GridLayout before
            // it is persisted.
            MemoryStream layoutStream = new MemoryStream();
            grdEstimation.SaveLayoutToStream(layoutStream);
            layoutStream.Seek(0, SeekOrigin.Begin);
            // If no layout was loaded, a new record is created under report id 7. The Ctrl+Shift
            // reset shortcut looks up that same id.
            if (this.Vm.GridLayout == null)
            {
                this.Vm.GridLayout = new Business.Data.Layout_Info();
                this.Vm.GridLayout.ReportId = 7;
            }
            this.Vm.GridLayout.CustomLayout = layoutStream.ToArray();
            InventoryPlus.Library.Utility.Instance.SaveLayout(this.Vm.GridLayout);
        }

        private void Page_PreviewKeyDown(object sender, KeyEventArgs e)
        {
            // Ctrl+Q jumps to a fixed column in the focused row, but only when a row is selected.
            // The method does not return here. The following check returns for this key because it
            // also requires Shift and a different key.
            if (e.Key == Key.Q && (Keyboard.Modifiers & ModifierKeys.Control) == ModifierKeys.Control)
            {
                if (Vm.SelectedIndex >= 0)
                {
                    e.Handled = true;
                    FocusCell(grdEstimation.View.FocusedRowHandle, grdEstimation.Columns[ResourceTable.GetString(729)].FieldName);
                }
            }

            // The second shortcut needs the key from ConstantProvider.DecodeInt(104) together with
            // both Ctrl and Shift. Any other combination leaves the event unhandled.
            if (e.Key != (Key)ConstantProvider.DecodeInt(104)
                || (Keyboard.Modifiers & ModifierKeys.Control) != ModifierKeys.Control
                || (Keyboard.Modifiers & ModifierKeys.Shift) != ModifierKeys.Shift)
            {
                return;
            }
            e.Handled = true;
            // The box defaults to No, so pressing Enter declines the reset.
            if (MessageBox.Show(StaticHolder565.acnk(), AppTitleProvider.ztw(), MessageBoxButton.YesNo, MessageBoxImage.Information, MessageBoxResult.No) == MessageBoxResult.No)
            {
                return;
            }
            // On Yes, the stored layout for report 7 is passed to SaveUserLayout and the page is
            // reloaded through its NavigationService.
            Business.Data.Layout_Info layoutInfo = InventoryPlus.Library.Utility.Instance.FindLayoutInfo(7);
            if (layoutInfo != null)
            {
                InventoryPlus.Library.Utility.Instance.SaveUserLayout(layoutInfo);
            }
            NavigationService.Refresh();
        }

        private void RefreshScreen()
        {
            // The custom fields must be loaded before binding, because BindFieldControls builds
            // controls in lcPanelField from CustomfieldEstimationHeaderColl.
            this.Vm.LoadEstimationCustomFields();
            InventoryPlus.Library.Utility.Instance.BindFieldControls(this.lcPanelField, this.Vm.CustomfieldEstimationHeaderColl, ResourceTable.GetString(733), ResourceTable.GetString(294), ResourceTable.GetString(303));
        }

        private void BtnNew_Click(object sender, RoutedEventArgs e)
        {
            // A new row requires a customer, a non-zero estimation number and non-blank number
            // text. Focus goes to the first one that is missing and no row is added.
            if (this.Vm.SelectedEstimationHeader.CustomerId == 0L)
            {
                this.cmbTrader.Focus();
                return;
            }
            if (this.Vm.SelectedEstimationHeader.EstimationNo == 0L)
            {
                this.txtInvNo.Focus();
                return;
            }
            if (this.txtInvNo.Text.Trim().Length == 0)
            {
                this.txtInvNo.Focus();
                return;
            }
            // A trailing row with pid 0 is reused instead of adding another empty one. For
            // example, with rows for items 5 and 0, no row is added and the row for item 0 becomes
            // current.
            bool lastRowEmpty = this.Vm.EstimationDetails.Count != 0
                && this.Vm.EstimationDetails[this.Vm.EstimationDetails.Count - 1].pid == 0L;
            if (!lastRowEmpty)
            {
                this.Vm.AddNewEstimationDetails();
            }
            if (this.Vm.EstimationDetails.Count() > 0)
            {
                this.grdEstimation.CurrentItem = this.Vm.EstimationDetails[this.Vm.EstimationDetails.Count - 1];
            }
            // The first cell to edit depends on Batch_Entry, with null treated as false.
            bool? defaultSettings = this.Vm.DefaultSettings.Batch_Entry;
            if (defaultSettings.GetValueOrDefault())
            {
                this.FocusCell(this.Vm.SelectedIndex, ResourceTable.GetString(307));
            }
            else
            {
                this.FocusCell(this.Vm.SelectedIndex, ResourceTable.GetString(315));
            }
            this.grdEstimation.Focus();
            // Adding a row enables Save. TxtInvNo_ValidationError is the handler here that
            // disables it again.
            this.Vm.isSaveBtnEnable = true;
        }

        private void DeleteSelectedRow()
        {
            // An out-of-range SelectedIndex, including -1 when nothing is selected, makes the
            // delete a no-op.
            if (this.Vm.SelectedIndex < 0 || this.Vm.SelectedIndex >= this.Vm.EstimationDetails.Count)
            {
                return;
            }
            Business.Data.Items item = ServiceFactory.Inventory.GetItemById(this.Vm.EstimationDetails[this.Vm.SelectedIndex].pid);
            // Confirmation is asked only when the row's pid resolves to an item. A row with an
            // unknown or zero item is removed without asking.
            if (item != null
                && MessageBox.Show(string.Concat(LocalizationContext.zts(), ResourceTable.GetString(259), item.ItemName), AppTitleProvider.ztw(), MessageBoxButton.YesNo, (MessageBoxImage)ConstantProvider.DecodeInt(46)) == MessageBoxResult.No)
            {
                return;
            }
            this.Vm.EstimationDetails.RemoveAt(this.Vm.SelectedIndex);
            EntryInitializer.acny(this.grdEstimation);
            // With no rows left, Delete and Save are disabled and only the header total is
            // recalculated. Otherwise the last row's amount is recalculated before the totals.
            if (this.Vm.EstimationDetails.Count == 0)
            {
                this.Vm.isDeleteBtnEnable = false;
                this.Vm.isSaveBtnEnable = false;
            }
            if (this.Vm.EstimationDetails.Count > 0)
            {
                this.TotalPurchaseDetailsControlUpdate(this.Vm.EstimationDetails.LastOrDefault());
                return;
            }
            this.Vm.CalculateTotalAmount();
        }

        private void BtnDelete_Click(object sender, RoutedEventArgs e)
        {
            this.DeleteSelectedRow();
        }

        private void BtnSave_Click(object sender, RoutedEventArgs e)
        {
            // The pending cell edit is committed first so the validation counts below see the
            // value being typed.
            this.grdEstimation.View.CommitEditing();
            // Qty and Rate are nullable, so a null value does not count as zero in these counts.
            int missingItemCount = this.Vm.EstimationDetails.Count(s => s.pid == 0);
            int zeroQtyCount = this.Vm.EstimationDetails.Count(s => s.Qty == 0);
            int zeroRateCount = this.Vm.EstimationDetails.Count(s => s.Rate == 0);
            int missingUnitCount = this.Vm.EstimationDetails.Count(s => s.UnitId == 0);
            // The checks run in a fixed order: missing item, zero quantity, zero rate, missing
            // unit. Only the first failing check shows its message. For example, rows with both
            // zero quantity and zero rate report only the quantity.
            if (zeroQtyCount > 0 || zeroRateCount > 0 || missingItemCount > 0 || missingUnitCount > 0)
            {
                if (missingItemCount > 0)
                {
                    MessageBox.Show(global::cos.acoc(), AppTitleProvider.ztw(), MessageBoxButton.OK, MessageBoxImage.Error);
                    return;
                }
                if (zeroQtyCount > 0)
                {
                    MessageBox.Show(ProductNameProvider.acoe(), AppTitleProvider.ztw(), MessageBoxButton.OK, MessageBoxImage.Error);
                    return;
                }
                if (zeroRateCount > 0)
                {
                    MessageBox.Show(SingletonHolder324.afds(), AppTitleProvider.ztw(), MessageBoxButton.OK, MessageBoxImage.Error);
                    return;
                }
                if (missingUnitCount > 0)
                {
                    MessageBox.Show(global::cou.acog(), AppTitleProvider.ztw(), MessageBoxButton.OK, MessageBoxImage.Error);
                    return;
                }
                return;
            }
            // A blank number, no selected trader or an empty grid stops the save without a
            // message.
            if (this.txtInvNo.Text.Trim().Length == 0 || this.cmbTrader.SelectedIndex == -1)
            {
                return;
            }
            if (this.Vm.EstimationDetails.Count == 0)
            {
                return;
            }
            // New estimations need the ADD right and loaded ones need the EDIT right. Both show
            // the same denial message.
            if (!this.Vm.IsEdit)
            {
                if (!AccessControlService.Instance.IsGranted(Business.Data.Constants.AccessRights.ADD_ESTIMATION))
                {
                    MessageBox.Show(StaticHolder197.ablc(), StaticHolder198.able(), MessageBoxButton.OK, MessageBoxImage.Information);
                    return;
                }
            }
            else if (!AccessControlService.Instance.IsGranted(Business.Data.Constants.AccessRights.EDIT_ESTIMATION))
            {
                MessageBox.Show(StaticHolder197.ablc(), StaticHolder198.able(), MessageBoxButton.OK, MessageBoxImage.Information);
                return;
            }
            if (MessageBox.Show(StaticHolder212.abmg(), AppTitleProvider.ztw(), MessageBoxButton.YesNo, (MessageBoxImage)ConstantProvider.DecodeInt(60)) == MessageBoxResult.No)
            {
                return;
            }
            // Save is called with code 1 here. BtnDeleteEstimation_Click calls the same method
            // with code 2.
            UiHelper.BeginBusyCheck();
            this.Vm.Save(1, true);
            this.cmbTrader.Focus();
        }

        private void BtnRefresh_Click(object sender, RoutedEventArgs e)
        {
            this.RefreshAll();
        }

        private void RefreshAll()
        {
            // Confirmation is asked only when there are rows that would be discarded.
            if (this.Vm.EstimationDetails.Count > 0
                && MessageBox.Show(StaticHolder234.abny(), AppTitleProvider.ztw(), MessageBoxButton.YesNo, (MessageBoxImage)ConstantProvider.DecodeInt(60)) == MessageBoxResult.No)
            {
                return;
            }
            // The trader list is reset to the customer master collection before the view model
            // reloads its data.
            this.cmbTrader.ItemsSource = ViewModelFactory.GetCustomerMasterViewModel().CustomerColl;
            this.RefreshScreen();
            this.Vm.loadOneTime();
            this.Vm.loadCustomer();
            this.Vm.Refresh();
            this.TotalPurchaseDetailsControlClear();
            // Setting the index to -1 and then to 0 raises a selection change even when index 0
            // was already selected, so the first customer is applied again.
            this.cmbTrader.SelectedIndex = -1;
            this.cmbTrader.SelectedIndex = 0;
            this.cmbTrader.Focus();
        }

        public void TotalPurchaseDetailsControlUpdate(Business.Data.Estimation_details selectedItm)
        {
            // The row is recalculated before the totals so the header total includes that row's
            // new amount.
            this.Vm.CalculateItemAmount(selectedItm);
            this.Vm.CalculateTotalAmount();
        }

        /// <summary>
        /// Besides clearing the view model, the estimation delete button and three columns are
        /// hidden and the column order is reset to its defaults.
        /// </summary>
        public void TotalPurchaseDetailsControlClear()
        {
            this.Vm.ClearScreen();
            this.btnDeleteEstimation.Visibility = Visibility.Collapsed;
            this.grdEstimation.Columns[ResourceTable.GetString(263)].Visible = false;
            this.grdEstimation.Columns[ResourceTable.GetString(276)].Visible = false;
            this.grdEstimation.Columns[ResourceTable.GetString(270)].Visible = false;
            this.SetColumnOrder();
        }

        private void UpdateItemTotals(Business.Data.Estimation_details selectedItm)
        {
            this.TotalPurchaseDetailsControlUpdate(selectedItm);
            // In edit mode the changed row is stamped with the current identity and time. New rows
            // are not stamped here.
            if (this.Vm.IsEdit)
            {
                selectedItm.ModifiedBy = AccessRightsReader.aaak(InventoryPlus.Library.Utility.Instance.CurrentIdentity);
                selectedItm.ModifiedDate = DateTime.Now;
            }
        }

        private void View_CellValueChanged(object sender, CellValueChangedEventArgs e)
        {
            Business.Data.Estimation_details itm = e.Row as Business.Data.Estimation_details;
            if (itm == null)
            {
                return;
            }
            // The row index is captured before LoadItemDetails, which can move the grid's current
            // column and focus.
            int row = this.Vm.SelectedIndex;
            // For this column, the item is reloaded only when the row already has an item and the
            // value's text changed. Convert.ToString makes a null old value equal to an empty new
            // one.
            if (e.Column.FieldName == ResourceTable.GetString(355))
            {
                e.Handled = true;
                if (itm.pid > 0 && Convert.ToString(e.OldValue) != Convert.ToString(e.Value))
                {
                    this.LoadItemDetails(itm);
                    // If CheckStock refuses the item, focus stays on the cell and no totals are
                    // recalculated.
                    if (!this.CheckStock(itm.pid, itm))
                    {
                        this.FocusCell(row, this.grdEstimation.CurrentColumn.FieldName);
                        return;
                    }
                    this.UpdateItemTotals(itm);
                }
            }
            string fieldName = e.Column.FieldName;
            // A change in any of these nine columns recalculates the row and the header totals.
            if (fieldName == ResourceTable.GetString(363)
                || fieldName == ResourceTable.GetString(366)
                || fieldName == ResourceTable.GetString(370)
                || fieldName == ResourceTable.GetString(377)
                || fieldName == ResourceTable.GetString(320)
                || fieldName == ResourceTable.GetString(328)
                || fieldName == ResourceTable.GetString(340)
                || fieldName == ResourceTable.GetString(422)
                || fieldName == ResourceTable.GetString(443))
            {
                this.UpdateItemTotals(itm);
            }
            // Editing this column recalculates the row's discount percentage from its discount
            // amount, with null treated as 0.
            if (e.Column.FieldName == ResourceTable.GetString(410))
            {
                this.Vm.CalculateDiscountPercentage(itm.DiscountAmount.GetValueOrDefault(decimal.Zero), itm);
            }
        }

        private void View_PreviewKeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Enter || e.Key == Key.Tab)
            {
                // Enter or Tab is handled inside the grid only while a row is current, rows exist
                // and the current column's visible index is at most the column count minus 2. For
                // example, with 24 columns, indexes up to 22 stay in the grid. A later column, or
                // no current row, sends focus to the New button.
                if (this.grdEstimation.CurrentItem != null
                    && this.grdEstimation.Columns.Count - 2 >= this.grdEstimation.CurrentColumn.VisibleIndex
                    && this.Vm.EstimationDetails.Count > 0)
                {
                    e.Handled = true;
                    int row = this.Vm.SelectedIndex;
                    // col is the column's position in the Columns collection, found by field name,
                    // not its visible index.
                    int col = this.GetFieldIndex(this.grdEstimation.CurrentColumn.FieldName);
                    Business.Data.Estimation_details itm = (Business.Data.Estimation_details)this.grdEstimation.CurrentItem;
                    bool? defaultSettings = this.Vm.DefaultSettings.Batch_Entry;
                    // In batch-entry mode, leaving this column with empty text keeps focus on the
                    // cell.
                    if (defaultSettings.GetValueOrDefault(false)
                        && this.grdEstimation.CurrentColumn.FieldName == ResourceTable.GetString(485)
                        && (itm == null || itm.batch == null || itm.batch.Length == 0))
                    {
                        this.FocusCell(row, this.grdEstimation.CurrentColumn.FieldName);
                        return;
                    }

                    if (e.Key == Key.Enter)
                    {
                        // Pressing Enter in collection positions 1 or 2 requires an item. A row
                        // with no item and blank batch text, or no row at all, keeps focus there.
                        bool isItemColumn = col == 1 || col == 2;
                        bool isItemMissing;
                        if (itm == null)
                        {
                            isItemMissing = true;
                        }
                        else if (itm.pid == 0L)
                        {
                            isItemMissing = itm.batch == null || itm.batch.Trim().Length == 0;
                        }
                        else
                        {
                            isItemMissing = false;
                        }
                        if (isItemColumn && isItemMissing)
                        {
                            this.FocusCell(row, this.grdEstimation.CurrentColumn.FieldName);
                            return;
                        }
                    }

                    // pid is cleared before the lookup so LoadItemDetails searches by the text in
                    // batch against ItemCode and then stores the found item's id. With a non-zero
                    // pid it would keep the old id.
                    if (this.grdEstimation.CurrentColumn.FieldName == ResourceTable.GetString(485))
                    {
                        itm.pid = 0;
                        this.LoadItemDetails(itm);
                        if (!this.CheckStock(itm.pid, itm))
                        {
                            this.FocusCell(row, this.grdEstimation.CurrentColumn.FieldName);
                            return;
                        }
                        this.UpdateItemTotals(itm);
                    }

                    // Enter in this column on a row with positive quantity and line total finishes
                    // the row and moves focus to New. Null values fail the comparison.
                    if (e.Key == Key.Enter
                        && this.grdEstimation.Columns[col].FieldName == ResourceTable.GetString(493)
                        && itm != null && itm.Qty > 0 && itm.line_total > 0)
                    {
                        this.btnNew.Focus();
                        return;
                    }

                    // A zero or null quantity in this column keeps focus on the cell.
                    if (this.grdEstimation.Columns[col].FieldName == ResourceTable.GetString(493)
                        && itm != null && itm.Qty.GetValueOrDefault(decimal.Zero) == decimal.Zero)
                    {
                        this.FocusCell(row, this.grdEstimation.CurrentColumn.FieldName);
                        return;
                    }

                    // The cursor advances only if the current column is still the one at col,
                    // since LoadItemDetails may have moved it. From position 2 with position 3
                    // hidden, it jumps to 5. Otherwise it goes to the next position and then skips
                    // hidden columns. For example, col 2 with 3 hidden moves to 5, and if 5 is
                    // hidden and 6 visible it stops at 6.
                    if (e.Key == Key.Enter && this.GetFieldIndex(this.grdEstimation.CurrentColumn.FieldName) == col)
                    {
                        if (col == 2 && !this.grdEstimation.Columns[col + 1].Visible)
                        {
                            col = 5;
                        }
                        else
                        {
                            col += 1;
                        }
                        while (this.grdEstimation.Columns.Count > col)
                        {
                            this.grdEstimation.CurrentColumn = this.grdEstimation.Columns[col];
                            if (this.grdEstimation.CurrentColumn.Visible)
                            {
                                break;
                            }
                            col += 1;
                        }
                    }
                    this.FocusCell(row, this.grdEstimation.CurrentColumn.FieldName);
                }
                else
                {
                    e.Handled = true;
                    this.btnNew.Focus();
                }
            }

            // This key is marked handled so the grid does not act on it.
            if (e.Key == (Key)ConstantProvider.DecodeInt(105))
            {
                e.Handled = true;
            }

            // Ctrl+Q inside the grid jumps to the same column that Enter uses to finish a row.
            if (e.Key == Key.Q && (Keyboard.Modifiers & ModifierKeys.Control) == ModifierKeys.Control)
            {
                e.Handled = true;
                this.FocusCell(this.Vm.SelectedIndex, this.grdEstimation.Columns[ResourceTable.GetString(493)].FieldName);
            }

            // This key opens the shared item search dialog. A single item picked on its first tab
            // replaces the selected row's item. The chosen id is then reset to 0 so the next
            // search starts empty.
            if (e.Key == (Key)ConstantProvider.DecodeInt(106))
            {
                e.Handled = true;
                ItemsSearch.Instance.ShowDialog();
                if (ItemsSearch.Instance.tbProductDetails.SelectedIndex == 0 && ItemsSearch.Instance.SelectedItem > 0 && this.Vm.SelectedIndex >= 0)
                {
                    this.Vm.EstimationDetails[this.Vm.SelectedIndex].pid = ItemsSearch.Instance.SelectedItem;
                    this.FocusCell(this.Vm.SelectedIndex, this.grdEstimation.Columns[ResourceTable.GetString(497)].FieldName);
                    this.LoadItemDetails(this.Vm.EstimationDetails[this.Vm.SelectedIndex]);
                    this.FocusCell(this.Vm.SelectedIndex, this.grdEstimation.Columns[ResourceTable.GetString(497)].FieldName);
                    ItemsSearch.Instance.SelectedItem = 0;
                }
                else if (ItemsSearch.Instance.Vm.SelectedBundle != null)
                {
                    // For a bundle, any detail whose item exists and has a positive CategoryId
                    // sets the header price list, so the last such detail wins. If the selected
                    // row is empty it takes the detail's item. Otherwise a new row is appended
                    // with the bundle quantity.
                    foreach (Business.Data.Item_Bundle_Details bundleTranction in ItemsSearch.Instance.Vm.SelectedBundle.Details)
                    {
                        if (ServiceFactory.Inventory.GetItemById(bundleTranction.BundleItemId) != null && bundleTranction.CategoryId > 0)
                        {
                            this.Vm.SelectedEstimationHeader.PriceInformationId = bundleTranction.CategoryId;
                        }

                        if (this.Vm.SelectedIndex >= 0 && this.Vm.SelectedIndex < this.Vm.EstimationDetails.Count && this.Vm.EstimationDetails[this.Vm.SelectedIndex].pid == 0L)
                        {
                            this.Vm.EstimationDetails[this.Vm.SelectedIndex].pid = bundleTranction.BundleItemId;
                            this.FocusCell(this.Vm.SelectedIndex, this.grdEstimation.Columns[ResourceTable.GetString(497)].FieldName);
                            this.Vm.RefreshEstimationDetailsItem(this.Vm.EstimationDetails[this.Vm.SelectedIndex], bundleTranction.BundleItemId, true);
                            continue;
                        }

                        Business.Data.Estimation_details newItmObj = new Business.Data.Estimation_details();
                        newItmObj.pid = bundleTranction.BundleItemId;
                        newItmObj.Qty = bundleTranction.BundleItemQuantity;
                        // Appended bundle rows are marked StockVerified, so CheckStock returns
                        // true for them without looking at stock.
                        newItmObj.StockVerified = true;
                        this.Vm.EstimationDetails.Add(newItmObj);
                        this.FocusCell(this.Vm.EstimationDetails.Count - 1, ResourceTable.GetString(497));
                        this.Vm.RefreshEstimationDetailsItem(this.Vm.EstimationDetails[this.Vm.SelectedIndex], bundleTranction.BundleItemId, true);
                    }
                    // The bundle is cleared so the next dialog use does not add it again.
                    ItemsSearch.Instance.Vm.SelectedBundle = null;
                }
            }

            // Ctrl with this key opens item transactions for the selected row, but only when the
            // index is in range.
            if (e.Key == (Key)ConstantProvider.DecodeInt(103) && (Keyboard.Modifiers & ModifierKeys.Control) == ModifierKeys.Control)
            {
                e.Handled = true;
                if (this.Vm.SelectedIndex >= 0 && this.Vm.SelectedIndex < this.Vm.EstimationDetails.Count)
                {
                    this.ShowItemTransactions(this.Vm.EstimationDetails[this.Vm.SelectedIndex]);
                }
            }
        }

        private void ShowItemTransactions(Business.Data.Estimation_details selectedItm)
        {
            // The dialog is opened only for rows that have an item. Focus returns to a fixed
            // column either way.
            if (selectedItm.pid > 0)
            {
                EstimationItem itemWindow = new EstimationItem();
                // The dialog receives the view model and the row itself as DataContext, so edits
                // made in it go straight into the row. That is why amounts and totals are
                // recalculated after it closes.
                itemWindow.Vm = this.Vm;
                itemWindow.Item = RepositoryServiceRouter.Instance.GetItemById(selectedItm.pid);
                itemWindow.SelectedEstimationDetails = selectedItm;
                itemWindow.lblMaterialName.Content = itemWindow.Item.ItemName;
                long? priceInformationId = this.Vm.SelectedEstimationHeader.PriceInformationId;
                // Past transactions are filtered by item, customer and price list, with a null
                // price list passed as 0.
                itemWindow.grdItemTransactions.ItemsSource = this.Vm.getItemPartyTransactions(selectedItm.pid, this.Vm.SelectedEstimationHeader.CustomerId, priceInformationId.GetValueOrDefault(0));
                itemWindow.DataContext = selectedItm;
                itemWindow.ShowDialog();
                this.Vm.CalculateItemAmount(selectedItm);
                this.Vm.CalculateTotalAmount();
            }
            this.FocusCell(this.Vm.SelectedIndex, this.grdEstimation.Columns[ResourceTable.GetString(505)].FieldName);
        }

        private Business.Data.Items LoadItemDetails(Business.Data.Estimation_details selectedEstimationItm)
        {
            Business.Data.Estimation_details itm = selectedEstimationItm;
            Business.Data.Items item;
            // Non-empty text in batch is matched against ItemCode across all items, and the first
            // match is used. Otherwise the row's pid is looked up directly.
            if (itm.batch != null && itm.batch.Length > 0)
            {
                item = ServiceFactory.Inventory.GetAllItems(false)
                    .Where(s => !string.IsNullOrEmpty(s.ItemCode) && s.ItemCode == itm.batch)
                    .FirstOrDefault();
            }
            else
            {
                item = ServiceFactory.Inventory.GetItemById(itm.pid);
            }

            if (item != null)
            {
                // An existing pid is kept, so the code lookup sets pid only on a row that had
                // none.
                if (itm.pid == 0L)
                {
                    itm.pid = item.ItemId;
                }
                // For items whose type is not 2, the next column is chosen by a setting. When that
                // setting is on and the row has no MRP, one column is picked; otherwise another.
                if (item.ItemType != 2)
                {
                    if (StaticHolder555.acmq(SessionState.Current.Settings) && itm.Mrp == 0)
                    {
                        this.grdEstimation.CurrentColumn = this.grdEstimation.Columns[ResourceTable.GetString(509)];
                    }
                    else
                    {
                        this.grdEstimation.CurrentColumn = this.grdEstimation.Columns[ResourceTable.GetString(449)];
                    }
                }
                itm.PartNo = item.PartNo;
                if (itm.pid > 0)
                {
                    // This call passes false. RecalculateAllItems and the bundle path pass true
                    // for the same refresh.
                    this.Vm.RefreshEstimationDetailsItem(itm, itm.pid, false);
                }
                // Type 2 items show two columns, hide one, and then reapply the fixed column
                // order.
                if (item.ItemType == 2)
                {
                    this.grdEstimation.Columns[ResourceTable.GetString(452)].Visible = true;
                    this.grdEstimation.Columns[ResourceTable.GetString(467)].Visible = true;
                    this.grdEstimation.Columns[ResourceTable.GetString(474)].Visible = false;
                    this.SetColumnOrder();
                }
            }
            else
            {
                this.grdEstimation.CurrentColumn = this.grdEstimation.Columns[ResourceTable.GetString(32)];
            }

            // Totals are recalculated before an unknown item is cleared. After that, an unmatched
            // row goes back to empty text in batch and pid 0.
            this.TotalPurchaseDetailsControlUpdate(itm);
            // Focus moves to the chosen column only for a found item with a positive rate.
            if (item != null && item.Rate > 0)
            {
                this.FocusCell(this.Vm.SelectedIndex, this.grdEstimation.CurrentColumn.FieldName);
            }
            if (item == null)
            {
                itm.batch = "";
                itm.pid = 0;
            }
            return item;
        }

        private void SetColumnOrder()
        {
            // Twenty-four columns get fixed visible positions 0 to 23. The method is called after
            // each visibility change so the order stays the same.
            this.grdEstimation.Columns[ResourceTable.GetString(40)].VisibleIndex = 0;
            this.grdEstimation.Columns[ResourceTable.GetString(60)].VisibleIndex = 1;
            this.grdEstimation.Columns[ResourceTable.GetString(124)].VisibleIndex = 2;
            this.grdEstimation.Columns[ResourceTable.GetString(110)].VisibleIndex = 3;
            this.grdEstimation.Columns[ResourceTable.GetString(57)].VisibleIndex = 4;
            this.grdEstimation.Columns[ResourceTable.GetString(54)].VisibleIndex = 5;
            this.grdEstimation.Columns[ResourceTable.GetString(187)].VisibleIndex = 6;
            this.grdEstimation.Columns[ResourceTable.GetString(154)].VisibleIndex = 7;
            this.grdEstimation.Columns[ResourceTable.GetString(190)].VisibleIndex = 8;
            this.grdEstimation.Columns[ResourceTable.GetString(247)].VisibleIndex = 9;
            this.grdEstimation.Columns[ResourceTable.GetString(173)].VisibleIndex = 10;
            this.grdEstimation.Columns[ResourceTable.GetString(113)].VisibleIndex = 11;
            this.grdEstimation.Columns[ResourceTable.GetString(117)].VisibleIndex = 12;
            this.grdEstimation.Columns[ResourceTable.GetString(120)].VisibleIndex = 13;
            this.grdEstimation.Columns[ResourceTable.GetString(103)].VisibleIndex = 14;
            this.grdEstimation.Columns[ResourceTable.GetString(165)].VisibleIndex = 15;
            this.grdEstimation.Columns[ResourceTable.GetString(27)].VisibleIndex = 16;
            this.grdEstimation.Columns[ResourceTable.GetString(157)].VisibleIndex = 17;
            this.grdEstimation.Columns[ResourceTable.GetString(133)].VisibleIndex = 18;
            this.grdEstimation.Columns[ResourceTable.GetString(77)].VisibleIndex = 19;
            this.grdEstimation.Columns[ResourceTable.GetString(68)].VisibleIndex = 20;
            this.grdEstimation.Columns[ResourceTable.GetString(4)].VisibleIndex = 21;
            this.grdEstimation.Columns[ResourceTable.GetString(8)].VisibleIndex = 22;
            this.grdEstimation.Columns[ResourceTable.GetString(239)].VisibleIndex = 23;
        }

        private void Totals_EditValueChanged(object sender, EditValueChangedEventArgs e)
        {
            // A change in a totals editor recalculates the selected row and the header totals,
            // using SelectedIndex as the list index.
            if (this.Vm.EstimationDetails.Count > 0 && this.Vm.EstimationDetails[this.Vm.SelectedIndex] != null)
            {
                this.TotalPurchaseDetailsControlUpdate(this.Vm.EstimationDetails[this.Vm.SelectedIndex]);
            }
        }

        private void TxtInvNo_ValidationError(object sender, ValidationErrorEventArgs e)
        {
            // Vm.Errors counts open validation errors: Added adds one and Removed subtracts one.
            // Save is disabled while the count is above zero. Reaching zero does not enable it
            // here.
            if (e.Action == ValidationErrorEventAction.Added)
            {
                this.Vm.Errors = this.Vm.Errors + 1;
            }
            if (e.Action == ValidationErrorEventAction.Removed)
            {
                this.Vm.Errors -= 1;
            }
            if (this.Vm.Errors > 0)
            {
                this.Vm.isSaveBtnEnable = false;
            }
        }

        private void BtnDeleteEstimation_Click(object sender, RoutedEventArgs e)
        {
            // An estimation with no rows cannot be deleted from this button.
            if (this.Vm.EstimationDetails == null)
            {
                return;
            }
            if (this.Vm.EstimationDetails.Count() == 0)
            {
                return;
            }
            // Deleting the whole estimation requires the EDIT right.
            if (!AccessControlService.Instance.IsGranted(Business.Data.Constants.AccessRights.EDIT_ESTIMATION))
            {
                MessageBox.Show(StaticHolder197.ablc(), StaticHolder198.able(), MessageBoxButton.OK, MessageBoxImage.Information);
                return;
            }
            if (MessageBox.Show(string.Concat(LocalizationContext.zts(), ResourceTable.GetString(254), this.txtInvNo.Text), AppTitleProvider.ztw(), MessageBoxButton.YesNo, (MessageBoxImage)ConstantProvider.DecodeInt(46)) == MessageBoxResult.No)
            {
                return;
            }
            // After Save with code 2, RefreshAll resets the page. RefreshAll asks its own question
            // if rows are still present.
            UiHelper.BeginBusyCheck();
            this.Vm.Save(2, true);
            this.RefreshAll();
        }

        private void TxtInvNo_LostFocus(object sender, RoutedEventArgs e)
        {
            // A non-empty number loads that estimation. Clearing the number clears the screen.
            if (this.txtInvNo.Text.Length > 0)
            {
                this.LoadEstimation();
                return;
            }
            this.TotalPurchaseDetailsControlClear();
        }

        public void LoadEstimation()
        {
            // IsEdit is reset before the permission check, so a denied view leaves the page in
            // new-entry mode.
            this.Vm.IsEdit = false;
            if (!AccessControlService.Instance.IsGranted(Business.Data.Constants.AccessRights.VIEW_ESTIMATION))
            {
                MessageBox.Show(StaticHolder197.ablc(), StaticHolder198.able(), MessageBoxButton.OK, MessageBoxImage.Information);
                return;
            }
            UiHelper.BeginBusyCheck();
            this.Vm.loadEstimations();
            this.BindEstimationDetails();
            long? salesBillId = this.Vm.SelectedEstimationHeader.SalesBillId;
            // The sales bill fields are shown only when SalesBillId is above zero. Null counts as
            // 0 and hides them.
            if (salesBillId.GetValueOrDefault(0) > 0)
            {
                this.txtSalesBillNo.Visibility = Visibility.Visible;
                this.txtSalesBillDt.Visibility = Visibility.Visible;
            }
            else
            {
                this.txtSalesBillNo.Visibility = Visibility.Collapsed;
                this.txtSalesBillDt.Visibility = Visibility.Collapsed;
            }
            this.txtRefNo.Focus();
        }

        private void BindEstimationDetails()
        {
            this.btnDeleteEstimation.Visibility = Visibility.Collapsed;
            if (this.Vm.EstimationDetails.Count > 0)
            {
                this.btnDeleteEstimation.Visibility = Visibility.Visible;
                // The two remark columns are made visible when any loaded row has remarks. They
                // are not hidden here when none do.
                if (this.Vm.EstimationDetails.Count(s => !string.IsNullOrEmpty(s.Remarks)) > 0)
                {
                    this.grdEstimation.Columns[ResourceTable.GetString(194)].Visible = true;
                    this.grdEstimation.Columns[ResourceTable.GetString(201)].Visible = true;
                }
                this.TotalPurchaseDetailsControlUpdate(this.Vm.EstimationDetails[this.Vm.SelectedIndex]);
            }
            else
            {
                // With no rows, clearing the screen would also wipe the header. Customer, date and
                // number are saved and restored around the clear. For example, typing a number
                // with no saved rows keeps the chosen customer and date.
                long customerId = this.Vm.SelectedEstimationHeader.CustomerId;
                DateTime estimationDate = this.Vm.SelectedEstimationHeader.EstimationDate;
                long estimationNo = this.Vm.SelectedEstimationHeader.EstimationNo;
                this.TotalPurchaseDetailsControlClear();
                this.Vm.SelectedEstimationHeader.CustomerId = customerId;
                this.Vm.SelectedEstimationHeader.EstimationDate = estimationDate;
                this.Vm.SelectedEstimationHeader.EstimationNo = estimationNo;
            }
            this.SetColumnOrder();
        }

        private void BtnOptions_Click(object sender, RoutedEventArgs e)
        {
            new Estimation_Options().ShowDialog();
        }

        private void FocusCell(int row, string col)
        {
            // The editor is shown before the row and column are set. Callers pass a list index as
            // the row handle.
            this.grdEstimation.Focus();
            this.grdEstimation.View.ShowEditor(true);
            this.grdEstimation.View.FocusedRowHandle = row;
            this.grdEstimation.CurrentColumn = this.grdEstimation.Columns[col];
        }

        private int GetFieldIndex(string FieldName)
        {
            // Field names are compared trimmed and lower-cased. The result is the position in the
            // Columns collection, which the Enter navigation then uses as col.
            GridColumn gridcol = this.grdEstimation.Columns.FirstOrDefault(c => c.FieldName.Trim().ToLower() == FieldName.Trim().ToLower());
            return this.grdEstimation.Columns.IndexOf(gridcol);
        }

        private void BtnApplyDiscount_Click(object sender, RoutedEventArgs e)
        {
            // The handler acts only for the button with the expected Name.
            if ((sender as Button).Name != ResourceTable.GetString(208))
            {
                return;
            }
            // Convert.ToDecimal returns 0 for a null value, so an empty box applies a 0 percent
            // discount to the rows.
            decimal discount = Convert.ToDecimal(this.txtDiscountPer.EditValue);
            this.Vm.UpdateDiscountPercentage(discount);
            // The grid is refreshed because the view model changes the row values directly.
            this.grdEstimation.RefreshData();
            MessageBox.Show(ApplicationNameProvider.acug(), AppTitleProvider.ztw(), MessageBoxButton.OK);
        }

        private void BtnTransaction_Click(object sender, RoutedEventArgs e)
        {
            if (this.EstimationTransactionObj == null)
            {
                this.EstimationTransactionObj = new Sales.EstimationTransaction();
            }
            this.EstimationTransactionObj.SearchEstimation();
            // IsSelected is cleared before the dialog opens so a selection from an earlier use
            // does not trigger a load.
            this.EstimationTransactionObj.IsSelected = false;
            this.EstimationTransactionObj.ShowDialog();
            if (this.EstimationTransactionObj.IsSelected)
            {
                this.LoadEstimation();
            }
            this.txtRefNo.Focus();
        }

        private void RecalculateAllItems()
        {
            // Each row is refreshed for its item with the flag true and recalculated. The header
            // total is computed once after the loop.
            foreach (Business.Data.Estimation_details estimationInformationEntity in this.Vm.EstimationDetails)
            {
                this.Vm.RefreshEstimationDetailsItem(estimationInformationEntity, estimationInformationEntity.pid, true);
                this.Vm.CalculateItemAmount(estimationInformationEntity);
            }
            this.Vm.CalculateTotalAmount();
        }

        private void CmbPriceInformations_EditValueChanged(object sender, EditValueChangedEventArgs e)
        {
            if (DesignerProperties.GetIsInDesignMode(this))
            {
                return;
            }
            // A change from or to null, such as the first assignment when the editor binds, does
            // not recalculate. Neither does a change whose text is unchanged. For example, null to
            // 3 is skipped, while 3 to 4 sets the new price list and recalculates every row.
            if (e.OldValue == null || e.NewValue == null)
            {
                return;
            }
            if (Convert.ToString(e.OldValue) == Convert.ToString(e.NewValue))
            {
                return;
            }
            this.Vm.SelectedEstimationHeader.PriceInformationId = Convert.ToInt64(e.NewValue);
            this.RecalculateAllItems();
        }

        private void CmbLocation_EditValueChanged(object sender, EditValueChangedEventArgs e)
        {
            // In edit mode the location is copied only when the editor has a value and the loaded
            // header has none (null or 0), so a saved location is kept. In new mode the editor's
            // value is always copied, and null becomes 0.
            if (this.Vm.IsEdit)
            {
                if (this.cmbLocation.EditValue == null)
                {
                    return;
                }
                long? locationId = this.Vm.SelectedEstimationHeader.LocationId;
                if (locationId.GetValueOrDefault(0) != 0L)
                {
                    return;
                }
            }
            this.Vm.SelectedEstimationHeader.LocationId = Convert.ToInt64(this.cmbLocation.EditValue);
        }

        private void cmbTrader_SelectedIndexChanged(object sender, CustomerSelectionChangedEventArgs e)
        {
            if (!_restrict)
            {
                this.Vm.SelectedCustomer = e.SelectedCustomer;
            }
        }

        private bool CheckStock(long Id, Business.Data.Estimation_details sv)
        {
            // No check is made when stock handling is off or the row was already verified, for
            // example a bundle row or a row that already passed.
            if (!PropertySettings.Instance.EnableStockHandlingInSalesOrder)
            {
                return true;
            }
            if (sv.StockVerified)
            {
                return true;
            }
            UiHelper.BeginBusyCheck();
            Business.Data.Items item = RepositoryServiceRouter.Instance.GetItemById(Id);
            // An unknown item id fails the check, and the caller keeps focus on the cell.
            if (item == null)
            {
                return false;
            }
            Business.Data.Item_groups itemGroup = ServiceFactory.Inventory.GetItemsGroupById(item.ItemGroupId);
            // The group type is copied onto the item before the per-type branches below use it.
            item.GroupType = itemGroup.GroupType;

            // Group type 2 is handled per batch. The chosen batch supplies batch number, dates,
            // ledger id, part number, balance, rate and MRP. It also sets the quantity to the
            // item's default, replacing the 1 that FillItemDetails sets.
            if (itemGroup.GroupType == 2)
            {
                bool? displayExpireDate = itemGroup.DisplayExpireDate;
                Business.Data.Sales_Ledger batch = this.SelectBatch(item, displayExpireDate.GetValueOrDefault(false));
                if (batch != null)
                {
                    sv = this.FillItemDetails(item, sv);
                    sv.BatchNo = batch.BatchNo;
                    sv.ExpiryDate = batch.ExpiryDate;
                    sv.MfgDate = batch.MfgDate;
                    sv.LedgerId = batch.Id;
                    sv.PartNo = batch.PartNo;
                    sv.Qty = item.DefaultQty.GetValueOrDefault(decimal.Zero);
                    sv.Stock = batch.Balance;
                    sv.Rate = batch.Rate;
                    sv.Mrp = batch.Mrp.GetValueOrDefault(decimal.Zero);
                    sv.ItemGroupType = itemGroup.GroupType;
                    sv.UnitName = InventoryPlus.Library.Utility.Instance.GetUnitTypeName(sv.UnitId);
                }
                // Unless a session setting allows it, a missing batch or a non-positive balance
                // asks the user. The answer defaults to No, which sets Stock to 0 and rejects the
                // item. With Yes and no batch, the check passes without filling the row.
                if (!SingletonHolder115.aenq(SessionState.Current.Settings))
                {
                    if (batch == null || sv.Stock <= 0)
                    {
                        string message = string.Concat(new string[]
                        {
                            SingletonHolder108.aenc(),
                            ResourceTable.GetString(7968),
                            item.ItemName,
                            SeparatorProvider.ztu(),
                            CancelButtonProvider.zvq()
                        });
                        if (MessageBox.Show(message, ConfirmCaption.zfy(), MessageBoxButton.YesNo, MessageBoxImage.Error, MessageBoxResult.No) == MessageBoxResult.No)
                        {
                            sv.Stock = 0;
                            return false;
                        }
                    }
                }
                // Batch rows show two batch columns, plus an expiry column when the group displays
                // expiry dates.
                this.grdEstimation.Columns[ResourceTable.GetString(7972)].Visible = true;
                this.grdEstimation.Columns[ResourceTable.GetString(7987)].Visible = true;
                displayExpireDate = itemGroup.DisplayExpireDate;
                if (displayExpireDate.GetValueOrDefault(false))
                {
                    this.grdEstimation.Columns[ResourceTable.GetString(7994)].Visible = true;
                }
            }

            // Group type 1 reads one stock figure for the company. A value at or below zero asks
            // the same question unless the setting allows it. The row is then filled from the
            // item.
            if (itemGroup.GroupType == 1)
            {
                decimal stock = RepositoryServiceRouter.Instance.GetStockByQty(SessionState.Current.CompanyId, item, "");
                item.StockQty = stock;
                sv.Stock = stock;
                sv.ItemGroupType = itemGroup.GroupType;
                if (stock <= decimal.Zero)
                {
                    if (!SingletonHolder115.aenq(SessionState.Current.Settings))
                    {
                        string message = string.Concat(new string[]
                        {
                            SingletonHolder108.aenc(),
                            ResourceTable.GetString(7968),
                            item.ItemName,
                            SeparatorProvider.ztu(),
                            CancelButtonProvider.zvq()
                        });
                        if (MessageBox.Show(message, ConfirmCaption.zfy(), MessageBoxButton.YesNo, MessageBoxImage.Error, MessageBoxResult.No) == MessageBoxResult.No)
                        {
                            sv.Stock = 0;
                            return false;
                        }
                    }
                }
                sv = this.FillItemDetails(item, sv);
                // When the setting allows non-positive stock, the row's stock is replaced with a
                // constant so the quantity validation does not reject it.
                if (stock <= decimal.Zero && SingletonHolder115.aenq(SessionState.Current.Settings))
                {
                    sv.Stock = Convert.ToDecimal(ConstantProvider.DecodeInt(88));
                }
            }

            // Group type 3 does not read stock. The item is filled with StockQty 1 and the row's
            // stock is set to the same constant.
            if (itemGroup.GroupType == 3)
            {
                item.StockQty = Convert.ToDecimal(1);
                sv = this.FillItemDetails(item, sv);
                sv.Stock = Convert.ToDecimal(ConstantProvider.DecodeInt(88));
                sv.ItemGroupType = itemGroup.GroupType;
            }
            // Group types other than 1, 2 and 3 pass without the row being filled.
            return true;
        }

        private Business.Data.Estimation_details FillItemDetails(Business.Data.Items selectedItem, Business.Data.Estimation_details sv)
        {
            // The same row object is changed and returned. Callers that reassign sv keep working
            // with the caller's row.
            sv.StockVerified = true;
            sv.BranchId = this.Vm.SelectedEstimationHeader.BranchId;
            sv.pid = selectedItem.ItemId;
            // The description joins the item name, a separator string and the item description.
            sv.Description = string.Concat(selectedItem.ItemName, ResourceTable.GetString(7936), selectedItem.Description);
            sv.Qty = 1;
            // A setting chooses wholesale rate or MRP as the price, with null counted as 0. Amount
            // is rate times quantity. For example, rate 12.50 with quantity 1 gives 12.50.
            if (StaticHolder555.acmq(SessionState.Current.Settings))
            {
                sv.Rate = selectedItem.WholesaleRate.GetValueOrDefault(decimal.Zero);
            }
            else
            {
                sv.Rate = selectedItem.Mrp.GetValueOrDefault(decimal.Zero);
            }
            sv.Mrp = selectedItem.Mrp.GetValueOrDefault(decimal.Zero);
            sv.Stock = selectedItem.StockQty;
            sv.StockVerified = true;
            sv.Item = selectedItem;
            sv.PartNo = selectedItem.PartNo;
            sv.Amount = sv.Rate.GetValueOrDefault(decimal.Zero) * sv.Qty.GetValueOrDefault(decimal.Zero);
            // The unit name comes from the row's existing UnitId. This method does not set UnitId.
            sv.UnitName = InventoryPlus.Library.Utility.Instance.GetUnitTypeName(sv.UnitId);
            return sv;
        }

        private Business.Data.Sales_Ledger SelectBatch(Business.Data.Items selectedItem, bool displayExpireDate)
        {
            // DisplayExpireDate is set on the item before the query, which receives that item.
            selectedItem.DisplayExpireDate = displayExpireDate;
            List<Business.Data.Sales_Ledger> stockLedgers = RepositoryServiceRouter.Instance.GetStockByBatch(SessionState.Current.CompanyId, selectedItem, null, ResourceTable.GetString(7942), "", "", "");
            // With no ledgers the dialog is not opened and the caller gets null.
            if (stockLedgers == null || stockLedgers.Count == 0)
            {
                return null;
            }
            Sales.BatchStock batchStock = new Sales.BatchStock { DisplayExpireDate = displayExpireDate };
            batchStock.DataContext = this.Vm;
            // Only ledgers with a positive quantity are listed. A null quantity counts as 0, so
            // the dialog can open with an empty list.
            batchStock.stockLedgerColl = stockLedgers.Where(s => s.Qty.GetValueOrDefault(decimal.Zero) > decimal.Zero).ToList();
            batchStock.Title = string.Concat(SingletonHolder19.aegg(), ResourceTable.GetString(7942), selectedItem.ItemName);
            batchStock.ShowDialog();
            // The result is the row the dialog reports as selected when it closes.
            return batchStock.SelectedRow;
        }

        private void View_ValidateCell(object sender, GridCellValidationEventArgs e)
        {
            // While stock handling is on, a value above the row's Stock is rejected and the
            // message shows that stock. A null Stock counts as 0. For example, with Stock 5,
            // entering 7 fails and 5 passes.
            if (e.Column.FieldName == ResourceTable.GetString(7940) && PropertySettings.Instance.EnableStockHandlingInSalesOrder)
            {
                Business.Data.Estimation_details itm = this.grdEstimation.CurrentItem as Business.Data.Estimation_details;
                if (Convert.ToDecimal(e.Value) > Convert.ToDecimal((object)itm.Stock))
                {
                    decimal stock = itm.Stock.GetValueOrDefault(decimal.Zero);
                    e.ErrorContent = string.Concat(SingletonHolder221.aevu(), ResourceTable.GetString(7944), stock.ToString());
                    e.IsValid = false;
                    return;
                }
            }
            // These two columns reject values below a constant from ConstantProvider.
            if (e.Column.FieldName == ResourceTable.GetString(7950) || e.Column.FieldName == ResourceTable.GetString(7953))
            {
                if (Convert.ToDecimal(e.Value) < ConstantProvider.yvi(0))
                {
                    e.ErrorContent = SingletonHolder224.aewa();
                    e.IsValid = false;
                }
            }
        }

        private void ItemTransactions_ItemClick(object sender, ItemClickEventArgs e)
        {
            // The selected row is read by SelectedIndex and passed to ShowItemTransactions.
            Business.Data.Estimation_details selectedItm = this.Vm.EstimationDetails[this.Vm.SelectedIndex];
            this.ShowItemTransactions(selectedItm);
        }

        private void SelectCustomerButtonClicked(object sender, EventArgs e)
        {
            EstimationViewModel estimationViewModel = this.Vm;
            // The customer comes from the shared customer master view model, not from the combo's
            // event arguments.
            Business.Data.Heads heads = ViewModelFactory.GetCustomerMasterViewModel().SelectedCustomer;
            estimationViewModel.SelectedCustomer = heads;
            // A customer with a positive ledger id sets both ledger and customer id on the header.
            // Otherwise the ledger is cleared and the customer id becomes the customer's id, or 0
            // when no customer is selected.
            if (this.Vm.SelectedCustomer != null && this.Vm.SelectedCustomer.LedgerId > 0)
            {
                this.Vm.SelectedEstimationHeader.LedgerId = this.Vm.SelectedCustomer.LedgerId;
                this.Vm.SelectedEstimationHeader.CustomerId = this.Vm.SelectedCustomer.Id;
            }
            else
            {
                this.Vm.SelectedEstimationHeader.LedgerId = null;
                this.Vm.SelectedEstimationHeader.CustomerId = this.Vm.SelectedCustomer?.Id ?? 0L;
            }
            this.txtRefNo.Focus();
        }
    }
}
