/*
 * Shows and checks the payment rows of the sales header selected in the shared SalesViewModel. On
 * load it binds to that view model, adds a sum total for the Amount column, shows the balance, and
 * opens the first Amount cell for editing when all existing payments are zero. Each cell change
 * recomputes the balance label. For a new Cash sale, payments whose total differs from the header
 * amount are rejected. Escape or a button captioned Close shuts the window.
 */
using DevExpress.Data;
using DevExpress.Xpf.Core;
using DevExpress.Xpf.Grid;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Input;
using System.Windows.Controls;
using InventoryPlus.ViewModel;
using Business.Data;

namespace InventoryPlus.Views.Sales
{
    /// <summary>
    /// Interaction logic for SalesPaymentDlg.xaml
    /// </summary>
    public partial class SalesPaymentDlg : ThemedWindow
    {
        public List<Sales_header> SalesDetail;
        /// <summary>
        /// Only usable after the Loaded handler sets DataContext; before that the cast yields null
        /// and any member reading Vm would throw.
        /// </summary>
        public SalesViewModel Vm => (SalesViewModel)DataContext;

        public SalesPaymentDlg()
        {
            InitializeComponent();
            this.Loaded += (sender, e) =>
            {
                this.Focusable = true;
                DataContext = ViewModelLocator.Instance.Main.SalesViewModel;
                this.KeyDown += ExitFormEscape;
                grdPaymentMode.TotalSummary.Add(new GridSummaryItem { SummaryType = SummaryItemType.Sum, FieldName = "Amount", DisplayFormat = "{0}" });
                DisplayBalance();
                // Count() > 0 stops this from firing when there are no payment rows; row handle 0
                // is the grid's first data row.
                if (Vm.SelectedSalesHeader.SalesPaymentDetails.Count() > 0 && Vm.SelectedSalesHeader.SalesPaymentDetails.Sum(s => s.Amount ?? 0) == 0)
                    InitiateGridValidation(0, "Amount");
            };
        }

        private void ExitFormEscape(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Escape)
                this.Close();
        }
        private void ExitForm(object sender, RoutedEventArgs e)
        {
            Button btn = sender as Button;
            if (btn.Content.Equals("Close"))
                this.Close();
            else
                return;
        }
        private void btnCopyBranch(object sender, RoutedEventArgs e)
        {
        }
        private void PaymentValueChanged(object sender, CellValueChangedEventArgs e)
        {
            // Marks the change handled while a new Cash sale's payments do not add up to the
            // header amount.
            if (!Vm.IsEdit && Vm.PaymentType == "Cash" && Vm.SelectedSalesHeader.SalesPaymentDetails.Sum(s => s.Amount ?? 0) != (Vm.SelectedSalesHeader.Amount ?? 0))
            {
                e.Handled = true;
            }
        }
        private void PaymentChanged(object sender, CellValueChangedEventArgs e)
        {
            DisplayBalance();
        }
        private void DisplayBalance()
        {
            lblBalance.Content = GetPaymentBalance();
        }
        private void InitiateGridValidation(int row, string col)
        {
            grdPaymentMode.Focus();
            grdPaymentMode.CurrentColumn = grdPaymentMode.Columns[col];
            grdPaymentMode.View.FocusedRowHandle = row;
            grdPaymentMode.View.ShowEditor(true);
        }
        private void PaymentValidate(object sender, GridCellValidationEventArgs e)
        {
            bool isAmountCell = e.Column != null && e.Column.FieldName == "Amount";
            // The edited Amount cell's pending value replaces that row's stored Amount. For
            // example, with a header of 100 and rows of 40 and 60, editing 60 to 50 gives 90,
            // which is not 100, so the cell is invalid.
            if (!Vm.IsEdit && Vm.PaymentType == "Cash" && Vm.SelectedSalesHeader.SalesPaymentDetails.Sum(s => (isAmountCell && ReferenceEquals(s, e.Row)) ? Convert.ToDecimal(e.Value) : (s.Amount ?? 0)) != (Vm.SelectedSalesHeader.Amount ?? 0))
            {
                e.ErrorContent = "Payment Amount must be equal to Total Vm.Amount.";
                e.IsValid = false;
            }
        }
        public decimal GetPaymentBalance()
        {
            decimal amount = Vm.SelectedSalesHeader.Amount ?? 0;
            // Change given back is subtracted from each payment. For example, a 100 header with
            // payments 80 and 30, where the 30 gave 10 change, gives 100 - (80 + 20) = 0.
            return (amount - Vm.SelectedSalesHeader.SalesPaymentDetails.Sum(s => (s.Amount ?? 0) - (s.ChangeTheBalance ?? 0)));
        }
    }
}
