/*
 * Runs the main window's start-up sequence and ends by showing the login window. The sequence
 * acquires a license, validates menus and closes dialogs this window owns. When the utility is not
 * dirty, it then migrates the database and refreshes data. It stops sync, runs scheduled reports
 * and reloads company details, logging any failure in that stage and carrying on. Plugin
 * configuration and license checks follow, and these may show a main plugin and return early, or
 * warn about the server setup and show the about dialog. ViewModel.IsBusy is raised at the start
 * and cleared at the end, with a few changes in between.
 */
using Business.Data;
using DevExpress.Xpf.Ribbon;
using System;
using System.Threading.Tasks;
using System.Windows;
using InventoryPlus.ViewModel;

using NLog;
using static NLog.LogManager;
using InventoryPlus.Views;
using DevExpress.Xpf.Printing;
using DevExpress.XtraPrinting;
using InventoryPlus.Library;

using InventoryPlus.Views.Accounts;
using DevExpress.XtraEditors;
using System.Diagnostics;
using System.Linq;
using System.Net.Sockets;

using InventoryPlusPlugIn;
using DevExpress.Xpf.Core;

namespace InventoryPlus
{
    /// <summary>
    /// Interaction logic for MainWindow.xaml
    /// </summary>
    public partial class MainWindow : DXRibbonWindow
    {
        /// <summary>
        /// Prepares the main window after start-up and opens the login window
        /// </summary>
        private async Task StartupAsync()
        {
            Log.Debug(ResourceTable.GetString(33513));

            ViewModel.IsBusy = true;

            Log.Debug("acquiring license");

            // The license is acquired before menu validation and before every IsLicenseValid check
            // further down.
            await Library.Utility.Instance.acquireLicense(this);

            Log.Debug("validating menus");

            ValidateMenu();

            if (OwnedWindows.Count > 0)
            {
                Log.Debug("closing active dialogs");

                // Each window owned by this one is closed, so no leftover dialog stays open while
                // start-up continues.
                foreach (System.Windows.Window dialog in OwnedWindows)
                {
                    dialog.Close();
                }
            }

            // An exception in this block is only logged, and start-up still goes on to plugin
            // configuration and the login window.
            try
            {
                // When IsDirty is true, migration and refresh are skipped and execution goes
                // straight to stopping sync.
                if (!Library.Utility.Instance.IsDirty)
                {
                    Log.Debug(ResourceTable.GetString(33138));

                    SmartClientSettings.Current.IsInitialised = true;

                    // IsBusy is false only while MigrateAsync runs, and is set back to true for
                    // the refresh that follows.
                    ViewModel.IsBusy = false;

                    await DatabaseMigrator.Instance.MigrateAsync(null);

                    ViewModel.IsBusy = true;

                    Log.Debug("busy is true");

                    await Library.Utility.Instance.RefreshAsync();

                    // Awaiting PendingTask after RefreshAsync makes that work finish before sync
                    // is stopped and scheduled reports run.
                    await Library.Utility.Instance.PendingTask;
                }

                Log.Debug(ResourceTable.GetString(33161));

                SyncService.Instance.StopSync();

                ReportScheduler.Instance.RunScheduledReports();

                Log.Debug(ResourceTable.GetString(33273));

                ViewModel.RefreshCompanyDetails();
            }
            catch (Exception ex)
            {
                Library.Utility.Log(Log, ex, "error in opening last used company");
            }

            Log.Debug("configuring plugin");

            ViewModel.ConfigurePlugin();

            ViewModel.ShowHelpMenu = true;

            // With visual plugins, the help menu is hidden. If the license is also valid, the
            // first plugin listing PluginType.Main is shown, the splash runs and the method
            // returns, so no login window is opened and IsBusy is not cleared here.
            if (Library.Utility.Instance.HasVisualPlugins)
            {
                ViewModel.ShowHelpMenu = false;

                if (LicenseManager.IsLicenseValid())
                {
                    Log.Debug(ResourceTable.GetString(32874) + TextCodec.EncodeWithKey(ResourceTable.GetString(32880)) + ResourceTable.GetString(32843));

                    App.Plugins.Where(s => s.PluginTypes.Exists(ex => ex == PluginType.Main)).FirstOrDefault().Show();

                    AppStartup.RunSplash(null);

                    return;
                }
            }

            if (LicenseManager.IsLicenseValid())
            {
                ViewModel.IsBusy = false;

                // The server warning appears only for a Server database whose ServerName differs
                // from all four local names: the resource value, the discovery URL, the local IPv4
                // address and the machine name.
                if (InvPlusDbHelper.Instance.DatabaseType == DatabaseType.Server
                    && InvPlusDbHelper.Instance.ServerName != ResourceTable.GetString(32932)
                    && InvPlusDbHelper.Instance.ServerName != Library.Utility.Instance.GetDiscoveryUrl()
                    && InvPlusDbHelper.Instance.ServerName != Library.Utility.Instance.GetLocalIPv4Address()
                    && InvPlusDbHelper.Instance.ServerName != Library.Utility.Instance.GetMachineName())
                {
                    Log.Debug(ResourceTable.GetString(32937));

                    string message = ResourceTable.GetString(32915) + Environment.NewLine;

                    // The first matching case picks the message: an empty host, then a port of
                    // zero or less, then a host that differs from ServerName, and otherwise a TCP
                    // probe.
                    if (string.IsNullOrEmpty(SmartClientSettings.Current.Server.Host))
                    {
                        message = message + ResourceTable.GetString(33013);
                    }
                    else if (SmartClientSettings.Current.Server.Port <= 0)
                    {
                        message = message + ResourceTable.GetString(40769);
                    }
                    else if (InvPlusDbHelper.Instance.ServerName != SmartClientSettings.Current.Server.Host)
                    {
                        message = message + ResourceTable.GetString(40849);
                    }
                    else
                    {
                        bool connected;

                        try
                        {
                            // The probe targets the configured port plus two, so port 5000 probes
                            // 5002. Wait returns false if the timeout passes first, and any
                            // exception also counts as not connected.
                            connected = new TcpClient().ConnectAsync(SmartClientSettings.Current.Server.Host, SmartClientSettings.Current.Server.Port + 2).Wait(ConstantProvider.DecodeInt(62));
                        }
                        catch (Exception)
                        {
                            connected = false;
                        }

                        if (!connected)
                        {
                            // The configured port number is written into this message three times.
                            message = string.Concat(new string[]
                            {
                                message,
                                ResourceTable.GetString(40921),
                                Environment.NewLine,
                                ResourceTable.GetString(40512),
                                Environment.NewLine,
                                ResourceTable.GetString(40624),
                                Environment.NewLine,
                                ResourceTable.GetString(40689),
                                SmartClientSettings.Current.Server.Port.ToString(),
                                ResourceTable.GetString(40641),
                                Environment.NewLine,
                                ResourceTable.GetString(40231),
                                SmartClientSettings.Current.Server.Port.ToString(),
                                ResourceTable.GetString(40247),
                                Environment.NewLine,
                                ResourceTable.GetString(40201),
                                Environment.NewLine,
                                ResourceTable.GetString(40280),
                                SmartClientSettings.Current.Server.Port.ToString(),
                                ResourceTable.GetString(40360),
                                Environment.NewLine,
                                ResourceTable.GetString(40330)
                            });
                        }
                        else
                        {
                            // On a successful probe, the message is replaced rather than appended
                            // to, so the header built above is dropped.
                            message = ResourceTable.GetString(40436);
                        }
                    }

                    // No is the default button. Answering No starts a process from a resource
                    // string and runs the splash, while Yes simply continues.
                    if (MessageBox.Show(message + Environment.NewLine + ResourceTable.GetString(40142), string.Empty, MessageBoxButton.YesNo, MessageBoxImage.None, MessageBoxResult.No) == MessageBoxResult.No)
                    {
                        Process.Start(new ProcessStartInfo(ResourceTable.GetString(39717)));

                        AppStartup.RunSplash(null);
                    }
                }

                // The dialog is shown modally whenever the license is valid, whatever the server
                // check decided. Execution continues after it closes.
                AboutUSDlg AboutUSDlg = new AboutUSDlg { TrialExpired = true };

                AboutUSDlg.Owner = this;

                AboutUSDlg.ShowDialog();

                // An unregistered install gets a warning and the splash, yet the method still goes
                // on to the login window.
                if (!Library.Utility.Instance.IsRegistered)
                {
                    App.MessageBox.ShowWarning("WARNING | This same information has been sent to your email for licensing the software", "");

                    AppStartup.RunSplash(null);
                }
            }

            if (Library.Utility.Instance.IsDiagnosticsEnabled)
            {
                CrashReporter.SendData(ResourceTable.GetString(39518));
            }

            Log.Debug(ResourceTable.GetString(39589));

            // An open LoginWindow is reused if one exists. SingleOrDefault throws if more than one
            // is open.
            var loginWindow = Application.Current.Windows.OfType<InventoryPlus.Views.LoginWindow>().SingleOrDefault();

            if (loginWindow != null)
            {
                loginWindow.Activate();
            }
            else
            {
                loginWindow = new InventoryPlus.Views.LoginWindow();
            }

            loginWindow.ShowInTaskbar = true;

            loginWindow.Closed += LoginWindow_Closed;

            loginWindow.Owner = this;

            loginWindow.Activate();

            // Show is non-modal, so the navigation and subscription below run without waiting for
            // login.
            loginWindow.Show();

            Log.Debug("showing login window");

            NavigatetoHome();

            if (Library.Utility.Instance.IsRegistered)
            {
                Log.Debug(ResourceTable.GetString(39655));

                // Only registered installs subscribe RefreshScreen to the router's refresh
                // messages.
                RepositoryServiceRouter.Instance.SmartClientRefreshMessage += RefreshScreen;
            }

            // IsBusy is cleared here only on this path; the plugin path above returns before
            // reaching it.
            ViewModel.IsBusy = false;
        }
    }
}
