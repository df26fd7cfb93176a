/*
 * Code-behind for a themed window that binds its controls to a purchase view model taken from
 * ViewModelFactory. Button clicks are routed by the sender's Name to close the window, save system
 * parameters after a prompt, or replace an old invoice number with a new one for the selected
 * trader.
 */
using DevExpress.Xpf.Core;
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using InventoryPlus.ViewModel;


namespace InventoryPlus.Views
{
    /// <summary>
    /// Interaction logic for PurchaseOptions.xaml
    /// </summary>
    public partial class Purchase_Options : ThemedWindow
    {
        public PurchaseViewModel Vm { get; private set; }

        public Purchase_Options()
        {

            InitializeComponent();
            Vm = ViewModelFactory.GetPurchaseViewModel();
            // Set after InitializeComponent so the XAML bindings resolve against Vm.
            this.DataContext = Vm;


        }

        protected override void OnKeyDown(KeyEventArgs e)
        {

            if (e.Key == Key.Escape)
                this.Close();


            // Base handling still runs after Escape so other key processing is kept.
            base.OnKeyDown(e);

        }

        /// <summary>
        /// One handler serves several buttons; the checks are separate ifs matched on the button's
        /// Name.
        /// </summary>
        private async void button_Click(object sender, RoutedEventArgs e)
        {
            Button btn = sender as Button;

            if (btn.Name == "btnCancel")
                this.Close();

            if (btn.Name == "btnPrintPreview")
            {
                if ((MessageBox.Show(Languages.Text.Msg_SavePrintOption, Languages.Text.NLog_Caption, MessageBoxButton.YesNo, MessageBoxImage.Question)== MessageBoxResult.Yes)) {
                    ViewModelFactory.GetSettingsViewModel().SaveSystemParameter();

                    MessageBox.Show(Languages.Text.Msg_SavedSuccessfully, Nlogger.Caption, MessageBoxButton.OK);


                }

            }

            if (btn.Name == "Save")
            {
                // Appending "" turns a null Text into an empty string, so Length is safe; a trader
                // and both invoice numbers are required.
                if (cmbTrader.SelectedIndex >= 0 && ((txtOldInvoiceNo.Text + "").Length > 0) && ((txtNewInvoiceNo.Text + "").Length > 0))
                {
                    if ((MessageBox.Show(PlugInProperties.Language.Msg_AreYouReplacePrevioujsinvoiceno + " " + txtOldInvoiceNo.Text, Languages.Text.NLog_Caption, MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.Yes))
                    {
                        // SelectedValue is converted to an int and sent with Vm.PurchaseType.
                        await Vm.RenamePurchaseNo(Convert.ToInt32(cmbTrader.SelectedValue), txtOldInvoiceNo.Text, txtNewInvoiceNo.Text, Vm.PurchaseType);

                        MessageBox.Show(Languages.Text.Msg_SavedSuccessfully, Nlogger.Caption, MessageBoxButton.OK);
                    }

                }
            }

        }

        private async void cmbBillTemplate_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            // Rebuilds the report layout whenever the bill template selection changes.
            await Vm.BuildReportLayoutAsync();
        }
    }
}
