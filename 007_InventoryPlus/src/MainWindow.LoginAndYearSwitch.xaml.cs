/*
 * Moves the main window from a chosen company or financial year to a logged-in session. Opening a
 * company from the server dialog, or picking a closed financial year, clears cached view models
 * and loaded reports and then calls OpenCompanyAndLoginAsync with the company name. When a login
 * window closes after a successful login, the post-login handler refreshes company and
 * financial-year data and may offer the new-year wizard. It then starts the sync services and
 * waits for background work before clearing the busy flag.
 */
using DevExpress.Xpf.Core;
using DevExpress.Xpf.Ribbon;
using InventoryPlus.Library;
using InventoryPlus.ViewModel;
using InventoryPlus.Views;
using InventoryPlus.Views.Accounts;
using LocalResources;
using ModelBase.Services;
using System;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;

namespace InventoryPlus
{
    public partial class MainWindow : DXRibbonWindow
    {
        private async Task LoadHomeAsync()
        {
            Log.Debug(ResourceTable.GetString(38547));
            // If navigation to Home is cancelled, startup is skipped and the busy flag is reset so
            // the window is not left locked.
            if (!_mainFrame.NavigationService.Navigate(new Views.Home()))
            {
                Log.Debug(ResourceTable.GetString(38649));
                ViewModel.IsBusy = false;
                return;
            }
            // InvokeAsync<Task> returns an operation whose result is StartupAsync's task. The
            // first await gets that task and the second waits for it, so this method finishes only
            // after startup does.
            await await Dispatcher.InvokeAsync<Task>(StartupAsync);
        }

        private async Task<bool> TryOpenCompanyAsync()
        {
            // Returning false tells the caller that no company was opened.
            if (InvPlusDbHelper.Instance.AppConfiguration == AppConfiguration.IndividualSystem)
                return false;
            CloseOpenWindows();
            var selector = new CompanyOpenFromServer();
            selector.Owner = this;
            selector.ShowDialog();
            bool? dialogResult = selector.DialogResult;
            // A null DialogResult (dialog dismissed) counts as cancel, as does an empty path, and
            // either case returns before any state is cleared.
            if (!dialogResult.GetValueOrDefault(false) || string.IsNullOrEmpty(selector.CompanyFullPath))
                return false;

            UiHelper.BeginBusyCheck();
            InvPlusDbHelper.Instance.ClearLoadedReport();
            ViewModelFactory.Cleanup();
            InvPlusDbHelper.Instance.CompanyName = selector.CompanyFullPath;
            // The repository client connects if the database type is supported and discovery
            // endpoints exist, or if any candidate endpoint exists.
            if ((ServiceConnectionManager.Instance.IsDatabaseTypeSupported() && Library.Utility.Instance.DiscoveryEndpoints != null && Library.Utility.Instance.DiscoveryEndpoints.Count() > 0)
                || ServiceConnectionManager.Instance.GetCandidateEndpoints().Count() > 0)
                ServiceConnectionManager.Instance.ConnectRepositoryClient();
            ViewModel.AddCompany(InvPlusDbHelper.Instance.CompanyName);
            await OpenCompanyAndLoginAsync(InvPlusDbHelper.Instance.CompanyName);
            return true;
        }

        private async void cmbFinancialYear_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            // Selection changes raised before the window has loaded are ignored.
            if (!IsLoaded) return;
            Business.Data.FinancialYearCollection fyc = cmbFinancialYear.SelectedItem as Business.Data.FinancialYearCollection;
            // IsFyClosed is nullable, so only a year marked closed (true) triggers a reopen; null
            // and false both return.
            if (fyc == null || fyc.IsFyClosed != true)
                return;

            UiHelper.BeginBusyCheck();
            ViewModelFactory.Cleanup();
            // The current user is captured before logging out so the same credentials can be
            // replayed against the reopened company.
            var customPrincipal = Thread.CurrentPrincipal as CustomPrincipal;
            var viewModel = ViewModelFactory.GetUsersViewModel();
            viewModel.GetCurrentLoggedInUser(customPrincipal.CurrentUser.ToLogin());
            new UserAuthenticator().LogOut();
            // For example, company name "Shop " and period "P1" give "Shop - FY P1".
            var companyName = InvPlusDbHelper.Instance.CompanyName.Trim() + " - FY " + fyc.FYPeriod;
            InvPlusDbHelper.Instance.ClearLoadedReport();
            // Individual systems replace that label with a name built from the company code,
            // period, database path and server.
            if (InvPlusDbHelper.Instance.AppConfiguration == AppConfiguration.IndividualSystem)
                companyName = InvPlusDbHelper.Instance.BuildCompanyName(InvPlusDbHelper.Instance.CompanyCode, fyc.FYPeriod, InvPlusDbHelper.Instance.DbPath, InvPlusDbHelper.Instance.ServerName);
            await OpenCompanyAndLoginAsync(companyName);

            #region check for users

            // Every owned window is cast to LoginWindow and logged in with the captured
            // credentials. Any exception, including a failed cast, falls to the catch block.
            if (OwnedWindows.Count > 0)
            {
                try
                {
                    foreach (LoginWindow item in OwnedWindows)
                    {
                        item.txtUserName.Text = viewModel.SelectedItem.UserName;
                        item.txtPassword.Password = viewModel.SelectedItem.Password;
                        item.Login();
                    }
                }
                catch
                {
                    // This login window is never shown; it only performs the login and is then
                    // closed.
                    var loginWindow = new LoginWindow();
                    loginWindow.txtUserName.Text = viewModel.SelectedItem.UserName;
                    loginWindow.txtPassword.Password = viewModel.SelectedItem.Password;
                    loginWindow.Login();
                    loginWindow.Close();
                }
            }

            #endregion check for users
        }

        private async void LoginWindow_Closed(object sender, EventArgs e)
        {
            try
            {
                // A window closed without logging in leaves all state untouched.
                if (!(sender as LoginWindow).LoggedIn) { return; }

                ViewModel.IsBusy = true;

                ClearNavigationHistory();
                ViewModel.LoginBackgroundTasks();
                ViewModel.RefreshCompanyDetails();
                ViewModel.LoadAllFyColection();

                // The year selector appears only when there is more than one year, and the first
                // year not marked closed is preselected. Because that year is not closed, the
                // resulting SelectionChanged returns early.
                if (ViewModel.FinancialYearColl != null && ViewModel.FinancialYearColl.Count() > 1)
                {
                    lcFyCollection.Visibility = Visibility.Visible;
                    cmbFinancialYear.SelectedItem = ViewModel.FinancialYearColl.Where(s => s.IsFyClosed != true).FirstOrDefault();
                    cmbFinancialYear.Text = ViewModel.FinancialYearColl.Where(s => s.IsFyClosed != true).Select(s => s.FYPeriod).FirstOrDefault();
                }
                else
                    lcFyCollection.Visibility = Visibility.Collapsed;

                // This task is started and not awaited.
                if (InvPlusDbHelper.Instance.AppConfiguration == AppConfiguration.SystemWithoutDataOrganization)
                    Task.Run(InvokeTaskOnDispatcher);

                #region Get days since last login

                // The new-year prompt is considered only for users with an empty UserType. It
                // appears when today differs from the last logout date and the login date is later
                // than that date.
                if (string.IsNullOrEmpty(Business.Data.Configuration.Instance.UserLog.UserType))
                {
                    if (DateTime.Now.Date != Business.Data.Configuration.Instance.LastLogout.Date)
                    {
                        if (Library.Utility.Instance.LoginDate.Date > Business.Data.Configuration.Instance.LastLogout.Date)
                        {
                            ViewModel.IsBusy = false;
                            var fromDate = Business.Data.Configuration.Instance.LastLogout.AddDays(1);
                            // The proposed period runs from the day after the last logout to one
                            // year after it.
                            var toDate = Business.Data.Configuration.Instance.LastLogout.AddYears(1);
                            var period = Library.Utility.Instance.GetFinancialYearPeriod(fromDate, toDate);

                            string message = string.Format(Resources.NewFinancialYearMessage, Library.Utility.Instance.LoginDate.Date, DateTime.Now.Date, period);
                            // No is the default button, so the wizard opens only on an explicit
                            // Yes.
                            if (DXMessageBox.Show(this, message, Resources.Information, MessageBoxButton.YesNo, MessageBoxImage.Information, MessageBoxResult.No, MessageBoxOptions.None, FloatingMode.Adorner) == MessageBoxResult.Yes)
                            {
                                var fyw = new FinancialYearWizard { IsNewFinancialyear = true };
                                fyw.Owner = Window.GetWindow(this);
                                fyw.ShowDialog();
                                ClearNavigationHistory();
                            }
                        }
                    }
                }

                #endregion Get days since last login

                Utility.Instance.InitializeSettings();

                ValidateMenu();
                SyncService.Instance.StartSync(false);
                var membershipType = LicenseManager.GetMembershipType();
                // A null membership type is compared as the enum's default value. Report sync runs
                // for full membership only when no repository client is connected.
                if (membershipType.GetValueOrDefault() == Business.Data.Constants.MembershipType.Full && ServiceConnectionManager.Instance.repositoryClient == null)
                    ReportSyncService.Instance.Run();

                // Busy stays set until sales-entry opening and the utility's pending task have
                // both finished.
                await Task.Run(BeginOpenSalesEntry);
                await Library.Utility.Instance.PendingTask;

                ViewModel.IsBusy = false;
                InitializeServices();
            }
            catch (Exception ex)
            {
                // Exceptions are logged and not rethrown, since an escaping exception from an
                // async void handler would reach the dispatcher.
                Log.Error(ex, ResourceTable.GetString(38192));
            }
        }
    }
}
