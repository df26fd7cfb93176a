/*
 * Backs up, restores and schedules backups from a settings panel, using the settings view model's
 * BackupDetails as shared state. On load it enables buttons by access right and membership tier,
 * then rebuilds the three schedule rows. A ticked row is one whose .key file exists in the data
 * folder, and its time comes from querying schtasks. Creating a schedule writes a VBScript
 * launcher into that .key file and registers a daily task that runs it through wscript. Removing
 * deletes the task first and the .key file afterwards. The drive backup button either starts an
 * external tool or deletes its config files, depending on its current caption.
 */
using System;
using System.Diagnostics;
using System.Diagnostics.Eventing.Reader;
using System.IO;
using System.Text.RegularExpressions;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Documents;
using InventoryPlus.Library;
using System.Security.Principal;
using InventoryPlus.Service;
using InventoryPlus.ViewModel;
using InventoryPlus.Views.Accounts;
using System.Windows.Media.TextFormatting;
using System.Security.Cryptography;
using Business.Data;
using System.Windows.Threading;
using System.Threading;
using Constants = Business.Data.Constants;

namespace InventoryPlus.Views.CustomControl
{
    /// <summary>
    /// Interaction logic for UCBackup.xaml
    /// </summary>
    public partial class UCBackup : UserControl
    {
        #region Property
        /// <summary>
        /// The same instance is also the DataContext, so bindings and code-behind read and write
        /// one BackupDetails object.
        /// </summary>
        public SettingsViewModel Vm { get; private set; }
        #endregion

        #region M E T H O D S

        public UCBackup()
        {
            InitializeComponent();
            // DataContext and Vm are set before Loaded fires, so OnUcBackupLoaded can rely on Vm
            // being set.
            DataContext = Vm = ViewModelFactory.GetSettingsViewModel();
            Loaded += OnUcBackupLoaded;
        }

        /// <summary>
        /// Nothing below runs when BackupDetails is null, so buttons keep their XAML state and
        /// schedule rows are not loaded.
        /// </summary>
        void OnUcBackupLoaded(object sender, RoutedEventArgs e)
        {
            var backupdetails = Vm.BackupDetails;
            if (backupdetails == null) return;
            if (!AccessControlService.Instance.IsGranted(Constants.AccessRights.BackUp))
                btnSavebackupDetails.IsEnabled = btnBrowseFolder.IsEnabled = false;

            // Drive backup is enabled only for users with the Restore right, and then either when
            // the install is unregistered or when the membership is Premium.
            if (AccessControlService.Instance.IsGranted(Constants.AccessRights.Restore))
            {
                btnRestore.IsEnabled = true;
                bool enableDriveBackup = true;
                if (Library.Utility.Instance.IsRegistered)
                {
                    var mtype = LicenseManager.GetMembershipType();
                    enableDriveBackup = mtype == Constants.MembershipType.Premium;
                }
                // Enabling here does not make the button visible; RefreshDriveBackupButtonState
                // below can still collapse it for some tiers.
                if (enableDriveBackup)
                    btnDriveBackup.IsEnabled = true;
            }

            // Default values
            if (cmbTime1.SelectedIndex == -1)
                cmbTime1.SelectedIndex = 0;

            // Defaults apply only when nothing is selected yet: indices 0, 2 and 4 for the three
            // rows.
            if (cmbTime2.SelectedIndex == -1)
                cmbTime2.SelectedIndex = 2;

            if (cmbTime3.SelectedIndex == -1)
                cmbTime3.SelectedIndex = 4;

            // Schedule state is loaded after the defaults, so a time read from the task scheduler
            // replaces the default selection.
            LoadScheduleState();
            RefreshDriveBackupButtonState();
        }

        /// <summary>
        /// Any exception while reading is swallowed, so rows processed before the failure keep
        /// their new state and the rest stay unchecked.
        /// </summary>
        private void LoadScheduleState()
        {
            try
            {
                // Reset
                ScheduleCheck1.IsChecked = false;
                ScheduleCheck2.IsChecked = false;
                ScheduleCheck3.IsChecked = false;

                // Create same IDs as CreateScheduleTask
                string infoDir = AppPath.DataPath;
                // These file names match the ones CreateScheduleTask builds from the task name
                // plus ".key", so a row's checkbox is ticked exactly when its launcher script
                // exists.
                string key1 = System.IO.Path.Combine(infoDir, "InventoryPlusBackup-1.key");
                string key2 = System.IO.Path.Combine(infoDir, "InventoryPlusBackup-2.key");
                string key3 = System.IO.Path.Combine(infoDir, "InventoryPlusBackup-3.key");

                if (File.Exists(key1))
                {
                    // First checkbox and time selection
                    ScheduleCheck1.IsChecked = true;
                    string timeString;
                    // If the query fails, the checkbox stays ticked but the combo keeps its
                    // default time.
                    if (TryGetScheduledTaskTime1("InventoryPlusBackup-1", out timeString))
                    {
                        cmbTime1.SelectedItem = timeString;
                    }
                }

                if (File.Exists(key2))
                {
                    // Second checkbox and time selection
                    ScheduleCheck2.IsChecked = true;
                    string timeString;
                    if (TryGetScheduledTaskTime1("InventoryPlusBackup-2", out timeString))
                    {
                        cmbTime2.SelectedItem = timeString;
                    }
                }

                if (File.Exists(key3))
                {
                    // Third checkbox and time selection
                    ScheduleCheck3.IsChecked = true;
                    string timeString;
                    if (TryGetScheduledTaskTime1("InventoryPlusBackup-3", out timeString))
                    {
                        cmbTime3.SelectedItem = timeString;
                    }
                }
            }
            catch
            {
                // ignore read errors silently
            }
        }
        /// <summary>
        /// Returns false, with timeHHmm null, when schtasks exits non-zero, prints no usable "Next
        /// Run Time" line, or throws.
        /// </summary>
        private bool TryGetScheduledTaskTime1(string taskName, out string timeHHmm)
        {
            timeHHmm = null;
            try
            {
                var psi = new ProcessStartInfo("schtasks.exe")
                {
                    Arguments = $"/Query /TN \"{taskName}\" /FO LIST",
                    CreateNoWindow = true,
                    UseShellExecute = false,
                    RedirectStandardOutput = true,
                    RedirectStandardError = true
                };

                // Standard error is read and discarded so both redirected streams are drained
                // before WaitForExit.
                using (var proc = Process.Start(psi))
                {
                    string output = proc.StandardOutput.ReadToEnd();
                    proc.StandardError.ReadToEnd();
                    proc.WaitForExit();

                    // Task not found
                    if (proc.ExitCode != 0)
                    {
                        return false;
                    }

                    // Lines look like: 
                    // Next Run Time:        09-11-2025 14:30
                    // We extract the time
                    using (var reader = new StringReader(output))
                    {
                        string line;
                        while ((line = reader.ReadLine()) != null)
                        {
                            if (line.IndexOf("Next Run Time:", StringComparison.OrdinalIgnoreCase) >= 0 ||
                                line.IndexOf("Next Run Time", StringComparison.OrdinalIgnoreCase) >= 0)
                            {
                                // Splitting at the first colon only keeps the time's own colons.
                                // "Next Run Time:        09-11-2025 14:30" gives "09-11-2025
                                // 14:30" as parts[1].
                                string[] parts = line.Split(new[] { ':' }, 2);
                                if (parts.Length != 2)
                                    continue;

                                string value = parts[1].Trim();
                                DateTime runTime;
                                // DateTime.TryParse uses the current culture, so whether the full
                                // date string parses depends on the machine's regional settings.
                                if (DateTime.TryParse(value, out runTime))
                                {
                                    // "HH" is the 24-hour clock, so a 14:30 run is shown as
                                    // "14:30". SelectedItem is then only matched if the combo
                                    // holds an item equal to that string; otherwise the selection
                                    // stays as it was.
                                    timeHHmm = runTime.ToString("HH:mm");
                                    return true;
                                }

                                // Example value: 07/11/2025 12:00:00
                                var match = Regex.Match(value, @"(\d{1,2}[:.]\d{2})");
                                if (match.Success)
                                {
                                    DateTime t;
                                    if (DateTime.TryParse(match.Groups[1].Value, out t))
                                    {
                                        timeHHmm = t.ToString("HH:mm");
                                        return true;
                                    }
                                    else
                                    {
                                        // Fallback: return the raw token
                                        timeHHmm = match.Groups[1].Value;
                                        // Here the token is returned unformatted, for example
                                        // "9.30", and it only selects a combo item if one has that
                                        // exact text.
                                        return true;
                                    }
                                }
                            }
                        }
                    }
                }
            }
            catch
            {
                // swallow all exceptions so UI never crashes
            }

            return false;
        }

        /// <summary>
        /// Details are saved before the backup is triggered, so the backup runs with the current
        /// path and settings.
        /// </summary>
        private async void btnBackupNow_Click(object sender, RoutedEventArgs e)
        {
            UiHelper.BeginBusyCheck();
            SaveBackupDetails();

            await BackupStatusService.Instance.TriggerBackupAsync();

            // The status refresh is started and not awaited, so the details reload below does not
            // wait for it.
            var mainViewModel = ViewModelFactory.GetMainViewModel();
            if (mainViewModel != null)
                mainViewModel.GetBackupStatusAsync(default(CancellationToken));

            // BackupDetails is reloaded from master data, and LoadContent then rebuilds the view
            // model's content.
            Vm.BackupDetails = ServiceFactory.MasterData.GetBackupDetails(true);
            Vm.LoadContent();
        }

        private void btnBrowseFolder_Click(object sender, RoutedEventArgs e)
        {

            // The dialog starts in the data folder unless a non-empty backup path is already
            // stored.
            if (Vm.BackupDetails == null)
                return;
            UiHelper.BeginBusyCheck();
            // Create folder browser dialog
            using (DevExpress.Xpf.Dialogs.DXFolderBrowserDialog dlg = new DevExpress.Xpf.Dialogs.DXFolderBrowserDialog())
            {
                dlg.SelectedPath = AppPath.DataPath;
                if (Vm.BackupDetails.Backup_path != null && Vm.BackupDetails.Backup_path.Length > 0)
                    dlg.SelectedPath = Vm.BackupDetails.Backup_path;
                dlg.ShowNewFolderButton = true;

                Nullable<bool> result = dlg.ShowDialog();

                // Store the selected folder as the backup path
                if (result == true)
                {
                    // The path is stored on the view model only; it is not persisted until Save or
                    // Backup Now runs.
                    Vm.BackupDetails.Backup_path = dlg.SelectedPath;

                }
            }
        }
        /// <summary>
        /// With no details loaded, SaveBackupDetails(1) is called at once, with no path check and
        /// no confirmation.
        /// </summary>
        private void btnSave_Click(object sender, RoutedEventArgs e)
        {

            var backupDetails = Vm.BackupDetails;
            if (backupDetails == null)
            {
                Vm.SaveBackupDetails(1);
                return;
            }
            // The path is checked before the confirmation prompt, so a missing folder never
            // reaches the save.
            if (!Directory.Exists(Vm.BackupDetails.Backup_path))
            {
                MessageBox.Show(UI.Instance.MessageBackUpPathIsInvalidPleaseSelectVaildPath, "Invalid Backup Path!", MessageBoxButton.OK, MessageBoxImage.Information);
                return;
            }
            if (MessageBox.Show(UI.Instance.DoYouWanttoSaveTheBackupDetails,
                    "Save Backup Details",
                    MessageBoxButton.YesNo,
                    MessageBoxImage.Information) == MessageBoxResult.Yes)
            {
                UiHelper.BeginBusyCheck();

                SaveBackupDetails();

                MessageBox.Show(UI.Instance.MessageBackupDetailsSaved,
                    "Save Backup Details",
                    MessageBoxButton.OK,
                    MessageBoxImage.Information);
            }
        }
        /// <summary>
        /// Backup Now and Save both persist through this call with the argument 4.
        /// </summary>
        private void SaveBackupDetails()
        {
            UiHelper.BeginBusyCheck();
            Vm.SaveBackupDetails(4);

        }
        private void btnRestore_Click(object sender, RoutedEventArgs e)
        {
            UiHelper.BeginBusyCheck();
            // The restore window is shown modally with this control's window as its owner, so this
            // handler blocks until it closes.
            RestoreBackup restoreBackup = new RestoreBackup();
            restoreBackup.Owner = Window.GetWindow(this);
            restoreBackup.ShowDialog();
        }

        /// <summary>
        /// The caption acts as the state. The DriveBackUp caption means start the tool; any other
        /// caption means delete its config files and reset the caption.
        /// </summary>
        private void btnDriveBackup_Click(object sender, RoutedEventArgs e)
        {
            // Build BackupTool path (with abilty to customize by text file)
            string backupToolFilePath = System.IO.Path.Combine(AppPath.BaseDirectory, AppPath.BackupToolPath);

            bool start = Convert.ToString(btnDriveBackup.Content) == UI.Instance.DriveBackUp;
            if (start)
            {
                // Any running BackupTool is stopped first, so a second copy is not started
                // alongside it.
                KillBackupTool();
                // Create a startup info block
                var psi = new ProcessStartInfo(backupToolFilePath)
                {
                    WorkingDirectory = AppPath.BaseDirectory,
                    UseShellExecute = false,
                    CreateNoWindow = true,
                    WindowStyle = ProcessWindowStyle.Hidden,
                    RedirectStandardOutput = false
                };
                var process = new Process
                {
                    StartInfo = psi,
                    EnableRaisingEvents = true
                };
                // Exited is raised only because EnableRaisingEvents is true. It runs off the UI
                // thread, and the caption reset inside is posted through the Dispatcher.
                process.Exited += (sender1, e1) =>
                {
                    RefreshDriveBackupButtonState();
                };
                process.Start();
                return;
            }

            string configFolder = AppPath.BaseDirectory + "DriveBackupConfig";
            if (Directory.Exists(configFolder))
            {
                // Every file directly in the config folder is deleted; subfolders are left in
                // place.
                foreach (string arg in Directory.GetFiles(configFolder))
                {
                    File.Delete(arg);
                }

                btnDriveBackup.Content = UI.Instance.DriveBackUp;
            }

            RefreshDriveBackupButtonState();
        }
        /// <summary>
        /// Hiding is one-way: no path here sets Visibility back to Visible.
        /// </summary>
        void RefreshDriveBackupButtonState()
        {
            var mtype = LicenseManager.GetMembershipType();

            // Free and Quavelor tiers hide the button. An unregistered install returns before the
            // caption is reset.
            if (mtype == Constants.MembershipType.Free ||
                mtype == Constants.MembershipType.Quavelor)
            {
                btnDriveBackup.Visibility = Visibility.Collapsed;
            }

            if (!Library.Utility.Instance.IsRegistered)
                return;

            // BeginInvoke queues the caption change on the UI thread and returns without waiting
            // for it.
            Dispatcher.BeginInvoke(new Action(() =>
            {
                btnDriveBackup.Content = UI.Instance.DriveBackUp;
            }));
        }
        /// <summary>
        /// Only the first process named BackupTool is killed. When none runs, indexing [0] throws
        /// and the catch ends the method quietly.
        /// </summary>
        public void KillBackupTool()
        {
            try
            {
                Process process = Process.GetProcessesByName("BackupTool")[0];

                if (!process.HasExited)
                {
                    process.Kill();
                    process.WaitForExit();
                }
            }
            catch (Exception ex)
            {
            }
        }
        private void btnCreateSchedule_Click(object sender, RoutedEventArgs e)
        {
            // The task target is this application's own executable, built from the base directory
            // and the domain's friendly name.
            string agentExe = System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, AppDomain.CurrentDomain.FriendlyName);
            if (!File.Exists(agentExe))
            {
                MessageBox.Show(
                    "Backup path is invalid or inaccessible:\n" + agentExe,
                    "Critical Error",
                    MessageBoxButton.OK,
                    MessageBoxImage.Error);
                return;

            }
            try
            {
                // Resolve times safely
                string time1 = GetTimeString(cmbTime1);
                // Each row needs a ticked checkbox and a parseable time. A row missing either is
                // skipped without a message.
                string time2 = GetTimeString(cmbTime2);
                string time3 = GetTimeString(cmbTime3);

                // The first failing row throws into the catch below. Rows created before it stay
                // registered, and later rows are not attempted.
                if (IsScheduleSelected("1"))
                {
                    if (!string.IsNullOrEmpty(time1))
                        CreateScheduleTask("InventoryPlusBackup-1", time1, agentExe); // set In Schedular
                }

                if (IsScheduleSelected("2"))
                {
                    if (!string.IsNullOrEmpty(time2))
                        CreateScheduleTask("InventoryPlusBackup-2", time2, agentExe);
                }

                if (IsScheduleSelected("3"))
                {
                    if (!string.IsNullOrEmpty(time3))
                        CreateScheduleTask("InventoryPlusBackup-3", time3, agentExe);
                }


                // The success message is shown even when no row was selected.
                MessageBox.Show(
                    UI.Instance.MessageBackUpScheduleCreated,
                    "Information",
                    MessageBoxButton.OK,
                    MessageBoxImage.Information);
            }
            catch (Exception ex)
            {
                MessageBox.Show(
                    $"Error creating schedule:\n{ex}",
                    $"Critical Error",
                    MessageBoxButton.OK,
                    MessageBoxImage.Error);
            }
        }

        /// <summary>
        /// The schtasks command line cannot hide the program's window, so the task runs wscript on
        /// a one-line VBScript that starts the executable with window style 0, hidden, and does not
        /// wait for it.
        /// </summary>
        private void CreateScheduleTask(string taskName, string timeHHmm, string agentExe)
        {
            // /SC DAILY – run once per day
            // /ST HH:mm – time of day
            // /RL HIGHEST – run with highest privileges (administrators only)
            string trPath = "\"" + agentExe + "\"";
            string infoDir = AppPath.DataPath;
            Directory.CreateDirectory(infoDir);
            string key = System.IO.Path.Combine(infoDir, taskName + ".key");
            // Quotes are doubled for a VBScript string literal. An exe path C:\A\b.exe becomes the
            // script text Run """C:\A\b.exe""", 0, False.
            string command = trPath.Replace("\"", "\"\"");

            // Launcher script that starts the application without a window
            File.WriteAllText(key, "CreateObject(\"WScript.Shell\").Run \"" + command + "\", 0, False");
            // The script is written before schtasks runs, and it overwrites any earlier script for
            // the same task name.
            key = System.IO.Path.GetFullPath(key);

            // Quote paths so spaces are safe
            string exe = "wscript.exe //E:vbscript \\\"" + key + "\\\"";
            string tr = $"\"{exe}\"";
            string args;
            // /RL HIGHEST is only requested when the process is already elevated. /F replaces an
            // existing task of the same name, so re-creating a row updates its time.
            if (IsRunningAsAdministrator())
                args = $"/Create /TN \"{taskName}\" /TR {tr} /SC DAILY /ST {timeHHmm} /RL HIGHEST /F";
            else
                args = $"/Create /TN \"{taskName}\" /TR {tr} /SC DAILY /ST {timeHHmm} /F";
            var psi = new ProcessStartInfo("schtasks.exe", args)
            {
                CreateNoWindow = true,
                UseShellExecute = false,
                RedirectStandardOutput = true,
                RedirectStandardError = true
            };

            using (var proc = Process.Start(psi))
            {
                string stdOut = proc.StandardOutput.ReadToEnd();
                string stdErr = proc.StandardError.ReadToEnd();
                // Both streams are drained before WaitForExit; a non-zero exit becomes an
                // InvalidOperationException holding schtasks' output for the caller's dialog.
                proc.WaitForExit();

                // Check if schtasks reported a problem
                if (proc.ExitCode != 0)
                {
                    string msg =
                        $"Error creating scheduled task.\nstderr:\n{stdErr}\n" +
                        $"stdout:\n{stdOut}";
                    throw new InvalidOperationException(msg);
                }
            }
        }

        private void btnRemoveSchedule_Click(object sender, RoutedEventArgs e)
        {

            try
            {
                // Rows are removed in order, and the first failure skips the rest. For example, if
                // row 1 has no task, rows 2 and 3 are not removed.
                if (IsScheduleSelected("1"))
                    RemoveScheduleTask("InventoryPlusBackup-1");
                if (IsScheduleSelected("2"))
                    RemoveScheduleTask("InventoryPlusBackup-2");
                if (IsScheduleSelected("3"))
                    RemoveScheduleTask("InventoryPlusBackup-3");

                MessageBox.Show(
                    UI.Instance.MessageBackupScheduleRemoved,
                    "Information",
                    MessageBoxButton.OK,
                    MessageBoxImage.Information);
            }
            catch (Exception ex)
            {
                MessageBox.Show(
                    $"Error removing schedule:\n{ex}",
                    $"Critical Error",
                    MessageBoxButton.OK,
                    MessageBoxImage.Error);
            }
        }
        /// <summary>
        /// GetSelectedTime
        /// </summary>
        /// <param name="combo"></param>
        /// <returns></returns>
        private string GetTimeString(ComboBox combo)
        {
            // Returns null for a null combo, no selection, or text that does not parse. A selected
            // "2:30 PM" becomes "14:30", the 24-hour form passed to /ST.
            try
            {
                if (combo == null) return null;

                string selected = combo.SelectedItem?.ToString();
                if (string.IsNullOrEmpty(selected)) return null;

                if (!DateTime.TryParse(selected, out DateTime dt))
                    return null;

                return dt.ToString("HH:mm");
            }
            catch
            {
                return null;
            }
        }
        private void RemoveScheduleTask(string taskName)
        {
            var psi = new ProcessStartInfo("schtasks.exe",
                $"/Delete /TN \"{taskName}\" /F")
            {
                CreateNoWindow = true,
                UseShellExecute = false,
                RedirectStandardOutput = true,
                RedirectStandardError = true
            };

            // The same drain, wait and throw pattern as CreateScheduleTask.
            using (var proc = Process.Start(psi))
            {
                string stdOut = proc.StandardOutput.ReadToEnd();
                string stdErr = proc.StandardError.ReadToEnd();
                proc.WaitForExit();


                if (proc.ExitCode != 0)
                {
                    string msg =
                       $"schtasks failed.\n\nstderr:\n{stdErr}\n" +
                       $"stdout:\n{stdOut}";

                    throw new InvalidOperationException(msg);
                }
            }

            // files
            string key = System.IO.Path.Combine(AppPath.DataPath, taskName + ".key");
            // The .key file is deleted only after schtasks succeeds, so on failure the checkbox
            // stays ticked on the next load.
            if (File.Exists(key))
                File.Delete(key);
        }
        /// <summary>
        /// A failure to read the current identity counts as not elevated, so the task is created
        /// without /RL HIGHEST.
        /// </summary>
        private bool IsRunningAsAdministrator()
        {
            try
            {
                var ident = WindowsIdentity.GetCurrent();
                var principal = new WindowsPrincipal(ident);
                return principal.IsInRole(WindowsBuiltInRole.Administrator);
            }
            catch
            {
                return false;
            }
        }
        #endregion
    }
}
