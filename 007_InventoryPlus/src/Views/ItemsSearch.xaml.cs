/*
 * Item search window that lists items in a grid bound to a view model from ViewModelFactory, and
 * records the chosen item's id in SelectedItem. Closing only hides the window, so the static
 * Instance keeps handing out the same window with its loaded data. Double-click, Enter and the
 * select button all go through SelectandClose, which stores the id and then calls Close, which the
 * Closing handler turns into a hide. Ctrl+F5 reloads the items and the custom columns. When the
 * grid shows 100 rows or fewer, unit prices are looked up on a background task.
 */
using InventoryPlus.Library;
using InventoryPlus.Service;
using InventoryPlus.ViewModel;

using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Input;
using System.Threading.Tasks;

using System.ComponentModel;
using System.Globalization;
using System.Windows.Markup;
using DevExpress.Xpf.Grid;
using Business.Data;

namespace InventoryPlus.Views
{
    /// <summary>
    /// Interaction logic for ItemsSearch.xaml
    /// </summary>
    public partial class ItemsSearch
    {
        //View model field
        public ItemDetailsViewModel Vm { get; private set; }

        /// <summary>
        /// Backing field for Instance; it stays set after the window is closed, because closing
        /// only hides the window.
        /// </summary>
        static ItemsSearch mInstance;

        public static ItemsSearch Instance
        {
            get
            {
                if (mInstance == null)
                {
                    // Created on the first read; the setter lets callers replace or clear the
                    // shared window.
                    mInstance = new ItemsSearch();
                }
                return mInstance;
            }
            set { mInstance = value; }
        }

        //Constructor
        public ItemsSearch()
        {
            this.InitializeComponent();
            // The view model is assigned before DataContext so that the XAML bindings resolve
            // against it.
            this.Vm = ViewModelFactory.GetItemDetailsViewModel();
            DataContext = Vm;

            this.Loaded += ItemsSearch_Loaded;

            this.Closing += ItemsSearch_Closing;

            this.Activated += ItemsSearch_Activated;

            this.KeyDown += ItemsSearch_KeyDown;
        }

        void ItemsSearch_Activated(object sender, EventArgs e)
        {
            // Every activation goes back to the first tab, so btnSelect_Click takes its grid path
            // unless the user switches tabs.
            this.tbProductDetails.SelectedIndex = 0;
            FocusSearchPanel(tableView);
        }

        void ItemsSearch_Closing(object sender, CancelEventArgs e)
        {
            // Clearing the grid selection makes the next opening start with no selection; the
            // SelectedItem id is kept so the caller can read it after Close returns.
            this.grdItems.SelectedItem = null;
            this.Hide();
            // Cancelling the close keeps the window alive for reuse through Instance.
            e.Cancel = true;
        }

        void ItemsSearch_Loaded(object sender, RoutedEventArgs e)
        {
            this.Language = XmlLanguage.GetLanguage(CultureInfo.CurrentCulture.IetfLanguageTag);
            if (Vm.enableMRP)
            {
                // The MRP column is only ever shown here; when enableMRP is false it stays as the
                // XAML defines it.
                grdItems.Columns["MRP"].Visible = true;
            }
            FocusSearchPanel(tableView);
        }

        void FocusSearchPanel(DataViewBase view)
        {
            // If the search control already exists it gets focus; otherwise the search panel is
            // opened first.
            if (view.SearchControl != null)
            {
                view.SearchControl.Focus();
            }
            else
            {
                view.ShowSearchPanel(true);
            }
        }

        private long _SelectedItem;
        public long SelectedItem
        {
            get { return _SelectedItem; }
            set { _SelectedItem = value; }
        }

        private async void ItemsSearch_KeyDown(object sender, System.Windows.Input.KeyEventArgs e)
        {
            if (e.Key == Key.Escape)
            {
                // Close goes through ItemsSearch_Closing, so Escape hides the window.
                this.Close();
            }
            if (e.Key == Key.F && (Keyboard.Modifiers & ModifierKeys.Control) == ModifierKeys.Control)
            {
                FocusSearchPanel(grdItems.View);
            }
            if (e.Key == Key.F5 && (Keyboard.Modifiers & ModifierKeys.Control) == ModifierKeys.Control)
            {
                // The view model reload, the custom column setup and the new ItemsSource from
                // GetAllItems(false) run in that order before the grid is refreshed.
                UiHelper.BeginBusyCheck();
                Vm.LoadAllItems();
                LoadCustomfieldCombo();
                this.dspLinqItemSource.ItemsSource = ServiceFactory.Inventory.GetAllItems(false);
                this.dspLinqItemSource.Refresh();
                this.dspLinqItemSource.UpdateLayout();
                this.grdItems.RefreshData();
                this.grdItems.UpdateLayout();
            }
        }

        void grdItems_Loaded(object sender, RoutedEventArgs e)
        {
            // The price column starts hidden. For example, 80 visible rows show it and fill 80
            // prices, while 150 rows leave it hidden with no lookups.
            grdItems.Columns["Unit_price"].Visible = false;
            try
            {
                if (grdItems.VisibleRowCount <= 100)
                {
                    grdItems.Columns["Unit_price"].Visible = true;
                    List<Items> objItems = new List<Items>();
                    // Rows are copied into a list first, so the background task works on the items
                    // and does not read the grid.
                    for (int i = 0; i < grdItems.VisibleRowCount; i++)
                    {
                        objItems.Add(grdItems.GetRow(grdItems.GetRowHandleByVisibleIndex(i)) as Items);
                    }
                    try
                    {
                        // The task is not awaited, so prices fill in after this handler returns;
                        // the catch here only covers starting the task.
                        Task.Factory.StartNew(() => FillListPrice(objItems));
                    }
                    catch
                    {
                    }
                }
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Shows the custom field columns with their captions
        /// </summary>
        void LoadCustomfieldCombo()
        {
            if (Vm.CustomfieldItemsColl == null)
            {
                // Custom field definitions are loaded on demand when the view model has none yet.
                Vm.LoadPageLoad();
            }

            foreach (Business.Data.Custom_field_master CustomfieldSet in Vm.CustomfieldItemsColl)
            {
                // Cm_cnt values 3 to 7 map to the columns custom_combo_value3 to 7, and other
                // values are skipped. For example, Cm_cnt 5 named Color shows custom_combo_value5
                // with the header Color.
                if (CustomfieldSet.Cm_cnt == 3)
                {
                    ShowColumn("custom_combo_value3", CustomfieldSet.Cm_name);
                }
                if (CustomfieldSet.Cm_cnt == 4)
                {
                    ShowColumn("custom_combo_value4", CustomfieldSet.Cm_name);
                }
                if (CustomfieldSet.Cm_cnt == 5)
                {
                    ShowColumn("custom_combo_value5", CustomfieldSet.Cm_name);
                }
                if (CustomfieldSet.Cm_cnt == 6)
                {
                    ShowColumn("custom_combo_value6", CustomfieldSet.Cm_name);
                }
                if (CustomfieldSet.Cm_cnt == 7)
                {
                    ShowColumn("custom_combo_value7", CustomfieldSet.Cm_name);
                }
            }

            // Extra_info is shown only when system parameter 1 converts to the integer 1.
            if (Convert.ToInt32(Utility.Instance.GetSystemParameterValue(1)) == 1)
            {
                ShowColumn("Extra_info", "Additional Info");
            }
        }

        void ShowColumn(string fieldName, object header)
        {
            // fieldName must name a column that exists in grdItems, or the lines below have no
            // column to set.
            GridColumn column = grdItems.Columns[fieldName];
            column.Visible = true;
            column.ShowInColumnChooser = true;
            column.Header = header;
        }

        private void FillListPrice(List<Items> objItems)
        {

            if (objItems == null)
                return;
            try
            {
                // Each iteration writes only its own item, so the price lookups can run at the
                // same time.
                System.Threading.Tasks.Parallel.ForEach(objItems, o =>
                {
                    // Price is reset to 0 first, so service and bundle items end at 0 rather than
                    // keeping an old price.
                    o.Unit_price = 0;

                    if (o.Item_type == (Int32)CommonData.ItemType.Service ||
                        o.Item_type == (Int32)CommonData.ItemType.Bundle)
                    {
                        return;
                    }

                    // The price comes from the stock lookup for the view model's current customer
                    // with the "Sales" argument.
                    o.Unit_price = RepositoryServiceRouter.Instance.GetStockByQty(Vm.CurrentCustomer, o, "Sales");
                });
            }
            catch (Exception)
            {

            }
        }

        public void SelectandClose()
        {
            if (grdItems.SelectedItem != null)
            {
                // The id is stored before Close, which hides the window, so the caller reads it
                // once the window is gone.
                this.SelectedItem = ((Business.Data.Items)this.grdItems.SelectedItem).Searchable_Item_id;
                this.Close();
            }
        }

        public void Dispose()
        {
        }
        /// <summary>
        /// Close ItemsSearch if any item Double Clicked
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        void grdItems_PreviewMouseDoubleClick(object sender, System.Windows.Input.MouseButtonEventArgs e)
        {
            if (this.grdItems.SelectedItem != null)
            {
                SelectandClose();
            }
        }
        private void NameGrid_KeyUp(object sender, System.Windows.Input.KeyEventArgs e)
        {
            // Only Enter is handled; other keys fall through untouched.
            if (e.Key != Key.Enter)
            {
                return;
            }

            if (this.grdItems.SelectedItem != null)
            {
                SelectandClose();
                e.Handled = true;
            }
            else
            {
                // With no selection, Enter moves focus to the first row, so a second Enter selects
                // it.
                tableView.FocusedRowHandle = 0;
                this.grdItems.View.Focus();
            }
        }

        void btnSelect_Click(object sender, RoutedEventArgs e)
        {
            // Tab 0 holds the item grid. On the other tab, a selected bundle closes the window
            // without changing SelectedItem.
            if (this.tbProductDetails.SelectedIndex == 0)
            {
                if (this.grdItems.SelectedItem != null)
                {
                    SelectandClose();
                }
            }
            else if (this.Vm.SelectedBundle != null)
            {
                this.Close();
            }
        }

        void tbProductDetails_SelectionChanged(object sender, DevExpress.Xpf.Core.TabControlSelectionChangedEventArgs e)
        {
            if (this.tbProductDetails.SelectedIndex == 1)
            {
                // Bundles are loaded again each time the second tab is selected.
                this.Vm.LoadProductsBundle();
            }
        }
    }
}
