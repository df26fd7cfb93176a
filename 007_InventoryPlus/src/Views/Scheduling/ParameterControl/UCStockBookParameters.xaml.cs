/*
 * A user control that sets both date editors to 1 once loaded and reports its parameters as an
 * empty string.
 */
using System.Windows;
using System.Windows.Controls;

namespace InventoryPlus.Views.Scheduling.ParameterControl
{
    /// <summary>
    /// Interaction logic for UCStockBookParameters.xaml
    /// </summary>
    public partial class UCStockBookParameters : UserControl
    {
        public UCStockBookParameters()
        {
            this.InitializeComponent();
            // The defaults are applied on Loaded, after the named XAML elements exist.
            Loaded += OnControlLoaded;
        }

        private void OnControlLoaded(object sender, RoutedEventArgs e)
        {
            txtFromDate.EditValue = 1;
            txtToDate.EditValue = 1;
        }

        public string GetParameters()
        {
            return string.Empty;
        }
    }
}
