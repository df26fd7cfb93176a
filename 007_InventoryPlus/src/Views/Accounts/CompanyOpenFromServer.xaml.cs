/*
 * Lets the user pick a company folder on a server share, logging on to the share with stored or
 * typed network credentials first. On load the window restores saved credentials into the fields.
 * It also builds a placeholder server address from the host that the service client, or the first
 * discovered endpoint, points at. Connect logs on when a user name is given, saves the
 * credentials, then lists the share's subfolders newest first in the grid. Open copies the
 * selected row's path into CompanyFullPath and closes with a true dialog result, and a separate
 * button launches an elevated scan for instances.
 */
using InventoryPlus.Library;
using Business.Data;
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Windows;
using System.Windows.Controls;
using DevExpress.Xpf.Core;
using System.ServiceModel;
using System.ServiceModel.Discovery;
using DevExpress.Xpf.Editors;
using System.Collections.Generic;

namespace InventoryPlus.Views.Accounts
{
    /// <summary>
    /// Interaction logic for CompanyOpenFromServer.xaml
    /// </summary>
    public partial class CompanyOpenFromServer : ThemedWindow
    {
        /// <summary>
        /// Full path of the chosen company folder; reset to empty on load and set only when Open is
        /// pressed with a row selected.
        /// </summary>
        public string CompanyFullPath;

        public CompanyOpenFromServer()
        {
            InitializeComponent();

            this.Loaded += CompanyOpenFromServer_Loaded;
        }

        private void CompanyOpenFromServer_Loaded(object sender, RoutedEventArgs e)
        {
            // The placeholder is set first from the local IPv4 address, so it stays in place if
            // any later lookup in the try block throws.
            txtServer.SetValue(TextEdit.NullTextProperty, $"Enter Server Address eg. {Utility.Instance.GetLocalIPv4Address()}\\SQLEXPRESS");

            try
            {
                NetworkShare.RestoreCredentials();
                txtUserName.Text = NetworkShare.NetCredential.UserName;
                txtDomain.Text = NetworkShare.NetCredential.Domain;
                txtPassword.Password = NetworkShare.NetCredential.Password;


                // Starts from the local machine name. If its DNS entry resolves, the full name is
                // used unless it ends in ".svc", in which case the short name is kept. A failed
                // lookup is ignored.
                string App = Dns.GetHostName();

                try
                {
                    var hostEntry = Dns.GetHostEntry(App);
                    if (hostEntry != null && hostEntry.HostName != null)
                    {
                        if (hostEntry.HostName.EndsWith(".svc", StringComparison.InvariantCultureIgnoreCase))
                            App = Dns.GetHostName();
                        else
                            App = hostEntry.HostName;
                    }
                }
                catch { }

                // A live repository client takes priority, and its endpoint host is resolved to a
                // full DNS name. Only when no client exists is the first discovered endpoint used,
                // and only if there is at least one.
                if (ServiceConnectionManager.Instance.repositoryClient != null)
                {
                    App = Dns.GetHostEntry(ServiceConnectionManager.Instance.repositoryClient.Endpoint.Address.Uri.Host).HostName;
                }
                else
                {
                    if (Utility.Instance.DiscoveryEndpoints != null)
                    {
                        if (Utility.Instance.DiscoveryEndpoints.Count() > 0)
                            App = Dns.GetHostEntry(Utility.Instance.DiscoveryEndpoints.FirstOrDefault().Address.Uri.Host).HostName;
                    }
                }

                // Every ".svc" in the name is removed, so "srv01.svc.local" gives
                // "srv01.local\SQLEXPRESS".
                txtServer.SetValue(TextEdit.NullTextProperty, "Enter Server Address eg. " + App.Replace(".svc", "") + "\\SQLEXPRESS");
            }
            catch { }

            CompanyFullPath = "";
        }

        /// <summary>
        /// One handler serves all three buttons, told apart by their Tag strings; a button with a
        /// null Tag would throw here.
        /// </summary>
        private void Button_Click(object sender, RoutedEventArgs e)
        {
            Button btn = sender as Button;

            if (btn.Tag.ToString() == "btnConnect")
            {
                btnConnect();
            }

            if (btn.Tag.ToString() == "btnOpen")
            {
                // Pressing Open with no row selected does nothing and leaves the window open.
                if (grdCompany.SelectedItem != null)
                {
                    UiHelper.BeginBusyCheck();
                    var found = (grdCompany.SelectedItem as RecentCompannies);
                    CompanyFullPath = found.FullPath;
                    DialogResult = true;

                    Close();
                }
            }

            if (btn.Tag.ToString() == "btnCancel")
            {
                Close();
            }
        }

        private void btnConnect()
        {
            try
            {
                UiHelper.BeginBusyCheck();

                // A non-blank user name means logging on with explicit credentials, and any
                // earlier connection to the same address is dropped first.
                bool isDomainUser = (!string.IsNullOrWhiteSpace(txtUserName.Text) ? true : false);
                if (isDomainUser == true)
                {
                    NetworkShare.DisconnectFromShare(txtServer.EditValue.ToString(), true);

                    string userName = txtUserName.Text.Trim();

                    // With a domain the name becomes domain\user, with the domain first and the
                    // user name after the backslash.
                    if (!String.IsNullOrWhiteSpace(txtDomain.Text))
                        userName = $@"{txtDomain.Text.Trim()}\{userName}";


                    NetworkShare.ConnectToShare(txtServer.EditValue.ToString(), userName, txtPassword.Text.Trim());

                    // Credentials are saved only after ConnectToShare returns without throwing, so
                    // a failed logon is not stored.
                    if (!string.IsNullOrEmpty(txtServer.EditValue.ToString()))
                    {
                        NetworkShare.SaveCredentials(
                            txtServer.EditValue.ToString(),
                            txtUserName.Text.Trim(),
                            txtPassword.Text.Trim(),
                            txtDomain.Text?.Trim());
                    }
                }
                else
                {
                    var path = string.Concat(System.IO.Directory.GetParent(AppDomain.CurrentDomain.BaseDirectory).FullName, "Backups");
                    if (System.IO.File.Exists(path))
                        System.IO.File.Delete(path);
                }

                // Lists the immediate subfolders of the address typed in the server box; each one
                // becomes one company row.
                var SourcePath = System.IO.Directory.GetDirectories(txtServer.EditValue.ToString());
                var companies = new List<RecentCompannies>();
                foreach (string path in SourcePath)
                {
                    // The whole attribute string is compared, so a folder with any other flag as
                    // well, such as "ReadOnly, Directory", is left out.
                    if (System.IO.File.GetAttributes(path).ToString() == "Directory")
                    {


                        var company = new RecentCompannies();
                        company.CompanyName = Path.GetFileName(path);
                        company.FullPath = path;
                        company.ModifiedDate = System.IO.Directory.GetLastWriteTime(path);

                        companies.Add(company);
                    }
                }

                // Newest first: a folder last written at 10:00 comes before one written at 09:00.
                companies = companies.OrderByDescending(s => s.ModifiedDate).ToList();
                grdCompany.ItemsSource = companies;
            }
            catch (Exception ex)
            {
                // Any failure in logon or listing ends up here and leaves the grid's rows as they
                // were.
                MessageBox.Show(ex.GetExceptionWithInnerExceptions(), App.ResourceNameSpace, MessageBoxButton.OK, MessageBoxImage.Error);
            }
        }

        private void ButtonInfo_Click(object sender, RoutedEventArgs e)
        {
            if (MessageBox.Show(GlobalStrings.ScanForInstances_Message_,
                App.ResourceNameSpace, MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.Yes)
            {
                var appPath = AppDomain.CurrentDomain.BaseDirectory;

                // With a base directory of C:\App\ this gives "C:\App\OnQClient"
                // "C:\App\OnQClient.exe.config", each path quoted so spaces survive.
                var arguments = string.Concat(new string[] { "\"", appPath, "OnQClient\" \"", appPath, "OnQClient.exe.config\"" }) ?? "";

                var process = new ProcessStartInfo("OnQClient.exe", "-scan " + arguments);
                // The "runas" verb together with shell execute asks Windows to start the scanner
                // elevated.
                process.Verb = "runas";
                process.UseShellExecute = true;

                try
                {
                    Process.Start(process);

                    // Next, the wireless network list is read from netsh and searched for
                    // "InvPlus" with spaces removed, so "Inv Plus" also counts as found.
                    var netshInfo = new ProcessStartInfo("netsh", "wlan show networks mode=bssid");
                    netshInfo.CreateNoWindow = true;
                    netshInfo.UseShellExecute = false;
                    netshInfo.RedirectStandardOutput = true;

                    bool found = false;
                    using (var netsh = Process.Start(netshInfo))
                    {
                        // Output is read to the end before waiting, so the child process cannot
                        // block on a full output pipe.
                        var output = netsh.StandardOutput.ReadToEnd();
                        netsh.WaitForExit();

                        found = output.Replace(" ", "").Contains("InvPlus");
                    }

                    if (found == false)
                    {
                        MessageBox.Show(GlobalStrings.NoInstanceFoundOnNetwork, App.ResourceNameSpace, MessageBoxButton.OK, MessageBoxImage.Information);
                    }
                }
                catch (Exception ex)
                {
                    // A failure in starting either process lands here, and the not-found message
                    // is then not shown.
                    MessageBox.Show("Error: " + ex.GetExceptionWithInnerExceptions(), App.ResourceNameSpace, MessageBoxButton.OK, MessageBoxImage.Information);
                }
            }
        }
    }
}
