/*
 * Drives the login dialog that sits over the main window, authenticating a user name and password
 * and recording the result on the thread's custom principal. OnLoad sets the dialog up for either
 * a signed-in or a signed-out user. Enter in the password box or the login button both go through
 * Login. On success Login copies the user's location, printer and culture into the shared Security
 * and UI state, and on first run it works out the company's financial year and opens the settings
 * dialog. It then sends the owning main window home, may apply the user's theme, and closes the
 * dialog. Logout and exit act on the same principal.
 */
namespace InventoryPlus.Views
{
    using DevExpress.Xpf.Core;
    using InventoryPlus.Library;
    using InventoryPlus.Properties;
    using InventoryPlus.Resources;
    using InventoryPlus.ViewModel;
    using NLog;
    using System;
    using System.Threading;
    using System.Windows;
    using System.Windows.Input;
    using System.Windows.Media;
    using System.Windows.Navigation;

    /// <summary>
    /// Interaction Logic of Login Window
    /// </summary>
    public partial class LoginWindow : Window
    {
        #region Variables

        /// <summary>
        /// One logger shared by all instances; Login writes caught failures to it at debug level.
        /// </summary>
        private static Logger logger = LogManager.GetCurrentClassLogger();
        /// <summary>
        /// Checks the typed credentials and returns the user record that Login copies into the
        /// principal and shared settings.
        /// </summary>
        private readonly AuthenticatorBase authenticator;
        /// <summary>
        /// Set by OnLoad when the company has no financial year yet, the same case in which Login
        /// later opens the settings dialog.
        /// </summary>
        public bool IsFistTimeLoaded=false;
        #endregion

        #region Constructors

        /// <summary>
        /// ctor initializing new instance of Login window
        /// </summary>
        public LoginWindow()
        {
            InitializeComponent();
            this.authenticator = new UserAuthenticator();
            // The message and header rows start collapsed; OnLoad and Login open them only when
            // there is something to show.
            this.rowMessage.Height = new GridLength(0);
            this.rowHeader.Height = new GridLength(0);
            this.Loaded += OnLoad;
        }
        #endregion

        /// <summary>
        /// Becomes true only after a successful Login has sent the main window home, just before
        /// the theme step and Close.
        /// </summary>
        public bool LoggedIn { get; set; }
        #region Methods

        /// <summary>
        /// Fill Company detail on window load
        /// </summary>
        /// <param name="sender">Who generates this event</param>
        /// <param name="e">RoutedEventArguments</param>
        private void OnLoad(object sender, RoutedEventArgs e)
        {
            // With a user already signed in, the header row opens to show who it is, logout is
            // offered and exit is hidden.
            if (this.IsAuthenticated)//Already Login then Change the button and show allready login user
            {
                this.txtAuthenticatedUser.Text = $"{MessageResources.UserLogin} {Thread.CurrentPrincipal.Identity.Name}".Trim();
                this.btnLogout.Visibility = Visibility.Visible;
                this.rowHeader.Height = new GridLength(28);
                this.btnExist.Visibility = Visibility.Hidden;
            }
            else
            {
                this.btnLogout.Visibility = Visibility.Hidden;
            }

            this.txtUserName.Focus();

            // Company details without a financial year mark a first run: an orange demo notice
            // appears in the message row.
            if (Security.Instance.CompanyInformation != null && !Security.Instance.CompanyInformation.FinancialYear.HasValue)
            {
                this.txtStatus.Foreground = Brushes.Orange;
                this.rowMessage.Height = new GridLength(21);
                this.txtStatus.Text = MessageResources.LoginDemo;
                this.IsFistTimeLoaded = true;
            }
        }
        /// <summary>
        /// Gets if any user is Already Loged in then Used for First Time Window Load
        /// </summary>
        public bool IsAuthenticated
        {
            get
            {
                return Thread.CurrentPrincipal.Identity.IsAuthenticated;
            }
        }

        /// <summary>
        /// Login To Application opens form after authentication
        /// </summary>
        /// <param name="sender">Who generates this event</param>
        /// <param name="e">RoutedEventArguments</param>
        private void BtnLogin_Click(object sender, RoutedEventArgs e)
        {
            this.Login();
        }

        /// <summary>
        /// Login on Enter, otherwise move focus to the empty box
        /// </summary>
        /// <param name="sender">Who generates this event</param>
        /// <param name="e">Key Pair EventArgument</param>
        private void TxtPassword_KeyDown(object sender, KeyEventArgs e)
        {
            // Keys other than Enter are left to the password box.
            if (e.Key != Key.Enter)
            {
                return;
            }

            // Login reads both boxes before its first await, so clearing the password right after
            // the call does not change the credentials it uses.
            if (this.txtPassword.Password.Length > 0 && this.txtUserName.Text.Length > 0)
            {
                e.Handled = true;
                this.Login();
                this.txtPassword.Password = "";
                this.txtUserName.Focus();
            }

            // An empty user name takes focus first; only when a name is present does an empty
            // password take it.
            if (this.txtUserName.Text.Length == 0)
            {
                e.Handled = true;
                this.txtUserName.Focus();
                return;
            }

            if (this.txtPassword.Password.Length == 0)
            {
                e.Handled = true;
                this.txtPassword.Focus();
            }
        }

        /// <summary>
        /// Clear the Ui and Logout logged in User
        /// </summary>
        /// <param name="sender">Who generates this event</param>
        /// <param name="e">RoutedEvent Arguments</param>
        private void BtnLogout_Click(object sender, RoutedEventArgs e)
        {
            // Logout only acts when the current principal is the custom type that Login signs in.
            var authenicatedUser = Thread.CurrentPrincipal as CustomPrincipal;

            if (authenicatedUser == null)
            {
                return;
            }

            authenicatedUser.Logout();
            this.btnLogout.Visibility = Visibility.Hidden;
            this.rowHeader.Height = new GridLength(0);
            this.txtUserName.Focus();
            this.txtStatus.Text = string.Empty;
            this.txtAuthenticatedUser.Text = "";
            // Puts the window back in its signed-out state, then asks the owning main window to
            // re-check its menus for the changed user.
            this.btnExist.Visibility = Visibility.Visible;

            this.rowMessage.Height = new GridLength(0);

            ((MainWindow)this.Owner).ValidateMenu();
        }

        /// <summary>
        /// Exit the application when no user is logged in
        /// </summary>
        /// <param name="sender">Who generates this event</param>
        /// <param name="e">RoutedEventArguments</param>
        private void BtnExist_Click_Exist(object sender, RoutedEventArgs e)
        {
            // Exit ends the whole process, and only when nobody is signed in.
            if (!(Thread.CurrentPrincipal as CustomPrincipal).Identity.IsAuthenticated)
            {
                Environment.Exit(0);
            }
        }

        /// <summary>
        /// Stops the application when the trial record limit is exceeded
        /// </summary>
        public void TrialRun()
        {
            // Continues only while the stored record count is at or under the decoded limit; past
            // it, a message and the about dialog are shown and the process exits.
            if (Utility.Instance.CountRecords() <= ConstantProvider.DecodeInt(108))
            {
                return;
            }

            MessageBox.Show(ResourceTable.GetString(62787), MessageResources.ApplicationTitle);
            AboutUSDlg aboutUSDlg = new AboutUSDlg();
            aboutUSDlg.SetOwner(this);
            aboutUSDlg.Show();
            Environment.Exit(0);
        }

        /// <summary>
        /// Login User Validation
        /// </summary>
        public async void Login()
        {
            try
            {
                // Authentication can throw UnauthorizedAccessException, which is handled below as
                // a user with no role.
                var usersData = this.authenticator.Authenticate(this.txtUserName.Text, this.txtPassword.Password);

                var authenicatedUser = Thread.CurrentPrincipal as CustomPrincipal;

                if (authenicatedUser == null)
                {
                    throw new Exception("Could not get logged in user principal data for authentication");
                }

                // The principal receives one semicolon-separated string: id, branch, default
                // location, name, email, culture, login time and roles joined by commas. Null
                // roles give an empty last field.
                authenicatedUser.Login($@"{usersData.Id}; {usersData.Branch_Id}; {usersData.Default_Loc_Id}; {usersData.Username}; {usersData.Email}; {usersData.LocalCulture}; {DateTime.Now}; {string.Join(",", usersData.Roles ?? new string[0])}");

                Security.Instance.LocationId = usersData.Default_Loc_Id;
                Security.Instance.Printer = usersData.Printer;
                UiHelper.ApplyCulture(usersData.LocalCulture);
                // A default location of 0 is replaced by location 1.
                if (Security.Instance.LocationId == 0)
                {
                    Security.Instance.LocationId = 1;
                }

                // Get company current Financial year
                if (!Security.Instance.CompanyInformation.FinancialYear.HasValue)
                {
                    SettingsViewModel sViewModel = ViewModelFactory.GetSettingsViewModel();
                    sViewModel.SaveTDt();
                    // The financial-year start keeps its month and day but is placed in the
                    // current year. A start in April checked in February lands ahead of today, so
                    // it is moved back one year.
                    DateTime financialYear = new DateTime(DateTime.Now.Year, sViewModel.Company.FinancialYearStart.Month, sViewModel.Company.FinancialYearStart.Day);
                    // A start date still ahead this year means the current year began last year.
                    if (financialYear.Date > DateTime.Now.Date)
                    {
                        financialYear = financialYear.AddYears(-1);
                    }

                    // After the adjustment the start is no later than today, so this saves the
                    // year and waits for the refresh and any pending task to finish.
                    if (financialYear.Date <= DateTime.Now.Date)
                    {
                        sViewModel.LoadContent();
                        Security.Instance.CompanyInformation.FinancialYear = financialYear;
                        sViewModel.Company.FinancialYear = financialYear;
                        sViewModel.SaveFinancialYear();
                        await Utility.Instance.RefreshAsync();
                        await Utility.Instance.PendingTask;
                    }

                    // First run also turns on backups to the folder given by the backup service.
                    sViewModel.BackupDetails.Folder_Name = BackupStatusService.Instance.GetBackupFolder(null, 0);
                    sViewModel.BackupDetails.Is_Active = true;
                    sViewModel.SaveBackupDetails();
                    // The login dialog hides, and the settings dialog opens without blocking, on
                    // the company defaults tab, with its financial-year tab enabled, and closes
                    // itself once saved.
                    this.Hide();
                    SettingsDlg Dlg = new SettingsDlg();
                    Dlg.SetOwner(this.Owner as MainWindow);
                    Dlg.tbCompanyDefaults.IsSelected = true;
                    Dlg.tbDefaults.IsEnabled = true;
                    Dlg.tbCompanyDefaults.IsEnabled = true;
                    Dlg.tbFinancialYear.IsEnabled = true;
                    Dlg.Vm.CloseWindowOnSave = true;
                    Dlg.Show();
                }

                // goto home page
                var mWindow = this.Owner as MainWindow;
                // The owner is treated as the main window, so a dialog owned by any other window
                // cannot reach home.
                mWindow.NavigatetoHome();
                this.LoggedIn = true;
                try
                {
                    //Set Theme
                    if (!string.IsNullOrEmpty(usersData.SelectedTheme)
                        && mWindow.ViewModel.ThemeColl.Contains(usersData.SelectedTheme)
                        && Settings.Default.Themes != usersData.SelectedTheme)
                    {
                        try
                        {
                            // The user's saved theme is applied only if it is non-empty, known to
                            // the main window and not already the saved setting. It is then stored
                            // in the settings file and the XML settings.
                            ThemeManager.SetThemeName(this, usersData.SelectedTheme);
                            Settings.Default.Themes = usersData.SelectedTheme;
                            Settings.Default.Save();
                            Utility.Instance.SaveXmlSetting("Themes", usersData.SelectedTheme);
                        }
                        catch
                        {
                            //If not set theme from user Table
                            try
                            {
                                UsersViewModel usersViewModel = ViewModelFactory.GetUsersViewModel();
                                // If applying fails, the user record is updated to the theme now
                                // active, so the stored choice matches what is shown.
                                usersViewModel.UpdateTheme(Utility.Instance.CurrentIdentity.Id, ApplicationThemeHelper.ApplicationThemeName);
                            }
                            catch
                            {

                            }
                        }

                    }
                }
                catch 
                {
                }

                // Theme errors are swallowed so they cannot stop the dialog closing after a good
                // login.
                this.Close();
            }
            catch (UnauthorizedAccessException)
            {
                // A user without roles stays on the dialog with a red message and the message row
                // opened to its fixed height.
                this.txtStatus.Foreground = Brushes.Red;
                this.txtStatus.Text = "User Not Assigned any Role Please contact system Administrator";
                this.rowMessage.Height = new GridLength(21);
            }
            catch (Exception ex)
            {
                logger.Debug(ex);
                // Database connection failures are shown as the shorter connection message instead
                // of the detailed text.
                var message = Model.GetDetailedMeesage(ex);

                if (message.Contains("Unable to connect to database:"))
                {
                    message = MessageResources.ConnectionFailed;
                }

                this.txtStatus.Foreground = Brushes.Red;
                this.txtStatus.Text = $@"{MessageResources.MessageCaptionLabel}{message}";
                // Here the message row uses star sizing instead of the fixed height used
                // elsewhere; the exception is then thrown on.
                this.rowMessage.Height = new GridLength(0, GridUnitType.Star);
                throw ex;
            }
            // Reached after a successful close or after the no-role message; both inputs are
            // emptied and the user name box gets focus.
            this.txtUserName.Clear();
            this.txtPassword.Clear();
            this.txtUserName.Focus();
        }

        /// <summary>
        /// Handle Focus
        /// </summary>
        /// <param name="sender">Who generates this event</param>
        /// <param name="e">Routed Event Arugment</param>
        private void Window_Activated(object sender, EventArgs e)
        {
            // Each activation brings the window forward and returns focus to the user name box.
            this.Activate();
            this.txtUserName.Focus();
        }

        /// <summary>
        /// Hyper link to forget password
        /// </summary>
        /// <param name="sender">Who generates this event</param>
        /// <param name="e">Request arguments</param>
        private void Hyperlink_RequestForgotPassword(object sender, RequestNavigateEventArgs e)
        {
            UsersForgetPassword dlg = new UsersForgetPassword();
            dlg.SetOwner(this);

            // The forgot-password dialog is modal; a true result collapses the message row, while
            // cancel or close leaves it.
            var result = dlg.ShowDialog();

            //show hide server status message
            if (result ?? false)
            {
                this.rowMessage.Height = new GridLength(0);
            }
            this.Activate();
            this.txtUserName.Focus();
        }
        #endregion
    }
}
