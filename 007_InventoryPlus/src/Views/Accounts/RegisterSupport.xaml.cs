/*
 * Lets the user register this installation against the machine serial, either offline from an
 * encrypted key file or online with a registration id and password. Both paths build a
 * RegisterationInfo, check its validity window against Utility.Instance.LoginDate, clear existing
 * renew rows for the serial and insert the new record, then call
 * Utility.Instance.RefreshRegistration. The offline path needs btnSelectRegister_Click to fill
 * RegisterItm before btnRegister_Click can use it. tryCount is shared by key browsing and online
 * activation. Parsing and saving run under the en-US culture, and the caller's culture is put back
 * afterwards.
 */
using Business.Data;
using Dapper;
using DevExpress.Xpf.Dialogs;
using InventoryPlus.Library;
using NLog;
using System;
using System.Collections.Generic;
using System.Data;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows;
using System.Windows.Input;
using System.Xml.Linq;

namespace InventoryPlus.Views.Accounts
{
    /// <summary>
    /// Interaction logic for RegisterSupport.xaml
    /// </summary>
    /// 
    public partial class RegisterSupport : DevExpress.Xpf.Core.ThemedWindow
    {
        /// <summary>
        /// One logger per class; every catch block here writes the exception at Debug level.
        /// </summary>
        private static Logger logger = LogManager.GetCurrentClassLogger();

        /// <summary>
        /// Machine serial, read once in the Loaded handler and sent to the online activation and
        /// verification calls.
        /// </summary>
        public string serial { get; set; }
        public RegisterSupport()
        {
            InitializeComponent();
            this.PreviewKeyDown += new KeyEventHandler(HandleEsc);
            // Setup waits for Loaded so the named controls exist. It also resets tryCount each
            // time the window is shown.
            this.Loaded += (sender, e) =>
            {
                tryCount = 0;
                serial = LicenseManager.GetMachineSerial();
                // pluginView is used through dynamic, so SupportName, SupportPhone and
                // SupportEmail are bound at run time; if the plugin object lacks one of them, the
                // handler throws.
                if (Utility.Instance.HasVisualPlugins && Utility.Instance.pluginView != null)
                {
                    txtSerialNo.Text = string.Format("Support: {0}" + Environment.NewLine + "Phone: {1}" + Environment.NewLine + "Email: {2}" + Environment.NewLine + Environment.NewLine + "{3}" + Environment.NewLine + "{4}",
                        ((dynamic)Utility.Instance.pluginView).SupportName, ((dynamic)Utility.Instance.pluginView).SupportPhone, ((dynamic)Utility.Instance.pluginView).SupportEmail,
                        "Contact your vendor for registration support.", "Thank you." + Environment.NewLine + "Support team");
                    // With plugin contact details shown, the membership link is hidden.
                    txtNavigateMembership.Visibility = Visibility.Collapsed;
                }
                else
                {
                    txtSerialNo.Text = "Contact your vendor to register this product.";
                }
                txtSerialNoField.Text = serial;

                // The button caption set here is what btnActivateOnline_Click compares against to
                // choose between first activation and refresh.
                if (Utility.Instance.IsRegistered)
                {
                    btnActivateOnline.Content = "Refresh Information";
                }

            };
        }
        /// <summary>
        /// Record being registered offline; it is null until a key file has been accepted, and
        /// btnRegister_Click reads it without a null check.
        /// </summary>
        public Business.Data.RegisterationInfo RegisterItm { get; set; }

        /// <summary>
        /// Counts key-file browses and activation attempts together; VerfiyPassword closes the
        /// window once it goes past 3.
        /// </summary>
        public int tryCount { get; set; } = 0;
      
        /// <summary>
        /// Opens the clicked link with the running assembly version added as a "v" query value. Any
        /// failure is ignored, and Handled is set only when the start succeeds.
        /// </summary>
        private void hlNavigateSite(object sender, System.Windows.Navigation.RequestNavigateEventArgs e)
        {
            try
            {
                Version version = Assembly.GetExecutingAssembly().GetName().Version;
                Process.Start(new ProcessStartInfo(e.Uri.AbsoluteUri + "?v=" + version.ToString()));
                e.Handled = true;
            }
            catch
            {
            }
        }
        /// <summary>
        /// Writes the string through a StreamWriter and rewinds to position 0 so a reader starts at
        /// the first byte. The writer is not disposed, so the returned stream stays open and
        /// belongs to the caller.
        /// </summary>
        public static System.IO.Stream GenerateStreamFromString(string s)
        {
            MemoryStream stream = new MemoryStream();
            StreamWriter writer = new StreamWriter(stream);
            writer.Write(s);
            writer.Flush();
            stream.Position = 0;
            return stream;
        }
        /// <summary>
        /// Offline step one: the user picks a key file, which is decrypted, matched to this machine
        /// and date-checked, and then bound to the form. btnRegister is enabled again only when
        /// every step gets through.
        /// </summary>
        private void btnSelectRegister_Click(object sender, RoutedEventArgs e)
        {

            DXOpenFileDialog dialog = new DXOpenFileDialog();
            dialog.Multiselect = false;
            dialog.DialogMode = OpenFileDialogMode.Open;
            dialog.InitialDirectory = System.IO.Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location) + @"\Resources";
            dialog.FileName = @"registration.key";
            // Counted before the dialog opens, so a cancelled browse still uses up one of the
            // tries VerfiyPassword allows.
            tryCount += 1;
            dialog.Title = "Browse registration key";
            UiHelper.BeginBusyCheck();
            bool? result = dialog.ShowDialog();
            if (result == true)
            {
                // Disabled first, so any rejection below or an exception leaves registration
                // blocked until a valid key is loaded.
                btnRegister.IsEnabled = false;
                try
                {
                    string content = TextCodec.Decrypt(File.ReadAllText(dialog.FileName));
                    // Null characters left by decryption are stripped before the text is parsed as
                    // XML.
                    content = content.Replace("\0", "");
                    // GetTempFileName creates an empty file at strPath. The XML goes to strPath
                    // plus ".xml", and the serializer gets strPath's directory and bare file name.
                    // Both files are deleted afterwards, but only if deserialization returns
                    // without throwing.
                    string strPath = Path.GetTempFileName();
                    File.WriteAllText(strPath + ".xml", content);
                    string culture = Thread.CurrentThread.CurrentCulture.Name;
                    // Deserialization runs under en-US so dates and numbers in the key are read
                    // the same way whatever the user's culture is.
                    UiHelper.ApplyCulture("en-US");

                    List<RegisterationInfo> model = Common.Utilities.Serializer.DeserializeFromFile<List<RegisterationInfo>>(Path.GetDirectoryName(strPath), Path.GetFileName(strPath), Common.Utilities.SerializationFormat.Xml, new Type[0]);
                    File.Delete(strPath);
                    File.Delete(strPath + ".xml");
                    UiHelper.ApplyCulture(culture);

                    if (model == null)
                    {
                        System.Windows.MessageBox.Show("Not Available registration key", "Check key", MessageBoxButton.OK);
                        return;
                    }
                    if (model.Count > 0)
                    {
                        // An entry is accepted only if its serialno equals the machine serial and
                        // its systemkey decrypts to that same serial; the first such entry wins.
                        // An empty list skips all checks but still enables btnRegister, with
                        // RegisterItm unchanged.
                        RegisterItm = model.Where(
                            s => s.serialno == LicenseManager.GetMachineSerial()
                            && TextCodec.Decrypt(s.systemkey) == LicenseManager.GetMachineSerial()).FirstOrDefault();
                        if (RegisterItm == null)
                        {
                            System.Windows.MessageBox.Show("Not Available registration key", "Check key", MessageBoxButton.OK);
                            return;
                        }
                        // Values 1 to 3 are the ones given a date check here. Only the end date is
                        // checked, so a key whose end date is before the login date is refused.
                        if (RegisterItm.days <= 3)
                        {
                            DateTime toDates = RegisterItm.toDate.Value.Date;
                            if (toDates.CompareTo(Utility.Instance.LoginDate) < 0)
                            {
                                System.Windows.MessageBox.Show("Sorry your trial run has expired " + Utility.Instance.LoginDate.ToShortDateString() + ".", "Check key", MessageBoxButton.OK);
                                return;
                            }
                        }
                        // The stored systemkey is replaced with the decoded serial before the
                        // record is bound to the form and later saved.
                        RegisterItm.systemkey = TextCodec.Decode(RegisterItm.serialno);
                        DataContext = RegisterItm;
                        if (RegisterItm.days <= 3)
                        {
                            DateTime? fromDate = RegisterItm.fromDate;
                            // Full window check: fromDate must be present and the login date must
                            // fall between fromDate and toDate, inclusive, compared by date only.
                            // Example: from day 1 to day 30 passes on days 1 through 30 and fails
                            // on day 31. A missing toDate throws, and the catch below logs it.
                            if (!(fromDate.HasValue
                                && fromDate.Value.Date.CompareTo(Utility.Instance.LoginDate) <= 0
                                && RegisterItm.toDate.Value.Date.CompareTo(Utility.Instance.LoginDate) >= 0))
                            {
                                System.Windows.MessageBox.Show("Sorry your trial run has expired " + Utility.Instance.LoginDate.ToShortDateString() + ".", "Check key", MessageBoxButton.OK);
                                return;
                            }
                        }
                        // The agent flag takes priority. After it, days 1, 2 and 3 pick the
                        // subscription caption; other values leave the caption as it was.
                        if (RegisterItm.IsAgent)
                        {
                            lblMarketedBy.Content = "Marketed by";
                            txtSubscription.Text = "Agent license - " + RegisterItm.companyname;
                            txtAgentCode.Text = RegisterItm.code;
                        }
                        else if (RegisterItm.days == 1)
                        {
                            txtSubscription.Text = "Monthly subscription";
                        }
                        else if (RegisterItm.days == 2)
                        {
                            txtSubscription.Text = "Quarterly subscription";
                        }
                        else if (RegisterItm.days == 3)
                        {
                            txtSubscription.Text = "Trial license";
                        }
                    }
                    UiHelper.ApplyCulture(culture);
                    btnRegister.IsEnabled = true;
                }
                catch (Exception ex)
                {
                    logger.Debug(ex);
                }

            }
        }
        #region Private  Registration 

        #region Offline updates
        /// <summary>
        /// Offline step two: saves the record that was loaded from the key file. Unlike the browse
        /// step, this date window applies to every days value, and a missing fromDate ends
        /// silently.
        /// </summary>
        private void btnRegister_Click(object sender, RoutedEventArgs e)
        {
            DateTime? dt = RegisterItm.fromDate;
            if (!dt.HasValue)
                return;
            if (dt.Value.Date.CompareTo(Utility.Instance.LoginDate) > 0
                || RegisterItm.toDate.Value.Date.CompareTo(Utility.Instance.LoginDate) < 0)
            {
                System.Windows.MessageBox.Show("Sorry your trial run has expired " + Utility.Instance.LoginDate.ToShortDateString() + ".", "Registration", MessageBoxButton.OK);
                return;
            }

            string culture = Thread.CurrentThread.CurrentCulture.Name;
            UiHelper.ApplyCulture("en-US");
            RegisterItm.registerDate = DateTime.Now;
            // SqlText doubles quotes in the serial before it is placed in the literal. This delete
            // runs on its own, outside the insert transaction below, so it stays in effect even if
            // the insert fails.
            RepositoryServiceRouter.Instance.Execute("delete from renew where serialno = '" + SqlText(RegisterItm.serialno) + "'");
            // Id is cleared so the inserted row does not carry the id from the key file.
            RegisterItm.Id = 0;
            // The days value picks system: 1 and 4 give 0; 2 and 5 give 1; 3 and 6 give 3. Values
            // 4 to 6 also move toDate to DateHelper.toSamada of now. Here the 2/5 and 3/6 cases
            // apply only when ICN is 0.
            if (RegisterItm.days == 1 || RegisterItm.days == 4)
            {
                RegisterItm.system = 0;
                if (RegisterItm.days == 4)
                    RegisterItm.toDate = DateHelper.toSamada(DateTime.Now);
            }
            if (RegisterItm.ICN == 0)
            {
                if (RegisterItm.days == 2 || RegisterItm.days == 5)
                {
                    RegisterItm.system = 1;
                    if (RegisterItm.days == 5)
                        RegisterItm.toDate = DateHelper.toSamada(DateTime.Now);
                }
            }
            if (RegisterItm.ICN == 0)
            {
                if (RegisterItm.days == 3 || RegisterItm.days == 6)
                {
                    RegisterItm.system = 3;
                    if (RegisterItm.days == 6)
                        RegisterItm.toDate = DateHelper.toSamada(DateTime.Now);
                }
            }

            using (IDbConnection connection = InvPlusDbHelper.Instance.GetConnection())
            {
                connection.Open();
                using (IDbTransaction transactionScope = connection.BeginTransaction())
                {
                    connection.Insert<RegisterationInfo>(RegisterItm);

                    transactionScope.Commit();
                }
            }
            // The window closes before the caller's culture is restored and before the success
            // message and the registration refresh.
            Close();
            UiHelper.ApplyCulture(culture);
            System.Windows.MessageBox.Show("Registration was successfully", "Registration", MessageBoxButton.OK);
            Utility.Instance.RefreshRegistration();
        }
        /// <summary>
        /// Does nothing unless there is an internet connection and both the id and password boxes
        /// are filled. The caption set on Loaded then chooses a first activation or a refresh.
        /// </summary>
        private void btnActivateOnline_Click(object sender, RoutedEventArgs e)
        {
            bool connected = LicenseManager.IsInternetConnected();
            if (!connected) return;
            var regValidate = string.IsNullOrEmpty(txtRegistrationId.Text);
            if (!regValidate)
                 regValidate = string.IsNullOrEmpty(txtPassword.Password);
            if (regValidate)  return;
            if (btnActivateOnline.Content.ToString() == "Activate")
            { 
                VerfiyPassword();
            }
            if (btnActivateOnline.Content.ToString() == "Refresh Information")
            {
                VerfiyPassword1();
            }
        }
        /// <summary>
        /// Online activation: authenticate, request the activation data, parse it to a
        /// RegisterationInfo, date-check it, confirm it with a verification request, and then save
        /// it. Most exceptions reach the outer catch, where they are logged and the window stays
        /// open.
        /// </summary>
        private void VerfiyPassword()
        {
            UiHelper.BeginBusyCheck();
            tryCount += 1;
            string culture = Thread.CurrentThread.CurrentCulture.Name;
            // Example: tryCount starts at 0. Three failed attempts leave it at 3, and the fourth
            // makes it 4, which closes the window. Key-file browses count toward the same limit.
            if (tryCount > 3)
            {
                System.Windows.MessageBox.Show("Have you forgotten your password?", "Registration", MessageBoxButton.OK);
                Close();
                return;
            }

            try
            {
                var msg = LicenseManager.AuthenticateUser(txtRegistrationId.Text.Trim(), txtPassword.Password.Trim());
                if (msg.Contains("Invalid credentials"))
                {
                    System.Windows.MessageBox.Show("Wrong registration or password", "Window Registration", MessageBoxButton.OK);
                    return;
                }
                // The reply is logged before checking. A reply containing "Error:" is shown with
                // that marker removed.
                msg = LicenseManager.BuildActivationRequest(txtRegistrationId.Text.Trim(), txtPassword.Password.Trim(), serial);
                logger.Info(msg);
                if (msg.Contains("Error:"))
                {
                    System.Windows.MessageBox.Show(string.Concat("Activation failed: ", msg.Replace("Error:", ""), Environment.NewLine, "Please try again later."), "Window Registration", MessageBoxButton.OK);
                    return;
                }
                // Encoded spaces are removed so the reply can be parsed as XML.
                if (msg.Contains("%20"))
                    msg = msg.Replace("%20", "");

                UiHelper.ApplyCulture("en-US");
                var details = ConvertToModelList(msg);
                UiHelper.ApplyCulture(culture);
                // ConvertToModelList returns a new object even when the root has no children, so
                // an empty reply shows up as days 0 rather than null. Malformed XML throws and is
                // only logged.
                if (details == null || details.days == 0)
                {
                    System.Windows.MessageBox.Show("Please check your internet or computers time and try again", "Registration", MessageBoxButton.OK);
                    return;
                }
                if (details.days <= 3)
                {
                    if (details.toDate.Value.Date.CompareTo(Utility.Instance.LoginDate) < 0)
                    {
                        System.Windows.MessageBox.Show("Sorry your trial run has expired " + Utility.Instance.LoginDate.ToShortDateString() + ".", "Registration", MessageBoxButton.OK);
                        return;
                    }
                }
                if (details.days <= 3)
                {
                    DateTime? fromDate = details.fromDate;
                    if (!(fromDate.HasValue
                        && fromDate.Value.Date.CompareTo(Utility.Instance.LoginDate) <= 0
                        && details.toDate.Value.Date.CompareTo(Utility.Instance.LoginDate) >= 0))
                    {
                        System.Windows.MessageBox.Show("Sorry your trial run has expired " + Utility.Instance.LoginDate.ToShortDateString() + ".", "Registration", MessageBoxButton.OK);
                        return;
                    }
                }
                DataContext = details;

                try
                {
                    // The verification reply must equal exactly the decoded prefix plus the code
                    // plus the decoded serial. Any other reply ends the method with no message.
                    string prefix = TextCodec.Decode("activation");
                    string verification = LicenseManager.BuildVerificationRequest(details.RowKey, details.code, serial, details.days.ToString());
                    if (!string.IsNullOrEmpty(verification)
                        && verification.Contains(prefix)
                        && verification == prefix + details.code + TextCodec.Decode(serial))
                    {
                        // Same mapping from days to system as the offline path, except that ICN is
                        // not checked here.
                        if (details.days == 1 || details.days == 4)
                        {
                            details.system = 0;
                            if (details.days == 4)
                                details.toDate = DateHelper.toSamada(DateTime.Now);
                        }
                        if (details.days == 2 || details.days == 5)
                        {
                            details.system = 1;
                            if (details.days == 5)
                                details.toDate = DateHelper.toSamada(DateTime.Now);
                        }
                        if (details.days == 3 || details.days == 6)
                        {
                            details.system = 3;
                            if (details.days == 6)
                                details.toDate = DateHelper.toSamada(DateTime.Now);
                        }

                        UiHelper.ApplyCulture("en-US");
                        details.registerDate = DateTime.Now;
                        // Taking away the prefix and code from a matching reply leaves the decoded
                        // serial, and that becomes the stored systemkey.
                        details.systemkey = verification.Replace(prefix + details.code, "");
                        details.serialno = serial;
                        // Old renew rows for this serial are deleted before the new row is
                        // inserted with Id reset, as in btnRegister_Click.
                        RepositoryServiceRouter.Instance.Execute("delete from renew where serialno = '" + SqlText(details.serialno) + "'");
                        details.Id = 0;

                        using (IDbConnection connection = InvPlusDbHelper.Instance.GetConnection())
                        {
                            connection.Open();
                            using (IDbTransaction transactionScope = connection.BeginTransaction())
                            {
                                try
                                {
                                    connection.Insert<RegisterationInfo>(details);
                                    transactionScope.Commit();
                                }
                                catch (Exception insertException)
                                {
                                    logger.Debug(insertException);
                                    throw;
                                }
                            }
                        }
                        UiHelper.ApplyCulture(culture);
                        Utility.Instance.RefreshRegistration();
                        // Owner is cast to MainWindow, and the app goes to the home view only when
                        // the refreshed registration is valid.
                        if (Utility.Instance.IsRegistered && Utility.Instance.Registration != null && Owner != null)
                        {
                            ((MainWindow)Owner).NavigatetoHome();
                        }
                        System.Windows.MessageBox.Show("Registration was successfully updated, Happy using InventoryPlus", "Registration", MessageBoxButton.OK);
                        Close();
                    }
                }
                catch (Exception ex)
                {
                    logger.Debug(ex);
                    throw ex;
                }
                // Reached when verification did not match; it puts back the culture that was
                // changed for parsing.
                UiHelper.ApplyCulture(culture);
            }
            catch (Exception ex)
            {
                logger.Debug(ex);
            }
        }
        /// <summary>
        /// Refresh for an already registered machine: after authenticating, the activation-code
        /// request must return exactly "Success". Then the current registration's renew rows are
        /// deleted and the registration is reloaded. Any other reply does nothing. This path does
        /// not count toward tryCount, and exceptions are rethrown to the click handler.
        /// </summary>
        private void VerfiyPassword1()
        {
            UiHelper.BeginBusyCheck();
            string culture = Thread.CurrentThread.CurrentCulture.Name;
            try
            {
                if (LicenseManager.AuthenticateUser(txtRegistrationId.Text.Trim(), txtPassword.Password.Trim()).Contains("Invalid credentials"))
                {
                    System.Windows.MessageBox.Show("Wrong registration or password", "Window Registration", MessageBoxButton.OK);
                    return;
                }
                if (LicenseManager.BuildActivationCodeRequest(txtPassword.Password.Trim(), LicenseManager.GetMachineSerial()) == "Success")
                {
                    UiHelper.ApplyCulture("en-US");
                    // Uses Utility.Instance.Registration, which is expected to be set because this
                    // path is offered only when the app is already registered.
                    RepositoryServiceRouter.Instance.Execute("delete from renew where serialno = '" + SqlText(Utility.Instance.Registration.serialno) + "'");
                    Utility.Instance.RefreshRegistration();
                    UiHelper.ApplyCulture(culture);
                    if (Utility.Instance.IsRegistered && Utility.Instance.Registration != null && Owner != null)
                    {
                        ((MainWindow)Owner).NavigatetoHome();
                    }
                    System.Windows.MessageBox.Show("Registration information was refreshed", "Registration", MessageBoxButton.OK);
                    Close();
                }
            }
            catch (Exception ex)
            {
                logger.Debug(ex);
                throw;
            }
        }
        /// <summary>
        /// Doubles each single quote so the value can sit inside a quoted SQL literal; for example,
        /// O'Neil becomes O''Neil. Null stays null, and concatenation turns it into an empty
        /// literal.
        /// </summary>
        private static string SqlText(string value)
        {
            return value?.Replace("'", "''");
        }
        #endregion
        #region Private Trial method 
        /// <summary>
        /// Reads each child of the root element into one object. Later children overwrite earlier
        /// ones, so the last child's values are returned. A missing element throws on Value. Dates
        /// and Days use the current culture, which is why callers switch to en-US first.
        /// </summary>
        private RegisterationInfo ConvertToModelList(string responseString)
        {
            IEnumerable<XElement> stdResultList = XElement.Parse(responseString).Elements();

            RegisterationInfo registerationInfo = new RegisterationInfo();

            foreach (var preVal in stdResultList)
            {
                registerationInfo.RowKey = preVal.Element("Id").Value;
                registerationInfo.companyname = preVal.Element("CompanyName").Value;
                registerationInfo.computername = preVal.Element("ComputerName").Value;
                registerationInfo.code = preVal.Element("Code").Value;
                registerationInfo.days = Convert.ToInt64(preVal.Element("Days").Value);
                registerationInfo.toDate = Convert.ToDateTime(preVal.Element("ValidTo").Value);
                registerationInfo.fromDate = Convert.ToDateTime(preVal.Element("ValidFrom").Value);

                // InMigration is set only for the exact text "true". An empty or other value
                // leaves the default.
                if (preVal.Element("InMigration").Value != "")
                {
                    if (preVal.Element("InMigration").Value == "true")
                        registerationInfo.InMigration = true;
                }

                registerationInfo.region = preVal.Element("Region").Value;
                registerationInfo.country = preVal.Element("Country").Value;
            }

            return registerationInfo;
        }
        /// <summary>
        /// Despite the name, it reacts to Ctrl+F1 while the window is active and switches from the
        /// online group to the hidden offline activation group.
        /// </summary>
        private void HandleEsc(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.F1 && (ModifierKeys.Control & Keyboard.Modifiers) == ModifierKeys.Control && this.IsActive)
            {
                grpOfflineActivate.Visibility = Visibility.Visible;
                grpOnlineActivate.Visibility = Visibility.Collapsed;
            }
        }
        /// <summary>
        /// After the user confirms, starts Common.exe with a request for this assembly's location.
        /// The runas verb asks for elevation. It then runs Common.exe again to read a status.
        /// </summary>
        private void txtHelp_Click(object sender, RoutedEventArgs e)
        {
            var location = Assembly.GetExecutingAssembly().Location;
            if (System.Windows.MessageBox.Show("You are about to request help from support. \nThis action will give us mostly subscription status. \nWe may contact you regarding your support request.", "Support Help Request", MessageBoxButton.YesNo, MessageBoxImage.Question) != MessageBoxResult.Yes)
            {
                return;
            }
            try
            {
                UiHelper.BeginBusyCheck();
                string request = "-request \"" + location + "\"";
                ProcessStartInfo info = new ProcessStartInfo();
                info.FileName = @"Common.exe";
                info.Arguments = "/c \"" + request + "\"";
                // runas needs UseShellExecute to be true. If the user declines the elevation
                // prompt, Process.Start throws, and the catch shows the message.
                info.Verb = "runas";
                info.UseShellExecute = true;
                info.CreateNoWindow = true;
                Process process = Process.Start(info);
                if (process == null)
                {
                    System.Windows.MessageBox.Show("There is an error while processing your token, Please try again later.", "Error Processing", MessageBoxButton.OK, MessageBoxImage.Error);
                    return;
                }
                // A fixed one-second wait is the only gap between the request process and the
                // status query.
                Thread.Sleep(1000);
                string status = "-status \"" + location + "\"";
                ProcessStartInfo statusInfo = new ProcessStartInfo();
                statusInfo.FileName = @"Common.exe";
                statusInfo.Arguments = "/c \"" + status + "\"";
                statusInfo.RedirectStandardOutput = true;
                statusInfo.UseShellExecute = false;
                statusInfo.CreateNoWindow = true;
                Process statusProcess = Process.Start(statusInfo);
                using (statusProcess)
                {
                    // All output is read before WaitForExit so the child cannot block on a full
                    // output pipe. Only the answer "Second", ignoring case and surrounding
                    // whitespace, shows a message; other answers end without feedback.
                    var answer = statusProcess.StandardOutput.ReadToEnd();
                    statusProcess.WaitForExit();

                    if (answer.Trim().Equals("Second", StringComparison.OrdinalIgnoreCase))
                    {
                        System.Windows.MessageBox.Show("Direct you to live support", "Done", MessageBoxButton.OK, MessageBoxImage.Information);
                    }
                }
            }
            catch (Exception ex)
            {
                // Every failure in the launch sequence is shown to the user with the exception
                // text instead of being logged.
                System.Windows.MessageBox.Show("Problem occurred: " + ex.Message, "Error Processing", MessageBoxButton.OK, MessageBoxImage.Error);
            }
        }
        #endregion

        #endregion
    }
}
