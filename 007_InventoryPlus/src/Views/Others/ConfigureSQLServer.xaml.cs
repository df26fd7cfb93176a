/*
 * Collects SQL Server connection details in a wizard window, tests them against the database and,
 * on finish, registers a company with that connection. The test handler writes the new connection
 * string onto the shared InvPlusDbHelper instance and runs a query; success enables the wizard's
 * Next button, failure restores the previous string. Leaving the first page disables Next again,
 * so a later page cannot be passed until a test succeeds. Finish reads whatever string the helper
 * holds at that moment.
 */
using Business.Data;
using Dapper;
using DevExpress.Xpf.Controls;
using DevExpress.Xpf.Core;
using InventoryPlus.Library;
using InventoryPlus.ViewModel;
using System;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using Localization = InventoryPlus.Library.Localization;


namespace InventoryPlus.Views.Others
{
    /// <summary>
    /// Interaction logic for ConfigureSQLServer.xaml
    /// </summary>
    public partial class ConfigureSQLServer : ThemedWindow
    {
        public ConfigureSQLServer()
        {
            InitializeComponent();
            this.Loaded += Window_Loaded;
            this.Vm = ViewModelFactory.GetMainViewModel();
            this.DataContext = this.Vm;
        }

        public MainViewModel Vm { get; private set; }

        private void Window_Loaded(object sender, System.Windows.RoutedEventArgs e)
        {
            // Attached here rather than in the constructor, so the wizard events are handled only
            // once the window has loaded.
            wizard.Finish += Wizard_Finish;
            wizard.Next += Wizard_Next;
        }

        private void Wizard_Next(object sender, System.ComponentModel.CancelEventArgs e)
        {
            // Moving off the first page turns Next off; a successful connection test is what turns
            // it back on.
            if (wizard.SelectedPageIndex == 0)
            {
                wizard.IsNextButtonEnabled = false;
            }
        }

        private void Wizard_Finish(object sender, System.ComponentModel.CancelEventArgs e)
        {
            // Utility gets the tested string before AddCompany runs, and both read it from the
            // helper.
            Utility.Instance.ConnectionString = InvPlusDbHelper.Instance.ConnectionString;
            this.Vm.AddCompany(InvPlusDbHelper.Instance.ConnectionString);
            this.DialogResult = true;
            this.Close();
        }

        private void btnTestConnection_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            wizard.IsNextButtonEnabled = false;
            // Kept so the catch block can undo the change to the shared helper.
            var previousConnectionString = InvPlusDbHelper.Instance.ConnectionString;
            try
            {
                ReportLoader.ClearLoadedReport(InvPlusDbHelper.Instance);
                // The connection string is replaced on the shared helper before the query runs; a
                // failed test puts the previous string back.
                InvPlusDbHelper.Instance.ConnectionString = InvPlusDbHelper.Instance.CreateConnectionString(this.txtSQLServerName.GetValue(), this.txtDatabaseName.GetValue(), this.txtSQLUserName.GetValue(), this.txtSQLPassword.GetValue());
                // The result is discarded; the query exists to prove the connection opens and the
                // statement executes.
                InvPlusDbHelper.Instance.CreateDbConnection().Query<Users>(ResourceTable.GetString(8575)).ToList();
                wizard.IsNextButtonEnabled = true;
                Library.Utility.ShowMessageBar(Localization.WelcomeSmallCaseMsgCaption(), Localization.TestConnectionSucceed(), MessageBoxButton.OK, MessageBoxImage.Information);
            }
            catch (Exception ex)
            {
                InvPlusDbHelper.Instance.ConnectionString = previousConnectionString;
                Library.Utility.ShowMessageBar(string.Concat(Localization.ErrMsg, Environment.NewLine, ex.Message), Localization.ErrMsgCaption(), MessageBoxButton.OK, MessageBoxImage.Error);
            }
        }
    }
}
