/*
 * Lets the user pick one sales invoice from a grid filled with the SalesInvoice list.
 * Double-clicking the current row stores it in SelectedInvoice and closes the window with
 * DialogResult true. Escape closes it with DialogResult false and leaves SelectedInvoice as it
 * was.
 */
using DevExpress.Xpf.Core;
using DevExpress.Xpf.Editors.Helpers;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using InventoryPlus.ViewModel;
using Business.Data;

namespace InventoryPlus.Views.Sales
{
    /// <summary>
    /// Interaction logic for SelectItemSalesRate.xaml
    /// </summary>
    public partial class SelectItemSalesRate : ThemedWindow
    {
        public List<Sales_invoice> SalesInvoice;
        public Sales_invoice SelectedInvoice;

        public SelectItemSalesRate()
        {
            InitializeComponent();
            this.Loaded += (sender, e) =>
            {
                this.Focusable = true;
                DataContext = ViewModelLocator.Instance.Main.SalesViewModel;
                // This runs on Loaded, so the caller must set SalesInvoice after construction but
                // before showing the window; a null list leaves the grid empty.
                grdItemSales.ItemsSource = SalesInvoice;
                this.KeyDown += ExitFormEscape;
            };
        }
        public void DisplaySalesBatchList()
        {
            grdItemSales.Visibility = Visibility.Hidden;
        }

        private void ExitFormEscape(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Escape)
            {
                this.DialogResult = false;
                this.Close();
            }
        }

        public SalesViewModel Vm => (SalesViewModel)DataContext;

        private void ExitForm()
        {
            this.DialogResult = true;
            this.Close();
        }
        private void tableView_MouseDoubleClick(object sender, MouseButtonEventArgs e)
        {

            var tableView = grdItemSales.CurrentItem;
            // With no current row, the dialog stays open.
            if (tableView == null)
                return;
            SelectedInvoice = grdItemSales.CurrentItem as Sales_invoice;
            ExitForm();
        }
    }
}
