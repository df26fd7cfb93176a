/*
 * Shows the total weight of the sales invoice lines and turns a making-charge rate into the sales
 * header's making charge. On load it sums each line's Weight text into the label. If the header
 * has no making charge yet, it writes the total weight into the making-charge editor with
 * updateField set, so the change handler ignores that write. Later edits of that editor multiply
 * the rate by the label's total and recalculate the invoice totals.
 */
using DevExpress.Xpf.Accordion;
using System.Windows;
using System.Windows.Controls;
using DevExpress.Xpf.Editors;

namespace InventoryPlus.Views.CustomControl
{
    /// <summary>
    /// Interaction logic for UCSalesDetailsJewellery.xaml
    /// </summary>
    public partial class UCSalesDetailsJewellery : UserControl
    {
        private bool _updateField = false;
        public bool updateField
        {
            get { return _updateField; }
            set { _updateField = value; }
        }
        public UCSalesDetailsJewellery()
        {
            InitializeComponent();
            Loaded += UCSalesDetailsJewellery_Loaded;
        }
        private void UCSalesDetailsJewellery_Loaded(object sender, RoutedEventArgs e)
        {
            decimal totalWeight = 0;
            if (this.Vm.SalesInvoice != null)
            {
                foreach (var product in this.Vm.SalesInvoice)
                {
                    if (!string.IsNullOrEmpty(product.Weight))
                    {
                        decimal weight = 0;
                        // Text that does not parse adds 0, since TryParse leaves weight at 0 on
                        // failure; for example, "2.5" and "1.5" give 4.0.
                        decimal.TryParse(product.Weight, out weight);
                        totalWeight += weight;
                    }
                }
                this.lblTotalWeight.Content = totalWeight.ToString();
            }
            if (Vm.SelectedSalesHeader.MakingCharge.GetValueOrDefault() == 0 && totalWeight != 0)
            {
                updateField = true;
                this.txtMakingCharge.EditValue = Vm.SelectedSalesHeader.MakingCharge.GetValueOrDefault() + totalWeight;
                updateField = false;
            }
        }
        /// <summary>
        /// Read from DataContext on each access; a DataContext of any other type makes the cast
        /// throw.
        /// </summary>
        public InventoryPlus.ViewModel.SalesViewModel Vm
        {
            get
            {
                return (InventoryPlus.ViewModel.SalesViewModel)this.DataContext;
            }
        }
        private void txtMakingCharge_EditValueChanged(object sender, DevExpress.Xpf.Editors.EditValueChangedEventArgs e)
        {
            if (!this.IsLoaded)
            {
                return;
            }
            if (updateField)
                return;
            decimal totalWeight = 0;
            // The total is parsed back from the label text set at load; for example, a total of 4
            // and a rate of 3 give a making charge of 12.
            decimal.TryParse(lblTotalWeight.Content.ToString(), out totalWeight);
            Vm.SelectedSalesHeader.MakingCharge = totalWeight * txtMakingCharge.Value;
            Vm.CalcualteTotalAmount();
        }
        private void SpinEdit_EditValueChanged(object sender, EditValueChangedEventArgs e)
        {
            if (!this.IsLoaded)
            {
                return;
            }
            // Other spin edits only trigger a recalculation of the totals, and only once the
            // control is loaded.
            this.Vm.CalcualteTotalAmount();
        }
    }
}
