/*
 * Scheduling parameter panel whose whole output is the day count chosen in one combo box, returned
 * as a string.
 */
using LocalResources;
using System.Windows;
using System.Windows.Controls;

namespace InventoryPlus.Views.Scheduling.ParameterControl
{
    /// <summary>
    /// Interaction logic for UCExpireItemsParameters.xaml
    /// </summary>
    public partial class UCExpireItemsParameters : UserControl
    {
        public UCExpireItemsParameters()
        {
            InitializeComponent();
            Loaded += UCExpireItemsParameters_Loaded;
        }

        private void UCExpireItemsParameters_Loaded(object sender, RoutedEventArgs e) { }

        public string GetParameters()
        {
            // The integer read by the helper is only converted with ToString, so the parameter
            // string is just that number, for example "30".
            var nDays = LocalResources.CommonHelper.ComboBoxEditHelper.GetValueInt(cmbDays);
            return nDays.ToString();

        }

    }
}
