/*
 * Opens a company database when the main window starts and runs the shutdown work when it closes.
 * CheckAndOpenDatabase chooses a path from InvPlusDbHelper.Instance.DatabaseType: a recent
 * company, the server open dialog, SQL Server configuration, or a local company file. The Closing
 * handler uses the isLoaded field to tell the first close request from the one it queues itself
 * after the server backup. PreFlightNetworkShareAndBackup and OpenCompanyFromFileAsync both set
 * the shared ConfigPath before the rest of the open sequence continues.
 */
using DevExpress.Mvvm;
using DevExpress.Xpf.Core;
using InventoryPlus.Library;
using InventoryPlus.Properties;
using InventoryPlus.Views;
using InventoryPlus.Views.Accounts;
using InventoryPlus.Views.Others;
using System;
using System.ComponentModel;
using System.Configuration;
using System.Diagnostics.CodeAnalysis;
using System.Threading;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;

namespace InventoryPlus
{
    /// <summary>
    /// Interaction logic for MainWindow.xaml
    /// </summary>
    public partial class MainWindow : DevExpress.Xpf.Ribbon.DXRibbonWindow
    {
        #region Initial Loadings

        /// <summary>
        /// Opens the company from the recent list or logs in, then sets up the menus for the connection type.
        /// </summary>
        public async Task CheckAndOpenDatabase()
        {
            // When the recent-list open succeeds, login uses the ConfigPath that call left set,
            // and the method returns without running the menu setup below.
            if (await this.ViewModel.OpenCompanyConnectionFromRecentListAsync())
            {
                await this.OpenCompanyAndLoginAsync(InvPlusDbHelper.Instance.ConfigPath);
                return;
            }

            // ValidateMenu runs first, so the connection-specific menu settings that follow
            // override whatever it set.
            this.ValidateMenu();

            // Both sides are cast to int, so this compares the underlying values of two separate
            // enum types.
            if ((int)InvPlusDbHelper.Instance.DatabaseType == (int)AppConnectionSources.READ_FROM_WCFSERVER)
            {
                this.mnuCreateNewCompany.IsEnabled = true;
                this.CloseOpenWindows();
                // When discovery endpoints exist and CanCloseWindowAsync returns true, the method
                // returns before the open-company dialog is created.
                if (Utility.Instance.DiscoveryEndpoints != null && await this.CanCloseWindowAsync())
                    return;

                var dlgOpenCompany = new CompanyOpen();
                dlgOpenCompany.ShowInTaskbar = true;
                dlgOpenCompany.Owner = this;
                // Show is not modal, so CheckAndOpenDatabase returns while the dialog is still
                // open, and the Closed handler continues the open later.
                dlgOpenCompany.Show();
                //and the closing event
                dlgOpenCompany.Closed += async (a, f) =>
                {
                    // Logs in with the company chosen in the dialog's combo box, then runs
                    // ValidateMenu again after that login.
                    await OpenCompanyAndLoginAsync(dlgOpenCompany.cboCompanyName.EditValue.ToString());
                    this.ValidateMenu();
                };
            }
            else if ((int)InvPlusDbHelper.Instance.DatabaseType == (int)AppConnectionSources.READ_FROM_SQLSERVER)
            {
                // On a SQL Server connection, only the open-from-server menu entry stays visible.
                this.mnuCreateNewCompany.IsVisible = false;
                this.mnuOpenCompany.IsVisible = false;
                this.mnuOpenCompanyFromServer.IsVisible = true;
                // The connection string is looked up by a name taken from the resource table. When
                // it is absent, the configuration dialog opens, and any result other than true
                // (false or null) runs RunSplash with no log action.
                if (ConfigurationManager.ConnectionStrings[ResourceTable.GetString(38701)] == null)
                {
                    var ret = new ConfigureSQLServer().ShowDialog();
                    if (ret != true)
                        AppStartup.RunSplash(null);
                }
            }
            // A company file on this machine, none recent: a new company is created (from Initial.idb), or, when that
            // dialog is cancelled, an existing company file is picked.
            else if (!await this.InitializeCompanyDB())
            {
                await this.OpenCompanyFromFileAsync();
            }
        }

        private async void InitializeMainWindow()
        {
            // Async void, so the caller does not wait. DataContext and the notification service
            // are set before the database check, which may open dialogs. Activation comes after
            // every awaited step, but the server dialog path returns before the user has chosen.
            KeyHandlingToggler.Toggle(this, false);
            this.DataContext = ViewModel;
            NotificationManager.Instance.NotificationService = this.AppNotificationService;
            StartupModeSwitch.Set(false);
            await this.CheckAndOpenDatabase();
            WindowActivator.Activate(this);
        }

        /// <summary>
        /// The handler is async void, so everything after the first await runs after Closing has
        /// returned. On a server connection the close is therefore cancelled before the backup is
        /// awaited, and the window is closed again once shutdown has finished; that second Closing
        /// (isLoaded already set) goes straight to OnWindowClosing.
        /// </summary>
        private async void MainWindow_Closing(object sender, CancelEventArgs e)
        {
            // This is the second Closing, raised by the Close call queued below.
            if (this.isLoaded)
            {
                this.OnWindowClosing(e);
                return;
            }
            SplashScreenManager splash = null;
            try
            {
                // The confirmation appears only when the frame content's string matches a resource
                // value. A Yes answer cancels the close. Any exception in this check is swallowed,
                // and closing carries on.
                if (this._mainFrame.Content != null && this._mainFrame.Content.ToString() == ResourceTable.GetString(38659)
                    && MessageBox.Show(Properties.Resources.CloseConfirmation, Properties.Resources.AppTitle, MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.Yes)
                {
                    e.Cancel = true;
                    return;
                }
            }
            catch
            {
            }

            UiHelper.BeginBusyCheck();
            // The busy splash's Status text is the only progress display. logAction writes into
            // it.
            splash = SplashScreenManager.Create(() => new WindowBusy(), new DXSplashScreenViewModel { Status = ResourceTable.GetString(38682) });
            splash.Show();
            try
            {
                Action<string> logAction = message => splash.ViewModel.Status = message;
                // This is set before any await, so the re-raised Closing reaches the isLoaded
                // branch above.
                this.isLoaded = true;
                if ((int)InvPlusDbHelper.Instance.DatabaseType == (int)AppConnectionSources.READ_FROM_WCFSERVER)
                {
                    // The window stays open until the backup below has finished.
                    e.Cancel = true;
                    try
                    {
                        // The share is disconnected only when a share URI is recorded.
                        if (!string.IsNullOrEmpty(NetworkShare.NetWorkShareURI))
                        {
                            logAction(ResourceTable.GetString(38770));
                            NetworkShare.DisconnectFromShare(NetworkShare.NetWorkShareURI, true);
                        }
                        logAction(ResourceTable.GetString(38739));
                        await BackupManager.Instance.RunBackupAsync(false, default(CancellationToken));
                        logAction(ResourceTable.GetString(38824));
                    }
                    catch (Exception ex)
                    {
                        // A failed disconnect or backup is logged and shown in the splash.
                        // Shutdown still continues.
                        Log.Error(ex, ResourceTable.GetString(38807));
                        try
                        {
                            logAction(ResourceTable.GetString(38853) + ex.Message);
                        }
                        catch
                        {
                        }
                    }
                }
                logAction(ResourceTable.GetString(38877));
                // RunSplash gets logAction, so its progress messages appear in the same busy
                // splash.
                AppStartup.RunSplash(logAction);
            }
            finally
            {
                try
                {
                    // Errors while closing the splash are ignored, so they cannot stop the close.
                    splash.Close();
                }
                catch
                {
                }
            }
            // A close held for the backup is made again once this handler has returned.
            if (e.Cancel)
            {
                // Queued on the dispatcher instead of called directly, so Close runs after this
                // handler has fully returned.
                this.Dispatcher.BeginInvoke(new Action(this.Close));
                return;
            }
            this.OnWindowClosing(e);
        }

        /// <summary>
        /// Prepare the network share for the database path and refresh the recent companies
        /// </summary>
        /// <param name="Path">The database path.</param>
        public async Task PreFlightNetworkShareAndBackup(string Path)
        {
            // IsBusy is set before any share or authentication work.
            this.ViewModel.IsBusy = true;
            if ((int)InvPlusDbHelper.Instance.DatabaseType == (int)AppConnectionSources.READ_FROM_WCFSERVER)
            {
                try
                {
                    // CanCloseWindowAsync is asked only when credentials are restored, the path is
                    // not the resource-defined special value, and reconnecting fails. If it
                    // returns false, the method ends before authentication. Exceptions here are
                    // swallowed.
                    if (NetworkShare.RestoreCredentials())
                        if (Path != ResourceTable.GetString(38456) && !NetworkShare.DisconnectAndConnect(Path, false))
                            if (!await this.CanCloseWindowAsync())
                                return;
                }
                catch
                {
                }
            }

            // Authentication and the ConfigPath assignment come after the share preparation.
            new UserAuthenticator().Authenticate();
            InvPlusDbHelper.Instance.ConfigPath = Path;
            Log.Debug(ResourceTable.GetString(38461) + Path);
            if ((int)InvPlusDbHelper.Instance.DatabaseType == (int)AppConnectionSources.READ_FROM_WCFSERVER)
            {
                if (Path != ResourceTable.GetString(38456))
                {
                    if (!string.IsNullOrEmpty(Utility.Instance.GetDiscoveryUrl()))
                    {
                        var discoveryUrl = Utility.Instance.GetDiscoveryUrl();
                        // A mismatch between the path and the discovery URL is only logged, and
                        // Path is still used.
                        if (!string.Equals(Path, discoveryUrl))
                            Log.Error(ResourceTable.GetString(38421) + Utility.Instance.GetDiscoveryUrl() + ResourceTable.GetString(38491) + Path);
                    }
                }
            }

            // new DateTime(1, 1, 1) is the same value as DateTime.MinValue.
            Settings.Default.lastBackUp = new DateTime(1, 1, 1);
            // LoginDate is copied from the saved lastLogin setting.
            Utility.Instance.LoginDate = Settings.Default.lastLogin;
            await this.RefreshRecentCompaniesAsync();
        }

        /// <summary>
        /// Lets the user pick a company database file, adds it and logs in.
        /// </summary>
        public async Task OpenCompanyFromFileAsync()
        {
            var dlg = new System.Windows.Forms.OpenFileDialog();
            dlg.Multiselect = false;
            dlg.Filter = ResourceTable.GetString(38560);
            dlg.Title = ResourceTable.GetString(38573);
            // GetDirectoryName returns the folder without a trailing separator, so the resource
            // suffix is appended as plain text and must supply its own.
            dlg.InitialDirectory = System.IO.Path.GetDirectoryName(System.Diagnostics.Process.GetCurrentProcess().MainModule.FileName) + ResourceTable.GetString(38571);
            // Cancelling the dialog returns before any state is changed.
            if (dlg.ShowDialog() != System.Windows.Forms.DialogResult.OK)
                return;

            UiHelper.BeginBusyCheck();
            string fileName = dlg.FileName;
            // Loaded reports and cached view models are cleared before ConfigPath switches to the
            // new file.
            ReportLoader.ClearLoadedReport(InvPlusDbHelper.Instance);
            global::InventoryPlus.ViewModel.ViewModelFactory.Cleanup();
            InvPlusDbHelper.Instance.ConfigPath = fileName;
            this.ViewModel.AddCompany(fileName);
            // This passes the ConfigPath assigned just above, which is the file the user picked.
            await this.OpenCompanyAndLoginAsync(InvPlusDbHelper.Instance.ConfigPath);
        }

        #endregion
    }

}
