/*
 * Code-behind for the Home page. It handles the refresh, database file selection and link-click
 * events, and fills in the license panels, version label, status file location and notification
 * badge. Every method catches its own exceptions and writes them to the log instead of rethrowing,
 * so one failed UI update does not stop the others. All methods except the link handler return
 * immediately in design mode. Database selection swaps the connection string, then cancels
 * outstanding work under the syncRoot lock that guards cancellationTokenSource.
 */
using DevExpress.Xpf.Dialogs;
using InventoryPlus.Library;
using LocalResources;
using System;
using System.Diagnostics;
using System.Linq;
using System.Reflection;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Navigation;
using Utility = InventoryPlus.Library.Utility;

namespace InventoryPlus.Views
{
    /// <summary>
    ///     Interaction logic for Home.xaml
    /// </summary>
    public partial class Home : Page, IDisposable
    {
        #region Event Method(s)

        private void OnRefreshClick(object sender, RoutedEventArgs e)
        {
            if (isDesignMode)
                return;

            try
            {
                NotificationManager.Instance.StartNotificationsAsync();
            }
            catch (Exception ex)
            {
                log.Error("Error showing notification page." + Environment.NewLine + ex);
            }
        }

        private void OnSelectFileClick()
        {
            if (isDesignMode)
                return;

            try
            {
                // The dialog only accepts paths whose directory exists and hides the read-only
                // option, so the chosen file is opened for normal access.
                UiHelper.BeginBusyCheck();

                var dialog = new DXOpenFileDialog
                {
                    ShowReadOnly = false,
                    AllowReadOnly = false,
                    Mode = OpenFileDialogMode.DirectoryExists,
                    Title = LocalResources.Message.OPEN_SELECT_DATABASE_FILE,
                    Filter = LocalResources.Message.ALL_FILES_TYPE
                };
                var result = dialog.ShowDialog();

                // ShowDialog returns a nullable bool, so cancelling or closing the dialog (false
                // or null) leaves the connection untouched.
                if (result == true)
                {
                    // Builds a Windows-authentication connection string that puts the chosen file
                    // path in Database. For example, server S and file C:\data\inv.mdf give
                    // "Server=S;Database=C:\data\inv.mdf;Integrated Security=True".
                    try
                    {
                        // Get File Path
                        var connStr = $"Server={Database.Instance.GetServerName()};Database={dialog.FileName};Integrated Security=True";

                        // Set Bussiness Data
                        InvPlusDbHelper.Instance.SetConnectionString(connStr, true);

                        // The null and cancellation check runs inside the lock so it is atomic
                        // with other code holding syncRoot. Work is cancelled only after the new
                        // connection string is set, and only when a source exists that has not
                        // been cancelled yet.
                        lock (syncRoot)
                        {
                            if (cancellationTokenSource != null && !cancellationTokenSource.Token.IsCancellationRequested)
                                CancelPendingWorkAsync(cancellationTokenSource.Token);
                        }
                    }
                    catch (Exception ex)
                    {
                        // This inner catch logs failures in building or applying the connection
                        // string separately from failures of the dialog itself, which the outer
                        // catch handles.
                        log.Error(Message.DATABASE_NAME_INVALID + Environment.NewLine + ex);
                    }
                }
            }
            catch (Exception ex)
            {
                log.Error(Message.ERROR_BROWSE_DATABASE + Environment.NewLine + ex);
            }
        }

        private void OnRequestNavigate(object sender, RequestNavigateEventArgs args)
        {
            try
            {
                // Matching is by substring, so any URI that contains the FAQ or download address
                // opens that base constant, and any extra path or query in the clicked URI is
                // dropped.
                var uri = args.Uri.AbsoluteUri;

                if (uri.Contains(BaseLibrary.FAQ_URL))
                    Utility.Instance.NavigateToUrl(BaseLibrary.FAQ_URL);
                else if (uri.Contains(BaseLibrary.FREE_DOWNLOAD_URL))
                {
                    Utility.Instance.NavigateToUrl(BaseLibrary.FREE_DOWNLOAD_URL);
                }
                else
                {
                    // Open link in default browser
                    Process.Start(new ProcessStartInfo(uri));
                }
                // Handled is set only when opening succeeded, so a failed launch leaves the event
                // unhandled.
                args.Handled = true;
            }
            catch (Exception ex)
            {
                log.Error("Error opening url." + Environment.NewLine + ex);
            }
        }

        #endregion

        #region Method(s)

        private void UpdateLicenseInfo()
        {
            if (isDesignMode)
                return;
            try
            {
                // Registered users or those with visual plugins see the company panel instead of
                // the freeware panel.
                if (Utility.Instance.IsRegistered || Utility.Instance.HasVisualPlugins)
                {
                    if (grdFreeWare != null)
                        grdFreeWare.Visibility = Visibility.Hidden;
                    if (grdCompanyDetails != null)
                        grdCompanyDetails.Visibility = Visibility.Visible;

                    // Without a company name or license key, the method returns with the panels
                    // switched but the validity label left as it was.
                    if (Utility.Instance.Registration?.CompanyName is null || string.IsNullOrEmpty(Utility.Instance.Registration.LicenseKey))
                        return;

                    if (lblLicenseValidity != null)
                        lblLicenseValidity.Visibility = Visibility.Visible;
                    var type = Utility.Instance.Registration.LicenseType;

                    // Only None, Trial and Subscription can change the label text. Any other
                    // license type keeps the label visible with its existing text.
                    switch (type)
                    {
                        case LicenseType.None:
                        case LicenseType.Trial:
                        case LicenseType.Subscription:
                            if (!Utility.Instance.Registration.LicenseExpiryDateTime.HasValue)
                                break;
                            var expiryDate = Utility.Instance.Registration.LicenseExpiryDateTime;
                            // Days truncates toward zero. An expiry 36 hours away gives 1, and a
                            // past expiry gives 0 or a negative count.
                            var dayLeft = expiryDate.Value.Subtract(DateTime.Now).Days;
                            if (dayLeft < Constant.LICENCE_NOTIFICATION_DAY_COUNT)
                                if (lblLicenseValidity != null)
                                    lblLicenseValidity.Text = $"You have {dayLeft} days left in your trial";
                            break;
                    }
                }
                else
                {
                    if (grdFreeWare != null)
                        grdFreeWare.Visibility = Visibility.Visible;
                    if (grdCompanyDetails != null)
                        grdCompanyDetails.Visibility = Visibility.Hidden;
                }
            }
            catch (Exception ex)
            {
                log.Error("Error loading UpdateLicenseInfoTextBlock." + Environment.NewLine + ex);
            }
        }

        private void ShowAppVersion()
        {
            if (isDesignMode)
                return;
            try
            {
                // Get version
                var version = Assembly.GetExecutingAssembly().GetName().Version;
                if (AppVersion != null)
                    AppVersion.Text = "v" + version;
            }
            catch (Exception ex)
            {
                log.Error("Error initializing Version." + Environment.NewLine + ex);
            }
        }

        private void ShowStatusFileLocation()
        {
            if (isDesignMode)
                return;
            try
            {
                // The path is shown only when AppMode is 1, the profile link exists, and IsLocalDB
                // explicitly returns false. A null result is treated like a local database, and
                // the label is left unchanged.
                if (AppSettings.Instance.AppMode == 1)
                    if (BaseLibrary.myProfile.ReadLink() != null)
                    {
                        var isLocalDB = BaseLibrary.myProfile.ReadLink().IsLocalDB();
                        if (isLocalDB is not null && isLocalDB == false)
                            if (lblStatusFileLocation != null)
                                lblStatusFileLocation.Text =
                                    Connstr.GetPathfromConnectionString(Database.Instance.ConnectionString(),
                                        "Data Source", "Server");
                    }
            }
            catch (Exception ex)
            {
                log.Error("Error initializing File location." + Environment.NewLine + ex);
            }
        }

        private void UpdateNotificationBadge()
        {
            if (isDesignMode)
                return;

            try
            {
                // A null notification collection counts as zero, so the badge is hidden rather
                // than throwing.
                var count = NotificationManager.Instance.Notifications?.Count() ?? 0;
                if (notificationBadge is not null)
                    if (count > 0)
                    {
                        notificationBadge.Visibility = Visibility.Visible;
                        notificationBadge.Content = count.ToString();
                    }
                    else
                    {
                        notificationBadge.Visibility = Visibility.Hidden;
                    }
            }
            catch (Exception ex)
            {
                log.Error("Error initializing & scheduling notification." + Environment.NewLine + ex);
                // On any error the badge is hidden so it never shows a stale count.
                if (notificationBadge is not null)
                    notificationBadge.Visibility = Visibility.Hidden;
            }
        }

        #endregion
    }
}
