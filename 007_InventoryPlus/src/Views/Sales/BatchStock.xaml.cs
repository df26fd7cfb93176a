/*
 * Shows a dialog for choosing a sales batch for an item and reports the choice through Result and
 * SelectedRow. The caller sets selectedItm, stockLedgerColl and the Display flags, and may call
 * DisplaySalesBatchList to switch from the batch grid to the sales ledger pick grid. A
 * double-click, Enter or the stock button copies the focused row of the visible grid into
 * SelectedRow. Add batch builds a new row from the typed fields instead. Either path sets Result
 * to true before closing, while Escape closes with Result false.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Input;
using System.Windows.Threading;
using Business.Data;
using DevExpress.Xpf.Core;
using DevExpress.Xpf.Editors;
using DevExpress.Xpf.Editors.Settings;
using DevExpress.Xpf.Grid;
using InventoryPlus.ViewModel;
namespace InventoryPlus.Views.Sales
{
    /// <summary>
    /// Interaction logic for BatchStock.xaml
    /// </summary>
    public partial class BatchStock : ThemedWindow, IDisposable
    {
        #region Properties
        /// <summary>
        /// Read by the caller after the window closes. When a grid row is picked, the "as" cast
        /// leaves it null if the focused row is not a Sales_Ledger.
        /// </summary>
        public Sales_Ledger SelectedRow;
        /// <summary>
        /// Must be set before DisplaySalesBatchList or Add batch runs, because both dereference it.
        /// </summary>
        public Items selectedItm;
        #endregion
        #region Methodss

        public BatchStock()
        {
            InitializeComponent();
            Loaded += BatchStock_Loaded;
        }

        bool disposedValue;
        private List<Sales_Ledger> _stockLedgerColl;
        /// <summary>
        /// The setter binds grdBatchDetails at once and focuses row 0 only when the list has rows.
        /// It then queues the search panel focus separately.
        /// </summary>
        public List<Sales_Ledger> stockLedgerColl
        {
            get
            {
                return _stockLedgerColl;
            }
            set
            {
                _stockLedgerColl = value;
                Dispatcher.Invoke(new Action(() =>
                {
                    grdBatchDetails.ItemsSource = value;
                    if (_stockLedgerColl != null && _stockLedgerColl.Count > 0)
                        gvBatch.FocusedRowHandle = 0;
                    UiHelper.ApplyColumnSettings(grdBatchDetails);
                }));
                // ContextIdle runs after pending layout and input work, so the search control made
                // by ShowSearchPanel exists before it is focused.
                Dispatcher.BeginInvoke(new Action(() =>
                {
                    gvBatch.Focus();
                    grdBatchDetails.UpdateLayout();
                    gvBatch.ShowSearchPanel(true);
                    var searchControl = gvBatch.SearchControl;
                    if (searchControl != null)
                    {
                        searchControl.Focus();
                        Keyboard.Focus(searchControl);
                    }
                }), DispatcherPriority.ContextIdle);
            }
        }
        #endregion

        /// <summary>
        /// Replaces the DataContext with the main window's. Vm therefore casts only if that context
        /// is a SalesViewModel, and anything assigned through Vm before loading is overwritten.
        /// </summary>
        private void BatchStock_Loaded(object sender, RoutedEventArgs e)
        {
            Focusable = true;
            PreviewKeyDown += BatchStock_PreviewKeyDown;
            DataContext = Application.Current.MainWindow.DataContext;
            UiHelper.ApplyColumnSettings(grdPickBatchFromSalesLedger);
            gvBatch.Focus();
        }

        /// <summary>
        /// Needs Vm and selectedItm to be ready. It hides the batch grid and shows the sales ledger
        /// grid, bound to the same stockLedgerColl list.
        /// </summary>
        public void DisplaySalesBatchList()
        {
            // The unit list comes from the item's units of measure, and the main unit is
            // preselected.
            cmbUnit.ItemsSource = ItemUomCloneProvider.GetItemUoms(Vm.GetUOM(selectedItm));
            cmbUnit.EditValue = selectedItm.UnitOfMeasureMain;
            grdBatchDetails.Visibility = Visibility.Collapsed;
            grdPickBatchFromSalesLedger.Visibility = Visibility.Visible;
            grdPickBatchFromSalesLedger.ItemsSource = stockLedgerColl;
            pnlBatchDetails.Visibility = Visibility.Visible;
            // Hides the command column for users who have add-new rights but lack contributor
            // rights.
            if (this.Vm.accessRightAddNew && this.Vm.accessRightContributor == false)
            {
                grdBatchDetails.Columns["CommandColumn"].Visible = false;
                grdBatchDetails.Columns["CommandColumn"].ShowInCustomizationForm = false;
            }
            // Focuses the search box if it already exists; otherwise it only opens the panel.
            if (gvSales.SearchControl != null)
            {
                gvSales.SearchControl.Focus();
            }
            else
            {
                gvSales.ShowSearchPanel(true);
            }
        }

        /// <summary>
        /// PreviewKeyDown tunnels from the window down, so Escape cancels whichever control has
        /// focus.
        /// </summary>
        private void BatchStock_PreviewKeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Escape)
            {
                Result = false;
                Close();
            }
        }
        public SalesViewModel Vm
        {
            get { return (SalesViewModel)DataContext; }
            set { DataContext = value; }
        }

        /// <summary>
        /// This property is write-only. False hides both the grid column and the expire date
        /// editor, but true only re-shows the column.
        /// </summary>
        public bool DisplayExpireDate
        {
            set
            {
                if (value)
                    grdBatchDetails.Columns["ExpireDate"].Visible = true;
                else
                {
                    grdBatchDetails.Columns["ExpireDate"].Visible = false;
                    txtExpireDate.Visibility = Visibility.Collapsed;
                }
            }
        }

        public bool DisplayMRP
        {
            set
            {
                if (value)
                    grdBatchDetails.Columns["MRPRate"].Visible = true;
                else
                    grdBatchDetails.Columns["MRPRate"].Visible = false;

            }
        }

        /// <summary>
        /// A true Result tells the caller that SelectedRow holds the chosen row.
        /// </summary>
        private void ShouldClose()
        {
            Result = true;
            Close();
        }

        public bool Result;

        private void btnAddBatch_Click(object sender, RoutedEventArgs e)
        {
            // Requires a batch number. Quantity and dates are not checked here.
            if (string.IsNullOrEmpty(txtBatchNo.Text.ToString()))
            {
                System.Windows.MessageBox.Show("Please enter Batchno", "Batch Warning", MessageBoxButton.OK, MessageBoxImage.Warning);
                return;
            }
            SelectedRow = CreateSaleslederSampleRow(selectedItm);

            // Empty quantity text gives 0, and "2.5" gives 2.5. Text that is not a number makes
            // Convert.ToDecimal throw a FormatException.
            SelectedRow.QtyOut = string.IsNullOrEmpty(Convert.ToString(txtQty.EditValue)) ? 0 : Convert.ToDecimal(Convert.ToString(txtQty.EditValue));
            SelectedRow.PurchaseBatch = txtBatchNo.Text;
            // These values overwrite the defaults from CreateSaleslederSampleRow: a quantity of 1,
            // the "Purchase Stock" batch and the main unit.
            SelectedRow.ExpireDate = txtExpireDate.DateTime;
            SelectedRow.SalesDate = txtBatchDate.DateTime;
            SelectedRow.UnitOfMeasure = Convert.ToString(cmbUnit.EditValue);
            Result = true;
            Close();
        }

        private void gridControl1_MouseDoubleClick(object sender, MouseButtonEventArgs e)
        {
            if (grdBatchDetails.GetFocusedRow() != null)
            {
                PopulateSelectedRow();
            }
        }

        /// <summary>
        /// Fills a new ledger row from the item's code, unit, MRP and average cost, and from the
        /// view model's sales type.
        /// </summary>
        private Sales_Ledger CreateSaleslederSampleRow(Items selectedItem)
        {
            Sales_Ledger sles = new Sales_Ledger();

            sles.QtyOut = 1;

            sles.SalesType = Vm.SalesType;
            sles.ItemCode = selectedItem.AutoID;
            sles.UnitOfMeasure = selectedItem.UnitOfMeasureMain;

            sles.PurchaseBatch = "Purchase Stock";
            sles.MRPRate = selectedItem.MRPRate;
            sles.SellingPrice = selectedItem.Selling_Retail;
            // The item's retail rate is only a starting value, and RefreshSellingRate may change
            // it for this sales type.
            Vm.RefreshSellingRate(sles, selectedItem);
            sles.ApproxCostPrice = selectedItem.Avg_Cost;

            return sles;
        }

        private void PopulateSelectedRow()
        {
            SelectedRow = grdBatchDetails.GetFocusedRow() as Sales_Ledger;
            this.ShouldClose();
        }
        private void PickBatch()
        {
            SelectedRow = grdPickBatchFromSalesLedger.GetFocusedRow() as Sales_Ledger;
            this.ShouldClose();
        }
        /// <summary>
        /// The Tag is compared as a string, so a bool true or the text "True" both mark the stock
        /// button. The click acts on whichever grid is currently visible.
        /// </summary>
        private void BtnStockColumn_Click(object sender, RoutedEventArgs e)
        {
            var isStockONbutton = Convert.ToString((sender as System.Windows.Controls.Button).Tag) == "True";
            if (isStockONbutton)
            {
                if (grdBatchDetails.Visibility == Visibility.Visible)
                {
                    PopulateSelectedRow();
                }
                else
                {
                    PickBatch();
                }
            }
        }

        private void GvSales_MouseDoubleClick(object sender, MouseButtonEventArgs e)
        {
            if (grdPickBatchFromSalesLedger.GetFocusedRow() != null)
            {
                PickBatch();
            }
        }

        /// <summary>
        /// Handling Enter only when rows are visible stops the grid's default Enter behaviour just
        /// when a pick is made.
        /// </summary>
        private void GvSales_PreviewKeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Enter)
            {
                if (grdPickBatchFromSalesLedger.VisibleRowCount > 0)
                {
                    e.Handled = true;
                    PickBatch();
                }
            }
        }

        /// <summary>
        /// When no rows are visible, Enter selects row 0 and refocuses the view instead of closing.
        /// </summary>
        private void GvBatch_PreviewKeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Enter)
            {
                if (grdBatchDetails.VisibleRowCount > 0)
                {
                    e.Handled = true;
                    PopulateSelectedRow();
                    return;
                }
                grdBatchDetails.SelectItem(0);
                grdBatchDetails.View.Focus();
            }
        }

        /// <summary>
        /// The disposedValue flag makes repeat calls do nothing. Assigning null to stockLedgerColl
        /// goes through its setter, which unbinds grdBatchDetails and queues the focus work again.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (!disposedValue)
            {
                if (disposing)
                {
                    stockLedgerColl = null;
                    SelectedRow = null;
                    selectedItm = null;                    
                }
                disposedValue = true;
            }
        }
        /// <summary>
        /// Dispose all Objects
        /// </summary>
        public void Dispose()
        {
            Dispose(true);

            GC.SuppressFinalize(this);
        }
    }
}
