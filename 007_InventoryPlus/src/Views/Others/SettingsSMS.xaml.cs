/*
 * Edits the SMS gateway settings held by the settings view model, which is the DataContext for the
 * window's bindings. On load, an empty settings object marked active is supplied when none exists,
 * so the bindings have something to edit. Buttons are told apart by their Tag. One saves the
 * trimmed credentials and header through the view model, another sends a test message to the
 * number typed in, and the placeholder buttons add a token to the bill or receipt message
 * templates.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using InventoryPlus.Service;
using InventoryPlus.Library;
using InventoryPlus.ViewModel;
using Business.Data;
using Dapper;
using NLog;
using DevExpress.Xpf.Core;
using DevExpress.Xpf.Grid;
using DevExpress.Spreadsheet;
using DevExpress.Printing;
using DevExpress.Pdf.OpenTypeFonts;
using InvPlusDBProvider;
using System.Data.SqlClient;
using DevExpress.Xpf.Editors;

namespace InventoryPlus.Views.Others
{
    /// <summary>
    /// Interaction logic for SettingsSMS.xaml
    /// </summary>
    public partial class SettingsSMS : ThemedWindow
    {

        public SettingsViewModel Vm { get; private set; }

        public SettingsSMS()
        {
            InitializeComponent();

            this.Vm = ViewModelFactory.GetSettingsViewModel();
            this.DataContext = Vm;

            this.Loaded += (sender, e) =>
            {


                // Created only when the view model has no settings yet; existing settings are left
                // as loaded.
                if (Vm.SMSSettings == null)
                {
                    
                    SMS_Settings s = new SMS_Settings();
                    s.SetIsActive(true);
                    Vm.SMSSettings = s;
                }

            };



        }

        private void btnAction_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            var fromButton = sender as Button;

            if (fromButton.Tag.ToString() == "btnTestConnection")
            {
                TestSMSServer();
            }

            // A Tag matching neither name does nothing.
            var isSave = fromButton.Tag.ToString() == "btnSave";

            if (isSave == true)
            {

                // Plugin name, user, header name and password are trimmed before saving, so stray
                // spaces are not stored.
                Vm.SMSSettings.SetPluginName(Vm.SMSSettings.GetPluginName().Trim());
                Vm.SMSSettings.SetPluginUser(Vm.SMSSettings.GetPluginUser().Trim());
                Vm.SMSSettings.SetHeaderName(Vm.SMSSettings.GetHeaderName().Trim());
                Vm.SMSSettings.SetPluginPassword(Vm.SMSSettings.GetPluginPassword().Trim());

                Vm.SaveSMSSettings();

                MessageBox.Show(StaticHolder209.GetMessage(), AppTitleProvider.GetTitle(), MessageBoxButton.OK, MessageBoxImage.Information);
            }
        }

        private void TestSMSServer()
        {

            var testNumber = txtTestSMS.EditValue;

            // A null or empty number returns silently without sending.
            if (testNumber == null)
                return;

            if (string.IsNullOrEmpty(txtTestSMS.EditValue.ToString()) == true)
                return;

            // The on-screen settings, which need not be saved yet, are placed in the master-data
            // cache before the test message is sent.
            InventoryPlus.Service.ServiceFactory.MasterData.UpdateSMSSettingsInCache(Vm.SMSSettings);

            InventoryPlus.Library.SMSUtility.SendSMS("Test SMS", txtTestSMS.EditValue.ToString());

            MessageBox.Show("Test SMS sent to " + txtTestSMS.EditValue.ToString(), AppTitleProvider.GetTitle(), MessageBoxButton.OK, MessageBoxImage.Information);

        }

        private void btnClose_Click(object sender, RoutedEventArgs e)
        {
            this.Close();
        }

               

        private void btnPlaceHolder_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            var fromButton = sender as Button;

            // The placeholder is appended to the message text, not inserted at the cursor.
            if (fromButton.Tag.ToString() == "PlaceHolderBill")
            {
                // Each click appends again, so repeated clicks add the token more than once; both
                // buttons add the same token.
                txtSalesBillMessage.Text += ", @code";
            }

            if (fromButton.Tag.ToString() == "PlaceHolderReceipt")
            {
                txtReceiptlMessage.Text += ", @code";
            }
            
        }

    }
}
