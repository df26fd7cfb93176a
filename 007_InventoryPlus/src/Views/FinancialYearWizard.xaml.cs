/*
 * Runs a WPF wizard that either creates a new financial-year database from the open company
 * database, or carries balances from one financial-year database into another. The caller sets
 * IsNewFinancialyear and IsFinancialyearDBUpdate before the window loads. The Loaded handler reads
 * those flags and the paths in Session.Current.Company to pick the starting panel.
 * FinancialYear_Click routes each button by its Content string: Back and Next move StepCounter and
 * redraw the step panels, and Finish starts CreateNewFinancialYear or UpdateFinancialYear. Both
 * long operations switch Session.Current.BranchId branch by branch to gather ledger balances,
 * stock summaries and pending bill payments, then write them into the target database through
 * Dapper while driving two progress bars.
 */
using System;
using System.Collections.Generic;
using System.Data.Common;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Markup;
using DevExpress.Xpf.Core;
using Business.Data;
using Dapper;
using InventoryPlus.Library;
using InventoryPlus.Service;
using InventoryPlus.ViewModel;
using NLog;
using OpenFileDialog = System.Windows.Forms.OpenFileDialog;

namespace InventoryPlus.Views
{
    /// <summary>
    /// Interaction logic for FinancialYearWizard.xaml
    /// </summary>
    public partial class FinancialYearWizard : ThemedWindow
    {
        /// <summary>
        /// Selects the flow together with Session.Current.Company.DatabaseNewFyPath. When this is
        /// true and that path is empty, the wizard creates a new year. When this is true and the
        /// path is set, UpdateFinancialYear reads from the open database and writes into the
        /// selected one. When this is false, the update runs in the other direction, from the
        /// selected database into the open one.
        /// </summary>
        public bool IsNewFinancialyear;
        /// <summary>
        /// When true, the Loaded handler returns at once. No panel is chosen, the culture is not
        /// applied, the dates are not filled and the browse buttons keep their XAML visibility.
        /// </summary>
        public bool IsFinancialyearDBUpdate;
        /// <summary>
        /// One logger shared by every instance; it is written to only from catch blocks.
        /// </summary>
        private static Logger Log = LogManager.GetCurrentClassLogger();
        /// <summary>
        /// Current wizard step, starting at 1. Back subtracts one and Next adds one. The step
        /// redraw handles 1 to 3 on the create path and 1 to 2 on the update path, and leaves the
        /// panels unchanged for any other value.
        /// </summary>
        public int StepCounter = 1;

        /// <summary>
        /// The Loaded subscription comes after InitializeComponent, so the named controls exist
        /// when the handler runs. Flags assigned after construction still count because they are
        /// read only on Loaded.
        /// </summary>
        public FinancialYearWizard()
        {
            InitializeComponent();
            Loaded += FinancialYearWizard_Loaded;
        }

        /// <summary>
        /// Chooses the opening screen. It uses the create panel when a new year is requested and no
        /// new-year database is recorded. Otherwise it uses the update panel, with Next enabled
        /// only once a usable source or target has been found from the stored paths.
        /// </summary>
        private void FinancialYearWizard_Loaded(object sender, RoutedEventArgs e)
        {
            // Returning here skips the rest of the setup, including collapsing the three browse
            // buttons at the end.
            if (IsFinancialyearDBUpdate)
                return;

            // Setting the window language to the current culture makes WPF bindings and editors
            // format dates and numbers for the user's locale instead of the default en-US.
            this.Language = XmlLanguage.GetLanguage(CultureInfo.CurrentCulture.IetfLanguageTag);

            // The create path is taken only when no new-year database has been recorded for the
            // company.
            if (IsNewFinancialyear && string.IsNullOrEmpty(Session.Current.Company.DatabaseNewFyPath))
            {
                InitializeNewFinancialYear();
            }
            else
            {
                // Next starts disabled and is enabled below only when the stored file exists or
                // the database runs on a server.
                grdUpdateFinancialYear.Visibility = Visibility.Visible;
                btnNext.IsEnabled = false;

                // Update from the previous year: the stored DatabasePath names the other year's
                // database, resolved against the folder of the database that is open now.
                if (!IsNewFinancialyear && !string.IsNullOrEmpty(Session.Current.Company.DatabasePath))
                {
                    // For a local database the candidate file is expected in the same folder as
                    // the open database, joined with a separator taken from the resource table.
                    lblSelectedCompanyFileName.Text = string.Concat(Path.GetDirectoryName(InvPlusDbHelper.Instance.DatabasePath), ResourceTable.GetString(52147), Session.Current.Company.DatabasePath);

                    // A server database has no local file, so the existence check is skipped. The
                    // label is then overwritten with the bare stored name, which
                    // UpdateFinancialYear later turns into a connection string.
                    if (File.Exists(lblSelectedCompanyFileName.Text) || InvPlusDbHelper.Instance.DatabaseType == DatabaseType.Server)
                    {
                        btnNext.IsEnabled = true;

                        if (InvPlusDbHelper.Instance.DatabaseType == DatabaseType.Server)
                            lblSelectedCompanyFileName.Text = Session.Current.Company.DatabasePath;
                    }
                    else
                    {
                        // A missing local file clears the label and the session's DatabasePath,
                        // though not the saved settings. Next stays disabled, so the wizard cannot
                        // continue on this path.
                        lblSelectedCompanyFileName.Text = "";
                        Session.Current.Company.DatabasePath = "";
                    }
                }
                else if (IsNewFinancialyear)
                {
                    // Update into the next year: same resolution as above, but using the recorded
                    // new-year database name.
                    lblSelectedCompanyFileName.Text = string.Concat(Path.GetDirectoryName(InvPlusDbHelper.Instance.DatabasePath), ResourceTable.GetString(52147), Session.Current.Company.DatabaseNewFyPath);

                    // As above, a server database bypasses the file check and the label keeps only
                    // the bare name.
                    if (File.Exists(lblSelectedCompanyFileName.Text) || InvPlusDbHelper.Instance.DatabaseType == DatabaseType.Server)
                    {
                        btnNext.IsEnabled = true;

                        if (InvPlusDbHelper.Instance.DatabaseType == DatabaseType.Server)
                            lblSelectedCompanyFileName.Text = Session.Current.Company.DatabaseNewFyPath;
                    }
                    else
                    {
                        // A recorded new-year file that no longer exists is dropped from the
                        // session and the wizard falls back to creating the year. Because
                        // DatabaseNewFyPath is now empty, every later button click is routed to
                        // the create flow as well.
                        Session.Current.Company.DatabaseNewFyPath = "";
                        grdUpdateFinancialYear.Visibility = Visibility.Collapsed;
                        btnNext.IsEnabled = true;
                        InitializeNewFinancialYear();
                    }
                }
            }

            // Every branch that reaches this point hides all three browse buttons, so on these
            // paths the file comes only from the stored settings.
            btnSelectCompanyFile.Visibility = Visibility.Collapsed;
            btnOldFyDbBrowse.Visibility = Visibility.Collapsed;
            btnNewFyDbBrowse.Visibility = Visibility.Collapsed;
        }

        /// <summary>
        /// Fills the create panel with a proposed year and target name. The year starts the day
        /// after the current FinancialYearTo and ends exactly one year after that date. For
        /// example, a year ending on the last day of a month gives a new year from the first of the
        /// next month to the same last day one year later.
        /// </summary>
        private void InitializeNewFinancialYear()
        {
            btnNext.IsEnabled = true;
            grdNewFinancialYear.Visibility = Visibility.Visible;

            txtFyearFromDate.DateTime = Session.Current.FinancialYearTo.AddDays(1);
            txtFyearToDate.DateTime = Session.Current.FinancialYearTo.AddYears(1);

            // The company name is trimmed and passed through LoadFileContent, then one resource
            // string is replaced by another, giving the base of the proposed name.
            var titleFile = Utility.Instance.LoadFileContent(Session.Current.Company.CompanyName.Trim()).Replace(ResourceTable.GetString(52145), ResourceTable.GetString(52151));
            // The local target is a full path: the folder of the open database, a separator, the
            // title, another separator, the year title built from the two date fields, and an
            // extension from the resource table. The name is built once from the default dates.
            txtFileName.Text = string.Concat(new string[] { Path.GetDirectoryName(InvPlusDbHelper.Instance.DatabasePath), ResourceTable.GetString(52149), titleFile, ResourceTable.GetString(52151), Utility.Instance.GetFinancialYearTitle(txtFyearFromDate.DateTime, txtFyearToDate.DateTime), ResourceTable.GetString(52155) });

            // A server database has no file path, so the target becomes a bare database name. It
            // is made of the title, a separator and the year title with one resource sequence
            // replaced. CreateNewFinancialYear restores the backup under this name.
            if (InvPlusDbHelper.Instance.DatabaseType == DatabaseType.Server)
            {
                txtFileName.Text = string.Concat(titleFile, ResourceTable.GetString(52151), Utility.Instance.GetFinancialYearTitle(txtFyearFromDate.DateTime, txtFyearToDate.DateTime).Replace(ResourceTable.GetString(52158), ResourceTable.GetString(52151)));
            }
        }

        /// <summary>
        /// Routes every wizard button by comparing its Content, exactly, with fixed names. Each
        /// test is a separate if rather than else-if, so after Cancel closes the window the
        /// remaining comparisons still run, although none can match. The cast assumes the sender is
        /// a Button.
        /// </summary>
        private void FinancialYear_Click(object sender, RoutedEventArgs e)
        {
            var btn = sender as Button;
            // Closing without setting DialogResult makes ShowDialog return false to the caller.
            if (Convert.ToString(btn.Content).Equals("btnCancel"))
            {
                this.Close();
            }

            if (Convert.ToString(btn.Content).Equals("btnBack"))
            {
                // Back uses the same mode test as Loaded so it drives the same flow; the step
                // handlers take 1 for Back, 2 for Next and 3 for Finish.
                if (IsNewFinancialyear && string.IsNullOrEmpty(Session.Current.Company.DatabaseNewFyPath))
                    FinancialYearBrowse(1);
                else
                    FinancialYearUpdateBrowse(1);
            }

            if (Convert.ToString(btn.Content).Equals("btnNext"))
            {
                // Next goes through the step handler, where any validation for the current step
                // happens before StepCounter moves.
                if (IsNewFinancialyear && string.IsNullOrEmpty(Session.Current.Company.DatabaseNewFyPath))
                    FinancialYearBrowse(2);
                else
                    FinancialYearUpdateBrowse(2);
            }

            if (Convert.ToString(btn.Content).Equals("btnFinish"))
            {
                // Finish starts the long operation; because both operations are async void, the
                // click handler returns at their first await.
                if (IsNewFinancialyear && string.IsNullOrEmpty(Session.Current.Company.DatabaseNewFyPath))
                    FinancialYearBrowse(3);
                else
                    FinancialYearUpdateBrowse(3);
            }

            if (Convert.ToString(btn.Content).Equals("btnSelectCompanyFile"))
            {
                // Lets the user pick the other year's company file in place of the stored one.
                FinancialYearSelectCompanyBrowse();
            }

            if (Convert.ToString(btn.Content).Equals("btnOldFyDbBrowse"))
            {
                // Fills txtoldFyDB, which only saveFinancialYearSettings reads.
                FinancialYearSelectOldDbBrowse();
            }

            if (Convert.ToString(btn.Content).Equals("btnNewFyDbBrowse"))
            {
                // Fills txtnewFyDB, which only saveFinancialYearSettings reads.
                FinancialYearSelectNewDbBrowse();
            }

            if (Convert.ToString(btn.Content).Equals("btnSaveFyDbSettings"))
            {
                // Persists the two picked database names and closes the window.
                saveFinancialYearSettings();
            }
        }

        /// <summary>
        /// Stores the names from txtoldFyDB and txtnewFyDB as the company's DatabasePath and
        /// DatabaseNewFyPath. It loads the settings view model first when its Company is still
        /// null, so SaveCompany always has an object to write. The window then closes without a
        /// DialogResult.
        /// </summary>
        private void saveFinancialYearSettings()
        {
            var settingsViewModel = ViewModelFactory.GetSettingsViewModel();
            if (settingsViewModel.Company == null)
            {
                settingsViewModel.LoadContent();
            }

            settingsViewModel.Company.DatabasePath = txtoldFyDB.Text;
            settingsViewModel.Company.DatabaseNewFyPath = txtnewFyDB.Text;
            settingsViewModel.SaveCompany();

            // Copying the saved values back into the session after SaveCompany keeps the running
            // session in line with the saved settings. Loaded and the flow routing read these
            // session fields, not the settings.
            Session.Current.Company.DatabasePath = settingsViewModel.Company.DatabasePath;
            Session.Current.Company.DatabaseNewFyPath = settingsViewModel.Company.DatabaseNewFyPath;

            this.Close();
        }

        /// <summary>
        /// Offers an open dialog with a suggested name made from the company name, with four
        /// resource strings removed, then a separator, a year title and an extension. It accepts
        /// the choice only when IsValidCompanyFile approves it; on success the label receives the
        /// full chosen path and Next is enabled.
        /// </summary>
        private void FinancialYearSelectCompanyBrowse()
        {
            var companyName = Session.Current.Company.CompanyName.Replace(ResourceTable.GetString(52183), "").Replace(ResourceTable.GetString(52181), "").Replace(ResourceTable.GetString(52187), "").Replace(ResourceTable.GetString(52185), "");

            var titleFile = string.Concat(companyName, ResourceTable.GetString(52191), Utility.Instance.GetFinancialYearTitle(Session.Current.FinancialYearFrom.AddYears(-1), Session.Current.FinancialYearTo.AddYears(-1)), ResourceTable.GetString(52189));
            // With a new-year database recorded, the suggestion points one year ahead instead of
            // one year back, and the same flag is passed to the validity check below.
            if (!string.IsNullOrEmpty(Session.Current.Company.DatabaseNewFyPath))
            {
                titleFile = string.Concat(companyName, ResourceTable.GetString(52191), Utility.Instance.GetFinancialYearTitle(Session.Current.FinancialYearFrom.AddYears(1), Session.Current.FinancialYearTo.AddYears(1)), ResourceTable.GetString(52189));
            }

            OpenFileDialog filebrowse = new OpenFileDialog();
            filebrowse.FileName = titleFile;
            filebrowse.DefaultExt = ResourceTable.GetString(52189);
            filebrowse.Filter = ResourceTable.GetString(51744);
            filebrowse.InitialDirectory = Path.GetDirectoryName(InvPlusDbHelper.Instance.DatabasePath);

            // Cancelling the dialog leaves the current label and the Next button as they were.
            if (filebrowse.ShowDialog() != System.Windows.Forms.DialogResult.OK)
                return;

            // A rejected file shows a message and returns, so the earlier label value and Next
            // state survive.
            if (!BranchSqlHelper.Instance.IsValidCompanyFile(filebrowse.FileName, !string.IsNullOrEmpty(Session.Current.Company.DatabaseNewFyPath), ""))
            {
                MessageBox.Show(LocalResources.ModelResourceManager.GetString("LabelOldCompanyFileBackupNotFound"), ResourceTable.GetString(51738), MessageBoxButton.OK);
                return;
            }

            // Unlike the two database browse handlers, this keeps the full path, because Loaded
            // and UpdateFinancialYear treat the label as a path or server name.
            lblSelectedCompanyFileName.Text = filebrowse.FileName;
            btnNext.IsEnabled = true;
        }

        /// <summary>
        /// Picks the previous year's backup file, suggesting a name for the year before the current
        /// one, and checks it with the new-year flag set to false. On success only the file name
        /// without folder or extension reaches txtoldFyDB.
        /// </summary>
        private void FinancialYearSelectOldDbBrowse()
        {
            var companyName = Session.Current.Company.CompanyName.Replace(ResourceTable.GetString(51810), "").Replace(ResourceTable.GetString(51808), "").Replace(ResourceTable.GetString(51814), "").Replace(ResourceTable.GetString(51812), "");
            var titleFile = string.Concat(companyName, ResourceTable.GetString(51818), Utility.Instance.GetFinancialYearTitle(Session.Current.FinancialYearFrom.AddYears(-1), Session.Current.FinancialYearTo.AddYears(-1)), ResourceTable.GetString(51816));

            OpenFileDialog filebrowse = new OpenFileDialog();
            filebrowse.FileName = titleFile;
            filebrowse.DefaultExt = ResourceTable.GetString(51816);
            filebrowse.Filter = "Database Backup (*.bak)|*.bak";
            filebrowse.InitialDirectory = Path.GetDirectoryName(InvPlusDbHelper.Instance.DatabasePath);

            if (filebrowse.ShowDialog() != System.Windows.Forms.DialogResult.OK)
                return;

            // The box is cleared before validation, so a rejected file also erases any earlier
            // valid choice.
            txtoldFyDB.Text = "";

            if (!BranchSqlHelper.Instance.IsValidCompanyFile(filebrowse.FileName, false, ""))
            {
                MessageBox.Show(LocalResources.ModelResourceManager.GetString("LabelOldCompanyFileBackupNotFound"), ResourceTable.GetString(51877), MessageBoxButton.OK);
                return;
            }

            // Only the bare name is kept, which saveFinancialYearSettings stores as DatabasePath.
            txtoldFyDB.Text = Path.GetFileNameWithoutExtension(filebrowse.FileName);
            btnNext.IsEnabled = true;
        }

        /// <summary>
        /// Mirror of the previous handler for the next year: it suggests a name one year ahead,
        /// validates with the new-year flag set to true, and fills txtnewFyDB.
        /// </summary>
        private void FinancialYearSelectNewDbBrowse()
        {
            var companyName = Session.Current.Company.CompanyName.Replace(ResourceTable.GetString(51885), "").Replace(ResourceTable.GetString(51891), "").Replace(ResourceTable.GetString(51889), "").Replace(ResourceTable.GetString(51895), "");
            var titleFile = string.Concat(companyName, ResourceTable.GetString(51893), Utility.Instance.GetFinancialYearTitle(Session.Current.FinancialYearFrom.AddYears(1), Session.Current.FinancialYearTo.AddYears(1)), ResourceTable.GetString(51899));

            OpenFileDialog filebrowse = new OpenFileDialog();
            filebrowse.FileName = titleFile;
            filebrowse.DefaultExt = ResourceTable.GetString(51899);
            filebrowse.Filter = "Database Backup (*.bak)|*.bak";
            filebrowse.InitialDirectory = Path.GetDirectoryName(InvPlusDbHelper.Instance.DatabasePath);

            if (filebrowse.ShowDialog() != System.Windows.Forms.DialogResult.OK)
                return;

            // As with the old-year box, a rejected pick leaves this box empty.
            txtnewFyDB.Text = "";

            if (!BranchSqlHelper.Instance.IsValidCompanyFile(filebrowse.FileName, true, ""))
            {
                MessageBox.Show(LocalResources.ModelResourceManager.GetString("LabelEnterCompanyName"), ResourceTable.GetString(51952), MessageBoxButton.OK);
                return;
            }

            // The bare name is kept here for saveFinancialYearSettings to store as
            // DatabaseNewFyPath.
            txtnewFyDB.Text = Path.GetFileNameWithoutExtension(filebrowse.FileName);
            btnNext.IsEnabled = true;
        }

        /// <summary>
        /// Step control for the create flow. Back decrements the step and redraws. Next checks the
        /// target name only when leaving step 2, then increments and redraws. Finish runs
        /// CreateNewFinancialYear and returns as soon as that async void method reaches its first
        /// await.
        /// </summary>
        private void FinancialYearBrowse(int btn)
        {
            if (btn == 1) // Back button Click
            {
                // Back is disabled on step 1 by the redraw, so through the buttons the counter
                // does not drop below 1.
                StepCounter = StepCounter - 1;
                FinancialYearBrowse();
            }

            if (btn == 2) // Next button Click
            {
                if (StepCounter == 2)
                {
                    // An empty or whitespace-only target name blocks the move to the final step.
                    if (txtFileName.Text.Trim().Length == 0)
                    {
                        MessageBox.Show(LocalResources.ModelResourceManager.GetString("LabelEnterCompanyName"), Global.GetTitle(), MessageBoxButton.OK, MessageBoxImage.Information);
                        return;
                    }

                    // CreateNewFinancialYear later copies onto this path with overwrite enabled,
                    // so this check is what keeps an existing file from being replaced.
                    if (File.Exists(txtFileName.Text))
                    {
                        MessageBox.Show(LocalResources.ModelResourceManager.GetString("LabelCompanyNameCharacters"), Global.GetTitle(), MessageBoxButton.OK, MessageBoxImage.Information);
                        return;
                    }
                }
                StepCounter = StepCounter + 1;
                FinancialYearBrowse();
            }

            if (btn == 3)
            {
                CreateNewFinancialYear();
            }
        }

        /// <summary>
        /// Step control for the update flow. Next always re-checks the label's path or name with
        /// IsValidCompanyFile before advancing, passing the open database path as the third
        /// argument. Back and Finish need no check, and Finish runs UpdateFinancialYear.
        /// </summary>
        private void FinancialYearUpdateBrowse(int btn)
        {
            if (btn == 1) // Back button Click
            {
                StepCounter = StepCounter - 1;
                // The shared redraw picks the update panels itself, because the mode test inside
                // it fails for this flow.
                FinancialYearBrowse();
            }

            if (btn == 2) // Next button Click
            {
                // The new-year flag passed here follows whether a new-year database is recorded,
                // matching how Loaded filled the label.
                if (!BranchSqlHelper.Instance.IsValidCompanyFile(lblSelectedCompanyFileName.Text, !string.IsNullOrEmpty(Session.Current.Company.DatabaseNewFyPath), InvPlusDbHelper.Instance.DatabasePath))
                {
                    MessageBox.Show(LocalResources.ModelResourceManager.GetString("LabelOldCompanyFileBackupNotFound"), ResourceTable.GetString(51960), MessageBoxButton.OK);
                    return;
                }
                StepCounter = StepCounter + 1;
                FinancialYearBrowse();
            }

            if (btn == 3)
            {
                UpdateFinancialYear();
            }
        }

        /// <summary>
        /// Shows the panel for the current step and sets which of Next, Back and Finish are
        /// enabled. The same mode test as Loaded chooses between the three create panels and the
        /// two update panels. Hidden, unlike Collapsed, keeps each panel's layout space, so the
        /// window size stays the same between steps.
        /// </summary>
        private void FinancialYearBrowse()
        {
            //This portion of the code contains the wizard operation for the new FY creation
            if (IsNewFinancialyear && string.IsNullOrEmpty(Session.Current.Company.DatabaseNewFyPath))
            {
                if (StepCounter == 1)
                {
                    NewStep1.Visibility = Visibility.Visible;
                    NewStep2.Visibility = Visibility.Hidden;
                    NewStep3.Visibility = Visibility.Hidden;

                    btnNext.IsEnabled = true;
                    btnBack.IsEnabled = false;
                    btnFinish.IsEnabled = false;
                }

                // Next stays enabled here; the name check in the step handler is what guards the
                // move to step 3.
                if (StepCounter == 2)
                {
                    NewStep1.Visibility = Visibility.Hidden;
                    NewStep2.Visibility = Visibility.Visible;
                    NewStep3.Visibility = Visibility.Hidden;

                    btnNext.IsEnabled = true;
                    btnBack.IsEnabled = true;
                    btnFinish.IsEnabled = false;
                }

                // On the last step only Back and Finish work, so Next cannot push the counter past
                // 3.
                if (StepCounter == 3)
                {
                    NewStep1.Visibility = Visibility.Hidden;
                    NewStep2.Visibility = Visibility.Hidden;
                    NewStep3.Visibility = Visibility.Visible;

                    btnNext.IsEnabled = false;
                    btnBack.IsEnabled = true;
                    btnFinish.IsEnabled = true;
                }
            }
            else
            {
                //-- StepCounter=1 for Selecting Company file in case of Wizard for Updating Financial year
                if (StepCounter == 1)
                {
                    updStep1.Visibility = Visibility.Visible;
                    updStep2.Visibility = Visibility.Hidden;

                    btnNext.IsEnabled = true;
                    btnBack.IsEnabled = false;
                    btnFinish.IsEnabled = false;
                }

                // After the selected file passes validation, Finish becomes available and Next is
                // disabled, so the counter stops at 2.
                if (StepCounter == 2)
                {
                    updStep1.Visibility = Visibility.Hidden;
                    updStep2.Visibility = Visibility.Visible;

                    btnNext.IsEnabled = false;
                    btnBack.IsEnabled = true;
                    btnFinish.IsEnabled = true;
                }
            }
        }

        /// <summary>
        /// Builds the new year's database. After a confirmation it saves the company settings,
        /// clones the open database (a file copy when local, a backup and restore when on a server)
        /// and switches to the clone. It then collects head balances, stock summaries and pending
        /// bills branch by branch, runs a fixed batch of commands, and writes opening balances,
        /// stock invoices and bill rows. A local working file is finally copied to the chosen name,
        /// and the company is registered with the main view model. The previous culture is restored
        /// on both success and failure.
        /// </summary>
        private async void CreateNewFinancialYear()
        {
            // Answering No returns before any state changes.
            if (MessageBox.Show(LocalResources.ModelResourceManager.GetString("LabelConfirmCreateNewFinancialYear"), Global.GetTitle(), MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No)
            {
                return;
            }

            // The wait label and the busy check start before the work. Finish and Back are
            // disabled so the operation cannot be started twice or navigated away from.
            lblWaitNewFinancialyear.Visibility = Visibility.Visible;
            WaitForNewMessageUpdatePercentage(1);
            UiHelper.BeginBusyCheck();
            btnFinish.IsEnabled = false;
            btnBack.IsEnabled = false;

            // The culture is saved before the switch below, so the exact previous culture can be
            // restored at the end or in the catch.
            string currentCulture = Thread.CurrentThread.CurrentCulture.Name;
            try
            {
                // The compression flag is read before it is overwritten in the settings, so the
                // original value can be written into the new database by the command built later.
                bool dbIsCompressed = false;
                double progressVal = 0.00;
                // Progress<T> captures the UI synchronization context when it is created, so
                // WaitForNewMessage runs on the UI thread even when Report is called from a pool
                // thread. The ProgressChanged handler added next sets the same Content through the
                // dispatcher.
                var progress = new Progress<string>(WaitForNewMessage);

                ProgressBarNew.Value = 0;
                progress.ProgressChanged += NewProgress_ProgressChanged;

                // WaitForMessageUpdate is async void and returns before the report is posted, so
                // messages can appear slightly after the code that follows them.
                WaitForMessageUpdate(progress, ResourceTable.GetString(51662));

                // The thread culture is set to the culture named by a resource string for the
                // whole database run, and restored afterwards.
                UiHelper.ApplyCulture(ResourceTable.GetString(51234));

                var settingsViewModel = ViewModelFactory.GetSettingsViewModel();
                if (settingsViewModel.Company == null)
                {
                    // Loading content first makes sure Company is populated before it is read and
                    // modified.
                    settingsViewModel.LoadContent();
                }

                dbIsCompressed = settingsViewModel.Company.DatabaseIsCompresssed.GetValueOrDefault(false);

                // Saving the settings before the clone exists means the company now points to the
                // new name. If a later step fails, this change stays in place.
                settingsViewModel.Company.DatabaseIsCompresssed = false;
                // Only the name without folder or extension is stored, matching how the browse
                // handlers store database names.
                settingsViewModel.Company.DatabasePath = Path.GetFileNameWithoutExtension(txtFileName.Text);
                settingsViewModel.SaveCompany();

                string oldDatabase = "";
                // Local case: a resource command runs on the current database before it is closed.
                // The full path is kept as oldDatabase, and the connection is closed and loaded
                // reports cleared so the file is not in use while it is copied.
                if (InvPlusDbHelper.Instance.DatabaseType == DatabaseType.Local)
                {
                    RepositoryServiceRouter.Instance.Execute(ResourceTable.GetString(51236));
                    oldDatabase = InvPlusDbHelper.Instance.DatabasePath;
                    InvPlusDbHelper.Instance.CloseConnection();
                    InvPlusDbHelper.Instance.ClearLoadedReport();
                    // The copy goes to a working name derived from txtFileName by one resource
                    // replacement. All later writes hit this working file, and the chosen name
                    // receives a copy only after they succeed.
                    File.Copy(InvPlusDbHelper.Instance.DatabasePath, txtFileName.Text.Replace(ResourceTable.GetString(51213), ResourceTable.GetString(51216)), true);
                    InvPlusDbHelper.Instance.ChangeDatabase(txtFileName.Text.Replace(ResourceTable.GetString(51213), ResourceTable.GetString(51216)));
                }
                else
                {
                    // Server case: the database is cloned through a backup file and a restore
                    // under the new name.
                    WaitForMessageUpdate(progress, ResourceTable.GetString(51229));

                    // Two names are read from the current database for the restore statement.
                    // First throws if a query returns no row, which ends the run in the catch
                    // below.
                    var dataFileName = InvPlusDbHelper.Instance.CreateDbConnection().Query<string>(ResourceTable.GetString(51266)).First();
                    var logFileName = InvPlusDbHelper.Instance.CreateDbConnection().Query<string>(ResourceTable.GetString(51286)).First();

                    // For a server, oldDatabase holds the database name rather than a file path.
                    oldDatabase = InvPlusDbHelper.Instance.GetCurrentDatabaseName();
                    InvPlusDbHelper.Instance.ClearLoadedReport();

                    // The staging subfolder is created on demand so the backup has somewhere to be
                    // written.
                    if (!Directory.Exists(Path.Combine(Global.GetStagingDirectoryPath(), ResourceTable.GetString(51370))))
                    {
                        Directory.CreateDirectory(Path.Combine(Global.GetStagingDirectoryPath(), ResourceTable.GetString(51370)));
                    }

                    // The backup path joins the staging folder, a resource segment, the current
                    // time in a resource format, the transformed company name and an extension.
                    // The timestamp gives each run its own file, down to the resolution of that
                    // format.
                    var BackUpPath = string.Concat(new string[] { Global.GetStagingDirectoryPath(), ResourceTable.GetString(51378), DateTime.Now.ToString(ResourceTable.GetString(51385)), Utility.Instance.LoadFileContent(Session.Current.Company.CompanyName.Replace(ResourceTable.GetString(51337), ResourceTable.GetString(51343))), ResourceTable.GetString(51341) });
                    InvPlusDbHelper.Instance.Backup(BackUpPath);

                    // The restore runs from a separate connection on the same server, whose
                    // database name comes from a resource string instead of the company database.
                    var masterConnectionString = InvPlusDbHelper.Instance.BuildConnectionString(InvPlusDbHelper.Instance.ServerName, ResourceTable.GetString(51344), InvPlusDbHelper.Instance.UserId, InvPlusDbHelper.Instance.Password);
                    using (var masterConnection = InvPlusDbHelper.Instance.CreateConnection(masterConnectionString))
                    {
                        masterConnection.Open();

                        var dataPath = string.Concat(Global.GetDefaultDataStoragePath(), ResourceTable.GetString(51353), txtFileName.Text);
                        // The statement is joined from resource pieces, the two names read earlier
                        // and a data path under the default storage folder. Any {0} and {1}
                        // placeholders in it receive the new database name and the backup path.
                        var restoreQuery = string.Format(string.Concat(new string[] { ResourceTable.GetString(51426), dataFileName, ResourceTable.GetString(51414), dataPath, ResourceTable.GetString(51422), logFileName, ResourceTable.GetString(50990), dataPath, ResourceTable.GetString(50999) }), txtFileName.Text, BackUpPath);
                        masterConnection.Execute(restoreQuery);

                        masterConnection.Close();
                    }

                    InvPlusDbHelper.Instance.ClearLoadedReport();
                    // After the restore the helper is pointed at the new database by a full
                    // connection string. Utility is told about that connection string too, so
                    // later connections go to the clone.
                    InvPlusDbHelper.Instance.ChangeDatabase(InvPlusDbHelper.Instance.BuildConnectionString(InvPlusDbHelper.Instance.ServerName, txtFileName.Text, InvPlusDbHelper.Instance.UserId, InvPlusDbHelper.Instance.Password));
                    Utility.Instance.UpdateConnectionString(InvPlusDbHelper.Instance.ConnectionString);

                    WaitForMessageUpdate(progress, ResourceTable.GetString(51005));
                }

                // Created after the switch, so this connection and everything it runs target the
                // clone, not the source.
                DbConnection conn = InvPlusDbHelper.Instance.CreateDbConnection();

                // The ids returned by the first query are joined with a resource separator and
                // placed between two resource strings to form the heads query. Each query opens
                // its own connection from CreateDbConnection.
                string headIds = string.Join(ResourceTable.GetString(51048), InvPlusDbHelper.Instance.CreateDbConnection().Query<string>(ResourceTable.GetString(51054)).ToList());
                var lstHeads = InvPlusDbHelper.Instance.CreateDbConnection().Query<Heads>(string.Concat(ResourceTable.GetString(51117), headIds, ResourceTable.GetString(51183))).ToList();

                var lstBalance = new List<General_Ledger>();
                double progressPercent = Math.Round(Convert.ToDouble(lstHeads.Count() / 79), 1);

                WaitForMessageUpdate(progress, ResourceTable.GetString(51199));

                // The original branch is remembered so it can be restored after the per-branch
                // loops.
                long currentBranchId = Session.Current.BranchId;
                foreach (var branch in Session.Current.Branches)
                {
                    // Each time BranchId changes, the helper built for the previous branch is
                    // reset and dropped so the next access of BranchSqlHelper.Instance does not
                    // reuse it.
                    Session.Current.BranchId = branch.BranchId;
                    BranchSqlHelper.Instance.Reset(0);
                    BranchSqlHelper.Instance = null;

                    foreach (var item in lstHeads)
                    {
                        // Each head's work is awaited before the next starts, so
                        // Session.Current.BranchId stays fixed inside the task and lstBalance is
                        // never added to by two tasks at once.
                        await Task.Run(() =>
                        {
                            progressVal = progressVal + progressPercent;
                            WaitForUpdatePercentage(progressVal);
                            WaitForMessageUpdate(progress, item.HeadName);

                            var ledger = RepositoryServiceRouter.Instance.GetLedgerBalanceForAllBranches(item);
                            // A balance is kept only in the branch that owns the head. Over the
                            // whole branch loop, each head therefore contributes at most one row,
                            // and a head whose branch id matches no listed branch contributes
                            // none.
                            if (Session.Current.BranchId == Utility.Instance.GetHeadBranchId(item))
                            {
                                ledger.BranchId = Session.Current.BranchId;
                                lstBalance.Add(ledger);
                            }
                        });
                    }
                }

                // The caller's branch is restored and the helper dropped again so nothing keeps
                // the last loop branch.
                Session.Current.BranchId = currentBranchId;
                BranchSqlHelper.Instance.Reset(0);
                BranchSqlHelper.Instance = null;

                WaitForNewMessageUpdatePercentage(10);
                ProgressBarNew.Content = ResourceTable.GetString(50721);
                WaitForMessageUpdate(progress, ResourceTable.GetString(50721));

                // Each stock report increments cnt and sets the bar to cnt divided by the current
                // item count, times 100. For example, the tenth report with 50 items gives 20. The
                // item count is fetched anew on every report.
                var progressStock = new Progress<string>(WaitForNewStockMessage);
                double cnt = 0.00;

                progressStock.ProgressChanged += (senderProg, value) =>
                {
                    cnt = cnt + 1;
                    Dispatcher.Invoke(new Action(() =>
                    {
                        ProgressBarNew.Content = value;
                        ProgressBarNew.Value = cnt / ServiceFactory.Inventory.GetAllItems(false).Count() * 100;
                    }));
                };

                // One view model is reused across branches. Its summary list is replaced before
                // each branch's run, so StockColl collects each branch's rows once.
                var StockBookSummary = new StockbookViewModel();
                var StockColl = new List<Sales_Ledger>();

                StockBookSummary.IncludeZeroBalanceStock = false;

                currentBranchId = Session.Current.BranchId;
                foreach (var itmBranch in Session.Current.Branches)
                {
                    BranchSqlHelper.Instance.Reset(0);
                    BranchSqlHelper.Instance = null;
                    Session.Current.BranchId = itmBranch.BranchId;

                    await Task.Run(() =>
                    {
                        // The location value and a fresh summary list are set before every run, so
                        // no branch starts from the previous branch's results.
                        StockBookSummary.selectedLocation = -2;
                        StockBookSummary.StockSummaryColl = new List<Sales_Ledger>();
                        StockBookSummary.GetStockSummaryReportAllItems(ServiceFactory.Inventory.GetAllItems(false).ToList(), progressStock);
                        StockColl.AddRange(StockBookSummary.StockSummaryColl);
                    });
                }

                // Only the branch is restored here; the helper reset happens after the bill
                // collection below.
                Session.Current.BranchId = currentBranchId;
                WaitForNewMessageUpdatePercentage(20);

                // The combined stock rows become Purchase_invoice objects in memory; they are
                // inserted only after the opening balances.
                var collection = StockBookSummary.ConvertToInvoice(StockColl);
                // This command, like the whole later batch, runs on the clone after the balances
                // and stock were read from it, so the collected data reflects the database as
                // copied.
                conn.Execute(ResourceTable.GetString(50753));

                WaitForMessageUpdate(progress, ResourceTable.GetString(50852));

                // The party heads query inserts four session ids between resource strings; its
                // heads are the only ones checked for bills.
                var lstPartyHeads = InvPlusDbHelper.Instance.CreateDbConnection().Query<Heads>(string.Concat(new string[]
                {
                    ResourceTable.GetString(50689), Session.Current.CategoryCodeTwo.ToString(),
                    ResourceTable.GetString(50815), Session.Current.CategoryCodeOne.ToString(),
                    ResourceTable.GetString(50815), Session.Current.CentralTraderId.ToString(),
                    ResourceTable.GetString(50815), Session.Current.TraderBranchId.ToString(),
                    ResourceTable.GetString(50812)
                })).ToList();

                var lstBillPayments = new List<Invoice_BillWise_payment>();

                currentBranchId = Session.Current.BranchId;
                foreach (var branch in Session.Current.Branches)
                {
                    Session.Current.BranchId = branch.BranchId;
                    BranchSqlHelper.Instance.Reset(0);
                    BranchSqlHelper.Instance = null;

                    foreach (var head in lstPartyHeads)
                    {
                        // A failure for one head is logged and skipped. The run continues, and
                        // that head's bills are left out of the carried balances.
                        try
                        {
                            var bills = BranchSqlHelper.Instance.GetSalesBillPayments(head, ResourceTable.GetString(50838), string.Concat(ResourceTable.GetString(50846), InvPlusDbHelper.Instance.SqlDateConvert, ResourceTable.GetString(50912))).ToList();
                            if (bills.Count > 0)
                            {
                                // Each bill is stamped with the branch being read, since the same
                                // head is visited once per branch.
                                bills.ForEach(s => s.BranchId = Session.Current.BranchId);
                                lstBillPayments.AddRange(bills.ToList());
                            }

                            bills = BranchSqlHelper.Instance.GetPurchaseBillPayments(head, ResourceTable.GetString(50933), string.Concat(ResourceTable.GetString(50846), InvPlusDbHelper.Instance.SqlDateConvert, ResourceTable.GetString(50912))).ToList();
                            if (bills.Count > 0)
                            {
                                bills.ForEach(s => s.BranchId = Session.Current.BranchId);
                                lstBillPayments.AddRange(bills.ToList());
                            }
                        }
                        catch (Exception ex)
                        {
                            Log.Error(ex);
                        }
                    }
                }

                Session.Current.BranchId = currentBranchId;
                BranchSqlHelper.Instance.Reset(0);
                BranchSqlHelper.Instance = null;

                // A fresh connection is taken for the command batch and all later writes.
                conn = InvPlusDbHelper.Instance.CreateDbConnection();
                conn.Execute(ResourceTable.GetString(50317));

                // This single command carries the saved compression flag, the old database name
                // without extension, and the new from-date in the database date format.
                conn.Execute(string.Concat(new string[]
                {
                    ResourceTable.GetString(49642), dbIsCompressed.ToString(),
                    ResourceTable.GetString(49613), Path.GetFileNameWithoutExtension(oldDatabase),
                    ResourceTable.GetString(49192), InvPlusDbHelper.Instance.SqlDateFormat,
                    ResourceTable.GetString(49153), txtFyearFromDate.DateTime.DBDateString(),
                    ResourceTable.GetString(49159), InvPlusDbHelper.Instance.SqlDateFormat,
                    ResourceTable.GetString(49153), txtFyearFromDate.DateTime.DBDateString(),
                    ResourceTable.GetString(49169)
                }));
                // The following commands run one by one in this fixed order on the clone, each in
                // its own Execute with no enclosing transaction. A failure stops the batch, leaves
                // the earlier commands applied and jumps to the catch.
                conn.Execute(ResourceTable.GetString(49174));
                conn.Execute(ResourceTable.GetString(50111));
                conn.Execute(ResourceTable.GetString(50146));
                conn.Execute(ResourceTable.GetString(49859));
                conn.Execute(ResourceTable.GetString(49448));
                conn.Execute(ResourceTable.GetString(50298));
                conn.Execute(ResourceTable.GetString(50337));
                conn.Execute(ResourceTable.GetString(49430));
                conn.Execute(ResourceTable.GetString(49478));
                conn.Execute(ResourceTable.GetString(49968));
                conn.Execute(ResourceTable.GetString(50022));
                conn.Execute(ResourceTable.GetString(50117));
                conn.Execute(ResourceTable.GetString(50136));
                conn.Execute(ResourceTable.GetString(49716));
                conn.Execute(ResourceTable.GetString(49687));
                conn.Execute(ResourceTable.GetString(50941));
                conn.Execute(ResourceTable.GetString(50907));
                conn.Execute(ResourceTable.GetString(50046));
                conn.Execute(ResourceTable.GetString(50009));
                conn.Execute(ResourceTable.GetString(50481));
                conn.Execute(ResourceTable.GetString(50446));
                conn.Execute(ResourceTable.GetString(50239));
                conn.Execute(ResourceTable.GetString(50201));
                conn.Execute(ResourceTable.GetString(49774));
                conn.Execute(ResourceTable.GetString(49810));
                conn.Execute(ResourceTable.GetString(50668));
                conn.Execute(ResourceTable.GetString(50639));
                conn.Execute(ResourceTable.GetString(49352));
                conn.Execute(ResourceTable.GetString(57122));
                // This command is the only one in the batch that includes the current date.
                conn.Execute(string.Concat(ResourceTable.GetString(50538), DateTime.Now.DBDateString(), ResourceTable.GetString(50598)));
                conn.Execute(ResourceTable.GetString(50573));

                // The session's accounting start is moved to the new year before the opening
                // balances are written.
                Session.Current.AccountingYearFrom = txtFyearFromDate.DateTime;
                // Reporting from a pool thread still updates the UI, because the Progress object
                // posts to the context it captured.
                await Task.Run(() => ((IProgress<string>)progress).Report(ResourceTable.GetString(51463)));

                WaitForNewMessageUpdatePercentage(30);

                // Writes an opening balance for each collected ledger. For heads whose CustomerKey
                // equals the session's, the balance type is switched to the other of two resource
                // values. A zero or null balance runs a fixed command with the ledger and head
                // ids; any other balance uses the query built by GetOpeningBalanceQuery.
                if (lstBalance.Count > 0)
                {
                    progressPercent = Math.Round(Convert.ToDouble(lstBalance.Count() / 62), 1);
                    progressVal = 0.00;

                    foreach (var itm in lstBalance)
                    {
                        progressVal = progressVal + progressPercent;
                        WaitForNewMessageUpdatePercentage(progressVal);

                        // The head is looked up by id in the list loaded from the clone, and its
                        // OpeningBalance fields are set before the query is built from it.
                        var heads = lstHeads.Where(s => s.HeadID == itm.HeadID).FirstOrDefault();

                        if (heads != null && heads.CustomerKey == Session.Current.CustomerKey)
                        {
                            if (itm.BalanceType == ResourceTable.GetString(57147))
                                itm.BalanceType = ResourceTable.GetString(57144);
                            else
                                itm.BalanceType = ResourceTable.GetString(57147);
                        }

                        heads.OpeningBalance = itm.Balance;
                        heads.OpeningBalanceType = itm.BalanceType;

                        // A null balance counts as zero, so it takes the fixed command instead of
                        // the built query.
                        if (itm.Balance.GetValueOrDefault(decimal.Zero) == decimal.Zero)
                        {
                            conn.Execute(string.Concat(ResourceTable.GetString(57149), itm.LedgerID.ToString(), ResourceTable.GetString(57190), heads.HeadID.ToString(), ResourceTable.GetString(57200)));
                        }
                        else
                        {
                            conn.Execute(Utility.Instance.GetOpeningBalanceQuery(heads, itm.LedgerID));
                        }
                    }
                }

                // WaitForUpdate sets the create bar to 40 from a pool thread.
                await Task.Run(() => WaitForUpdate());
                await Task.Run(() => ((IProgress<string>)progress).Report(ResourceTable.GetString(51577)));

                // Invoices are inserted one by one on the same connection, after the batch and the
                // balances.
                foreach (var item in collection)
                {
                    conn.Insert<long, Purchase_invoice>(item);
                }

                WaitForNewMessageUpdatePercentage(60);
                await Task.Run(() => ((IProgress<string>)progress).Report(ResourceTable.GetString(51628)));

                // Carries only bills that still have money due. Each one becomes a bill row; when
                // part of it is already paid, a second row records the paid amount. Credit days
                // equal to the head's own positive default are written as 0. For example, head 30
                // and bill 30 give 0, head 30 and bill 45 give 45, and head 0 and bill 30 give 30.
                foreach (var itm in lstBillPayments)
                {
                    if (itm.PendingAmount > decimal.Zero)
                    {
                        var head = lstPartyHeads.Where(s => s.HeadID == itm.HeadID).FirstOrDefault();

                        int? creditDays = 0;
                        if (head.CreditDays > 0 && head.CreditDays == itm.CreditDays)
                            creditDays = 0;
                        else
                            creditDays = itm.CreditDays.GetValueOrDefault(0);

                        // A null bill number becomes empty before it is escaped and joined into
                        // the command text.
                        if (itm.BillNo == null)
                            itm.BillNo = "";

                        // Text values pass through EscapeQuotes and dates through DBDateString in
                        // the database date format. The current user id is written with each row.
                        conn.Execute(string.Concat(new string[]
                        {
                            ResourceTable.GetString(57157), itm.InvoiceID.ToString(),
                            ResourceTable.GetString(51048), itm.HeadID.ToString(),
                            ResourceTable.GetString(51048), itm.VoucherType.ToString(),
                            ResourceTable.GetString(56878), Utility.EscapeQuotes(itm.BillNo),
                            ResourceTable.GetString(56883), InvPlusDbHelper.Instance.SqlDateFormat,
                            ResourceTable.GetString(49153), itm.BillDate.DBDateString(),
                            ResourceTable.GetString(56880), Utility.EscapeQuotes(itm.Narration ?? ""),
                            ResourceTable.GetString(56883), itm.BillAmount.ToString(),
                            ResourceTable.GetString(56891), creditDays.ToString(),
                            ResourceTable.GetString(56895), Utility.Instance.CurrentIdentity.UserID.ToString(),
                            ResourceTable.GetString(56832)
                        }));

                        // The paid part is the bill amount minus what is still due. For example, a
                        // bill of 1000 with 400 pending writes a second row for 600. A null amount
                        // gives null, the comparison is false and no second row is written.
                        decimal? paidAmount = itm.BillAmount - itm.PendingAmount;
                        if (paidAmount > decimal.Zero)
                        {
                            conn.Execute(string.Concat(new string[]
                            {
                                ResourceTable.GetString(56838), itm.InvoiceID.ToString(),
                                ResourceTable.GetString(51048), itm.HeadID.ToString(),
                                ResourceTable.GetString(51048), itm.VoucherType.ToString(),
                                ResourceTable.GetString(56878), Utility.EscapeQuotes(itm.BillNo),
                                ResourceTable.GetString(56883), InvPlusDbHelper.Instance.SqlDateFormat,
                                ResourceTable.GetString(49153), itm.BillDate.DBDateString(),
                                ResourceTable.GetString(56880), Utility.EscapeQuotes(itm.Narration ?? ""),
                                ResourceTable.GetString(56883), (itm.BillAmount - itm.PendingAmount).ToString(),
                                ResourceTable.GetString(56891), creditDays.ToString(),
                                ResourceTable.GetString(56895), InvPlusDbHelper.Instance.SqlDateFormat,
                                ResourceTable.GetString(49153), itm.BillDate.DBDateString(),
                                ResourceTable.GetString(57086), Utility.Instance.CurrentIdentity.UserID.ToString(),
                                ResourceTable.GetString(56832)
                            }));
                        }
                    }
                }

                // The helper is dropped so later work does not use one built during collection.
                BranchSqlHelper.Instance.Reset(0);
                BranchSqlHelper.Instance = null;

                // WaitForNewUpdate sets the create bar to 80.
                await Task.Run(() => WaitForNewUpdate());

                // Local finish: the helper and this connection are closed so the working file can
                // be copied. The copy goes to the chosen name with overwrite, and the helper is
                // switched to it. Errors while disposing or deleting the working file are ignored,
                // so a leftover working file does not fail the run.
                if (InvPlusDbHelper.Instance.DatabaseType == DatabaseType.Local)
                {
                    InvPlusDbHelper.Instance.CloseConnection();
                    InvPlusDbHelper.Instance.ClearLoadedReport();

                    try
                    {
                        conn.Dispose();
                        conn = null;
                    }
                    catch { }

                    File.Copy(InvPlusDbHelper.Instance.DatabasePath, txtFileName.Text, true);

                    try
                    {
                        File.Delete(InvPlusDbHelper.Instance.DatabasePath);
                    }
                    catch { }

                    InvPlusDbHelper.Instance.ChangeDatabase(txtFileName.Text);
                    InvPlusDbHelper.Instance.ClearLoadedReport();
                    // Cached view models are dropped after the switch so none keeps data from the
                    // working file.
                    ViewModelFactory.Cleanup();
                }

                await Task.Run(() => ((IProgress<string>)progress).Report(ResourceTable.GetString(51699)));

                var mainViewModel = ViewModelFactory.GetMainViewModel();
                // The session marks the database as compressed once the run is complete; the
                // earlier value was written into the new database.
                Session.Current.Company.DatabaseIsCompresssed = true;
                RepositoryServiceRouter.Instance.Execute(ResourceTable.GetString(57029));

                // Recent companies are reloaded and awaited before the new database path is added,
                // so AddCompany works on the current list.
                await mainViewModel.LoadRecentLoadedCompanyFromFile();

                mainViewModel.AddCompany(InvPlusDbHelper.Instance.DatabasePath);
                // RefreshAsync is started and not awaited; the company details and year list
                // reload right after it.
                Utility.Instance.RefreshAsync();
                mainViewModel.RefreshCompanyDetails();
                mainViewModel.LoadAllFyColection();

                WaitForNewMessageUpdatePercentage(100);

                MessageBox.Show(LocalResources.ModelResourceManager.GetString("LabelDbCreationComplete"), Global.GetTitle(), MessageBoxButton.OK);

                // The navigation history is cleared only when this window's owner is the
                // MainWindow.
                var mainWindow = Window.GetWindow(this).Owner as MainWindow;
                if (mainWindow != null)
                {
                    mainWindow.ClearNavigationHistory();
                }

                // The culture saved at the start is restored here, and also when an exception is
                // caught.
                UiHelper.ApplyCulture(currentCulture);
                // DialogResult can be set only on a window opened with ShowDialog; true tells the
                // caller the year was created.
                this.DialogResult = true;
                this.Close();
            }
            catch (Exception ex)
            {
                // Steps already run are not undone: the saved settings, the clone, the executed
                // commands and any database switch stay as they are.
                MessageBox.Show(ex.Message, LocalResources.ModelResourceManager.GetString("LabelMessageBoxCaption"), MessageBoxButton.OK);
                // The exception is logged and not rethrown, because this async void method has no
                // caller to receive it. The culture and buttons are put back.
                Log.Error(ex);
                UiHelper.ApplyCulture(currentCulture);
                btnFinish.IsEnabled = true;
                btnBack.IsEnabled = true;
            }
        }//End CreateNewFinancialYear();


        //Function to update the financial year
        private async void UpdateFinancialYear()
        {
            // With neither Account nor Stock checked, Finish returns without a message or any
            // change.
            if (!chkAccount.IsChecked.GetValueOrDefault(false) && !chkStock.IsChecked.GetValueOrDefault(false))
            {
                return;
            }

            // Answering No returns before the culture, the database or the progress bars are
            // touched.
            if (MessageBox.Show(LocalResources.ModelResourceManager.GetString("LabelConfirmUpdateFinancialYear"), Global.GetTitle(), MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No)
            {
                return;
            }

            // Update flow: switch to the source database and collect head balances, optionally
            // stock, and pending bills per branch. Then switch to the target and write stock
            // invoices if Stock is checked, and opening balances and bill rows if Account is
            // checked. Finish is disabled while it runs.
            try
            {
                btnFinish.IsEnabled = false;

                // As in the create flow, the callback and the ProgressChanged handler both set the
                // update bar's text on the UI thread.
                var progress = new Progress<string>(WaitForNewMessageUpdate);
                ProgressBarNew.Value = 0;
                progress.ProgressChanged += UpdateProgress_ProgressChanged;

                // The culture is saved here and restored after the writes succeed.
                string currentCulture = Thread.CurrentThread.CurrentCulture.Name;
                UiHelper.ApplyCulture(ResourceTable.GetString(56622));

                lblWaitUpdatingFyear.Visibility = Visibility.Visible;
                WaitForUpdatePercentage(0);

                InvPlusDbHelper.Instance.ClearLoadedReport();

                // Default direction: read from the selected file and write into the open database.
                string dbName = lblSelectedCompanyFileName.Text;
                string dbNewFyName = InvPlusDbHelper.Instance.DatabasePath;

                // In new-year mode with a recorded new-year database, the open database is the
                // source and the selected one is the target.
                if (IsNewFinancialyear && !string.IsNullOrEmpty(Session.Current.Company.DatabaseNewFyPath))
                {
                    dbName = InvPlusDbHelper.Instance.DatabasePath;
                    dbNewFyName = lblSelectedCompanyFileName.Text;
                }

                // On a server the label holds a bare name, so it is wrapped in a connection
                // string. Outside new-year mode the target stays the open database's DatabasePath.
                if (InvPlusDbHelper.Instance.DatabaseType == DatabaseType.Server)
                {
                    dbName = InvPlusDbHelper.Instance.BuildConnectionString(InvPlusDbHelper.Instance.ServerName, lblSelectedCompanyFileName.Text, InvPlusDbHelper.Instance.UserId, InvPlusDbHelper.Instance.Password);

                    if (IsNewFinancialyear && !string.IsNullOrEmpty(Session.Current.Company.DatabaseNewFyPath))
                    {
                        dbName = InvPlusDbHelper.Instance.DatabasePath;
                        dbNewFyName = InvPlusDbHelper.Instance.BuildConnectionString(InvPlusDbHelper.Instance.ServerName, lblSelectedCompanyFileName.Text, InvPlusDbHelper.Instance.UserId, InvPlusDbHelper.Instance.Password);
                    }
                }

                // Every read until the second switch comes from the source database.
                InvPlusDbHelper.Instance.ChangeDatabase(dbName);

                // RefreshAsync is not awaited, so collection starts while it runs.
                Utility.Instance.RefreshAsync();
                WaitForUpdatePercentage(10);
                WaitForMessageUpdate(progress, ResourceTable.GetString(56711));

                string headIds = string.Join(ResourceTable.GetString(56624), InvPlusDbHelper.Instance.CreateDbConnection().Query<string>(ResourceTable.GetString(56630)).ToList());
                var lstHeads = InvPlusDbHelper.Instance.CreateDbConnection().Query<Heads>(string.Concat(ResourceTable.GetString(56693), headIds, ResourceTable.GetString(56759))).ToList();

                var lstBalance = new List<General_Ledger>();
                double progressPercent = Math.Round(Convert.ToDouble(lstHeads.Count() / 86), 1);
                double progressVal = 0.00;

                long currentBranchId = Session.Current.BranchId;
                foreach (var branch in Session.Current.Branches)
                {
                    Session.Current.BranchId = branch.BranchId;
                    BranchSqlHelper.Instance.Reset(0);
                    BranchSqlHelper.Instance = null;

                    // Unlike the create flow, balances here are asked for one branch at a time by
                    // passing the loop's branch id.
                    foreach (var item in lstHeads)
                    {
                        await Task.Run(() =>
                        {
                            progressVal = progressVal + progressPercent;
                            WaitForUpdatePercentage(progressVal);
                            WaitForMessageUpdate(progress, item.HeadName);

                            var ledger = RepositoryServiceRouter.Instance.GetLedgerBalance(item, Session.Current.BranchId);
                            // As in the create flow, a balance is kept only in the branch that
                            // owns the head, so each head adds at most one row.
                            if (Session.Current.BranchId == Utility.Instance.GetHeadBranchId(item))
                            {
                                ledger.BranchId = Session.Current.BranchId;
                                lstBalance.Add(ledger);
                            }
                        });
                    }
                }

                Session.Current.BranchId = currentBranchId;
                BranchSqlHelper.Instance.Reset(0);
                BranchSqlHelper.Instance = null;

                WaitForUpdatePercentage(20);

                // This stock progress uses WaitForMessageUpdate(string) as its callback, which
                // writes to the create bar's text. The handler below drives the update bar's text
                // and value, using the same cnt-over-item-count formula as the create flow.
                var progressStock = new Progress<string>(WaitForMessageUpdate);
                double cnt = 0.00;

                progressStock.ProgressChanged += (senderProg, value) =>
                {
                    cnt = cnt + 1;
                    Dispatcher.Invoke(new Action(() =>
                    {
                        ProgressBarUpdate.Content = value;
                        ProgressBarUpdate.Value = cnt / ServiceFactory.Inventory.GetAllItems(false).Count() * 100;
                    }));
                };

                // When Stock is unchecked this stays empty, and nothing is inserted for stock.
                var collection = new List<Purchase_invoice>();

                if (chkStock.IsChecked.GetValueOrDefault(false))
                {
                    WaitForMessageUpdate(progress, ResourceTable.GetString(56806));
                    ProgressBarNew.Content = ResourceTable.GetString(56806);

                    // One view model is reused across branches, and its summary list is replaced
                    // before each branch, just like in the create flow.
                    var StockBookSummary = new StockbookViewModel();
                    var StockColl = new List<Sales_Ledger>();

                    StockBookSummary.IncludeZeroBalanceStock = false;

                    currentBranchId = Session.Current.BranchId;
                    foreach (var itmBranch in Session.Current.Branches)
                    {
                        BranchSqlHelper.Instance.Reset(0);
                        BranchSqlHelper.Instance = null;
                        Session.Current.BranchId = itmBranch.BranchId;

                        await Task.Run(() =>
                        {
                            StockBookSummary.selectedLocation = -2;
                            StockBookSummary.StockSummaryColl = new List<Sales_Ledger>();
                            StockBookSummary.GetStockSummaryReportAllItems(ServiceFactory.Inventory.GetAllItems(false).ToList(), progressStock);
                            StockColl.AddRange(StockBookSummary.StockSummaryColl);
                        });
                    }

                    // The caller's branch is restored after the stock loop.
                    Session.Current.BranchId = currentBranchId;

                    // The stock rows are converted in memory while the source is still open and
                    // written after the switch to the target.
                    collection = StockBookSummary.ConvertToInvoice(StockColl);
                    WaitForMessageUpdate(progress, ResourceTable.GetString(56774));
                }

                WaitForNewMessageUpdatePercentage(25);

                WaitForMessageUpdate(progress, ResourceTable.GetString(56352));

                // The party heads are read from the source with the same four session ids, and
                // only these heads are checked for pending bills.
                var lstPartyHeads = InvPlusDbHelper.Instance.CreateDbConnection().Query<Heads>(string.Concat(new string[]
                {
                    ResourceTable.GetString(56333), Session.Current.CategoryCodeTwo.ToString(),
                    ResourceTable.GetString(56395), Session.Current.CategoryCodeOne.ToString(),
                    ResourceTable.GetString(56395), Session.Current.CentralTraderId.ToString(),
                    ResourceTable.GetString(56395), Session.Current.TraderBranchId.ToString(),
                    ResourceTable.GetString(56392)
                })).ToList();

                var lstBillPayments = new List<Invoice_BillWise_payment>();

                currentBranchId = Session.Current.BranchId;
                foreach (var branch in Session.Current.Branches)
                {
                    Session.Current.BranchId = branch.BranchId;
                    BranchSqlHelper.Instance.Reset(0);
                    BranchSqlHelper.Instance = null;

                    foreach (var head in lstPartyHeads)
                    {
                        // As in the create flow, a failing head is logged and skipped, and the
                        // remaining heads are still read.
                        try
                        {
                            var bills = BranchSqlHelper.Instance.GetSalesBillPayments(head, ResourceTable.GetString(56397), string.Concat(ResourceTable.GetString(56405), InvPlusDbHelper.Instance.SqlDateConvert, ResourceTable.GetString(56415))).ToList();
                            if (bills.Count > 0)
                            {
                                bills.ForEach(s => s.BranchId = Session.Current.BranchId);
                                lstBillPayments.AddRange(bills.ToList());
                            }

                            bills = BranchSqlHelper.Instance.GetPurchaseBillPayments(head, ResourceTable.GetString(56492), string.Concat(ResourceTable.GetString(56405), InvPlusDbHelper.Instance.SqlDateConvert, ResourceTable.GetString(56415))).ToList();
                            // Here the branch is stamped before the count check, which gives the
                            // same result as stamping only non-empty lists.
                            bills.ForEach(s => s.BranchId = Session.Current.BranchId);
                            if (bills.Count > 0)
                            {
                                lstBillPayments.AddRange(bills.ToList());
                            }
                        }
                        catch (Exception ex)
                        {
                            Log.Error(ex);
                        }
                    }
                }

                // The branch and helper are reset before the switch so the target is not read
                // through a helper built for the source.
                Session.Current.BranchId = currentBranchId;
                BranchSqlHelper.Instance.Reset(0);
                BranchSqlHelper.Instance = null;

                InvPlusDbHelper.Instance.ClearLoadedReport();
                // From here on every command and insert targets the target database.
                InvPlusDbHelper.Instance.ChangeDatabase(dbNewFyName);
                Utility.Instance.RefreshAsync();

                WaitForUpdatePercentage(30);

                DbConnection conn = InvPlusDbHelper.Instance.CreateDbConnection();

                // Stock is refreshed only when checked: a resource command runs first, then each
                // converted invoice is inserted.
                if (chkStock.IsChecked.GetValueOrDefault(false))
                {
                    WaitForMessageUpdate(progress, ResourceTable.GetString(56500));
                    conn.Execute(ResourceTable.GetString(56548));

                    foreach (var item in collection)
                    {
                        conn.Insert<long, Purchase_invoice>(item);
                    }
                }

                WaitForUpdatePercentage(40);

                // Opening balances and bill rows are written only when Account is checked, even
                // though they were always collected.
                if (chkAccount.IsChecked.GetValueOrDefault(false))
                {
                    WaitForMessageUpdate(progress, ResourceTable.GetString(56096));

                    if (lstBalance.Count > 0)
                    {
                        progressPercent = Math.Round(Convert.ToDouble(lstBalance.Count() / 87), 1);

                        foreach (var itm in lstBalance)
                        {
                            // Progress here is accumulated on the create bar's value and copied to
                            // the update bar.
                            ProgressBarNew.Value = ProgressBarNew.Value + progressPercent;
                            WaitForUpdatePercentage(ProgressBarNew.Value);

                            var heads = lstHeads.Where(s => s.HeadID == itm.HeadID).FirstOrDefault();

                            // Heads whose CustomerKey matches the session have their balance type
                            // switched, as in the create flow; zero or null balances take the
                            // fixed command.
                            if (heads != null && heads.CustomerKey == Session.Current.CustomerKey)
                            {
                                if (itm.BalanceType == ResourceTable.GetString(56087))
                                    itm.BalanceType = ResourceTable.GetString(56084);
                                else
                                    itm.BalanceType = ResourceTable.GetString(56087);
                            }

                            heads.OpeningBalance = itm.Balance;
                            heads.OpeningBalanceType = itm.BalanceType;

                            if (itm.Balance.GetValueOrDefault(decimal.Zero) == decimal.Zero)
                            {
                                conn.Execute(string.Concat(ResourceTable.GetString(56089), itm.LedgerID.ToString(), ResourceTable.GetString(56130), heads.HeadID.ToString(), ResourceTable.GetString(56140)));
                            }
                            else
                            {
                                conn.Execute(Utility.Instance.GetOpeningBalanceQuery(heads, itm.LedgerID));
                            }
                        }
                    }

                    WaitForUpdatePercentage(60);
                    // This resource command runs after the balances and before any bill rows are
                    // written.
                    conn.Execute(ResourceTable.GetString(56225));

                    // Bill rows follow the same rules as the create flow: only bills with money
                    // still due, credit days equal to the head's positive default written as 0,
                    // and a second row when part of the bill is paid.
                    foreach (var itm in lstBillPayments)
                    {
                        if (itm.PendingAmount > decimal.Zero)
                        {
                            var head = lstPartyHeads.Where(s => s.HeadID == itm.HeadID).FirstOrDefault();

                            int? creditDays = 0;
                            if (head.CreditDays > 0 && head.CreditDays == itm.CreditDays)
                                creditDays = 0;
                            else
                                creditDays = itm.CreditDays.GetValueOrDefault(0);

                            if (itm.BillNo == null)
                                itm.BillNo = "";

                            conn.Execute(string.Concat(new string[]
                            {
                                ResourceTable.GetString(56209), itm.InvoiceID.ToString(),
                                ResourceTable.GetString(56624), itm.HeadID.ToString(),
                                ResourceTable.GetString(56624), itm.VoucherType.ToString(),
                                ResourceTable.GetString(55930), Utility.EscapeQuotes(itm.BillNo),
                                ResourceTable.GetString(55935), InvPlusDbHelper.Instance.SqlDateFormat,
                                ResourceTable.GetString(55932), itm.BillDate.DBDateString(),
                                ResourceTable.GetString(55874), Utility.EscapeQuotes(itm.Narration ?? ""),
                                ResourceTable.GetString(55935), itm.BillAmount.ToString(),
                                ResourceTable.GetString(55877), creditDays.ToString(),
                                ResourceTable.GetString(55881), Utility.Instance.CurrentIdentity.UserID.ToString(),
                                ResourceTable.GetString(55890)
                            }));

                            decimal? paidAmount = itm.BillAmount - itm.PendingAmount;
                            if (paidAmount > decimal.Zero)
                            {
                                conn.Execute(string.Concat(new string[]
                                {
                                    ResourceTable.GetString(55888), itm.InvoiceID.ToString(),
                                    ResourceTable.GetString(56624), itm.HeadID.ToString(),
                                    ResourceTable.GetString(56624), itm.VoucherType.ToString(),
                                    ResourceTable.GetString(55930), Utility.EscapeQuotes(itm.BillNo),
                                    ResourceTable.GetString(55935), InvPlusDbHelper.Instance.SqlDateFormat,
                                    ResourceTable.GetString(55932), itm.BillDate.DBDateString(),
                                    ResourceTable.GetString(55874), Utility.EscapeQuotes(itm.Narration ?? ""),
                                    ResourceTable.GetString(55935), (itm.BillAmount - itm.PendingAmount).ToString(),
                                    ResourceTable.GetString(55877), creditDays.ToString(),
                                    ResourceTable.GetString(55881), InvPlusDbHelper.Instance.SqlDateFormat,
                                    ResourceTable.GetString(55932), itm.BillDate.DBDateString(),
                                    ResourceTable.GetString(55560), Utility.Instance.CurrentIdentity.UserID.ToString(),
                                    ResourceTable.GetString(55890)
                                }));
                            }
                        }
                    }
                }

                // The culture is put back before the completion messages, so the user sees them in
                // the original culture.
                UiHelper.ApplyCulture(currentCulture);
                WaitForUpdatePercentage(100);
                WaitForMessageUpdate(progress, ResourceTable.GetString(55575));

                MessageBox.Show(LocalResources.ModelResourceManager.GetString("LabelFyUpdateComplete"), Global.GetTitle(), MessageBoxButton.OK);

                // Setting DialogResult to true tells the caller the update finished; this requires
                // the window to have been opened with ShowDialog.
                this.DialogResult = true;
                this.Close();
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, LocalResources.ModelResourceManager.GetString("LabelMessageBoxCaption"), MessageBoxButton.OK);
                Log.Error(ex);
            }
        }

        /// <summary>
        /// Fire-and-forget helper: it reports on a pool thread and returns at once. The Progress
        /// object still delivers the text on the UI context it captured, so callers never wait for
        /// the label to change.
        /// </summary>
        private async void WaitForMessageUpdate(IProgress<string> progress, string text)
        {
            await Task.Run(() => progress.Report(text));
        }

        /// <summary>
        /// Sets the create bar's value from a pool thread through Dispatcher.Invoke. The caller
        /// does not wait, so the value can be applied after code that comes later.
        /// </summary>
        private async void WaitForNewMessageUpdatePercentage(double i)
        {
            await Task.Run(() => Dispatcher.Invoke(new Action(() => ProgressBarNew.Value = i)));
        }

        /// <summary>
        /// The same helper for the update bar.
        /// </summary>
        private async void WaitForUpdatePercentage(double i)
        {
            await Task.Run(() => Dispatcher.Invoke(new Action(() => ProgressBarUpdate.Value = i)));
        }

        /// <summary>
        /// Progress callback for the create flow; it runs on the UI thread because the Progress was
        /// created there.
        /// </summary>
        private void WaitForNewMessage(string data)
        {
            ProgressBarNew.Content = data;
        }

        /// <summary>
        /// Called on the UI thread by Progress&lt;T&gt;, where Dispatcher.Invoke runs the
        /// assignment at once; it sets the same text as WaitForNewMessage.
        /// </summary>
        private void NewProgress_ProgressChanged(object senderProg, string value)
        {
            Dispatcher.Invoke(new Action(() => ProgressBarNew.Content = value));
        }

        /// <summary>
        /// Callback for the create flow's stock progress; the ProgressChanged lambda also sets this
        /// text, along with the bar value.
        /// </summary>
        private void WaitForNewStockMessage(string data)
        {
            ProgressBarNew.Content = data;
        }

        /// <summary>
        /// Run through Task.Run in the create flow; it sets the create bar to 40 without waiting.
        /// </summary>
        private void WaitForUpdate()
        {
            WaitForNewMessageUpdatePercentage(40);
        }

        /// <summary>
        /// Run through Task.Run near the end of the create flow; it sets the create bar to 80.
        /// </summary>
        private void WaitForNewUpdate()
        {
            WaitForNewMessageUpdatePercentage(80);
        }

        /// <summary>
        /// Callback for the update flow's main Progress object, writing the update bar's text.
        /// </summary>
        private void WaitForNewMessageUpdate(string data)
        {
            ProgressBarUpdate.Content = data;
        }

        /// <summary>
        /// ProgressChanged handler of the update flow's main Progress, setting the same text
        /// through the dispatcher.
        /// </summary>
        private void UpdateProgress_ProgressChanged(object senderProg, string value)
        {
            Dispatcher.Invoke(new Action(() => ProgressBarUpdate.Content = value));
        }

        /// <summary>
        /// Callback for the update flow's stock Progress; it writes the create bar's text while the
        /// lambda handler updates the update bar.
        /// </summary>
        private void WaitForMessageUpdate(string data)
        {
            ProgressBarNew.Content = data;
        }
    }
}
