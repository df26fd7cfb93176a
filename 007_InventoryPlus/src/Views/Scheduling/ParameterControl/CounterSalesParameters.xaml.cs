/*
 * Scheduling parameter panel that presets its two date fields to 1 when loaded and reports a
 * single checkbox option as a comma-separated string.
 */
using System.Windows;
using System.Windows.Controls;

namespace InventoryPlus.Views.Scheduling.ParameterControl
{
    /// <summary>
    /// Interaction logic for CounterSalesParameters.xaml
    /// </summary>
    public partial class CounterSalesParameters : UserControl
    {

        public CounterSalesParameters()
        {
            InitializeComponent();
            Loaded += CounterSalesParameters_Loaded;
        }

   
        private void CounterSalesParameters_Loaded(object sender, RoutedEventArgs e)
        {
            txtFromDate.EditValue = 1;
            txtToDate.EditValue = 1;
        }


        #region GetParameter

        public string GetParameters()
        {
            // When checked this returns "IncludeDifferenceInSchedule,True", because the nullable
            // IsChecked is concatenated as True; unchecked or indeterminate returns an empty
            // string.
            return chkIncludeDifferenceInvoiceInSchedule.IsChecked==true? "IncludeDifferenceInSchedule,"+ chkIncludeDifferenceInvoiceInSchedule.IsChecked:"";
        }
        #endregion

     
    }
}
