/*
 * A view for a purchase order item that takes its view model from a factory and uses it as its
 * data context. When loaded, it sets the editability of the transaction date column and the
 * visibility of the location controls from view model flags, then preselects the location from
 * SelectedPurchaseInvoice. Later location choices are written back to that same invoice.
 * RefreshSplFields assigns the invoice as content to the special field controls. Pressing Escape
 * closes the view.
 */
using DevExpress.Spreadsheet;
using DevExpress.Xpf.Core;
using InventoryPlus.Library;
using InventoryPlus.ViewModel;
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using Business.Data;
using DevExpress.Xpf.Printing;

namespace InventoryPlus.Views
{
    /// <summary>
    /// Interaction logic for PurchaseOrderItem.xaml
    /// </summary>
    public partial class PurchaseOrderItem 
    {
        #region Properties

        PurchaseOrderViewModel _Vm;
        /// <summary>
        /// Must be assigned before the view loads, because the Loaded handler and SetLocation read
        /// it without a null check.
        /// </summary>
        public PO_invoice SelectedPurchaseInvoice;
        public PurchaseOrderViewModel Vm
        {
            get { return _Vm; }
            set { _Vm = value; }
        }

        #endregion

        #region Constructor

        public PurchaseOrderItem()
        {
            InitializeComponent();
            this.Vm = ViewModelFactory.GetPurchaseOrderViewModel();
            this.DataContext = this.Vm;
            // Layout changes wait for Loaded so the XAML controls exist and the caller has had a
            // chance to assign SelectedPurchaseInvoice.
            this.Loaded += PurchaseOrderItem_Loaded;
        }

        private void PurchaseOrderItem_Loaded(object sender, RoutedEventArgs e)
        {
            // The date column is made editable only when ReadOnlySeIArea is false; otherwise it
            // keeps its XAML setting.
            if (!Vm.ReadOnlySeIArea)
            {
                grdItemTransactions.Columns["thtd_Date"].ReadOnly = false;
            }
            if (!Vm.ShowLocationColumn)
            {
                cmbLocations.Visibility = Visibility.Collapsed;
            }
            if (!Vm.ShowLocationRow)
            {
                 lblLocations.Visibility = Visibility.Collapsed;
                // Collapsing only the label would leave an empty row, so the row height is also
                // set to zero.
                rowLocations.Height = new GridLength(0);
            }
            cmbLocations.SelectedItem = SelectedPurchaseInvoice.st_ID;
        }

        private Items lImt;
        public Items Item
        {
            get
            {
                return lImt;
            }
            set
            {
                this.lImt = value;
            }
        }


        #endregion

        protected override void OnKeyDown(KeyEventArgs e)
        {
            if (e.Key == Key.Escape)
            {
                Close();
            }
            // The key is still passed to the base class after Close, so normal key handling
            // continues.
            base.OnKeyDown(e);
        }

        private void SetLocation(object sender, SelectionChangedEventArgs e)
        {
            if (cmbLocations.SelectedItem != null)
            {
                // Selection changes raised before the view has loaded are ignored, so they cannot
                // overwrite the invoice's st_ID.
                if (this.IsLoaded)
                {
                    // The selected item must convert to an integer, such as a boxed int location
                    // ID.
                    SelectedPurchaseInvoice.st_ID = Convert.ToInt32(cmbLocations.SelectedItem);
                }
            }
        }
        public void RefreshSplFields()
        {
            txtFld1.Content = SelectedPurchaseInvoice;
            // Passes the custom purchase detail fields and the control name prefixes to the shared
            // utility for binding.
            InventoryPlus.Library.Utility.Instance.BindFieldControls(this.lcPanelField, this.Vm.CustomfieldPurchaseDetailsColl, "lblFld", "txtFld", "tabSplFld");
            txtFld3.Content = SelectedPurchaseInvoice;
            txtFld2.Content = SelectedPurchaseInvoice;
            txtFld5.Content = SelectedPurchaseInvoice;
            txtFld4.Content = SelectedPurchaseInvoice;
        }
    }
}
