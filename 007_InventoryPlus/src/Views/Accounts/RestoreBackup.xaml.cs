/*
 * A restore window lists the backups found for the server in txtServer and the current backup
 * type, lets the user verify the focused backup row, choose a target file and then restore it.
 * Every button routes through Button_Click, which calls FillGridList, SelectBackupFile for
 * verification, SelectRestoreToFile or RestoreCompany. Verification stores verifiedRow and, for
 * CSV backups, UnpackFileLocation, and RestoreCompany relies on both. Because of this, a backup
 * must be verified before it can be restored. Each step picks the CSV or the SQL path from
 * InvPlusDbHelper.Instance.TypeOfBackup.
 */
using System;
using System.Data;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Shapes;
using System.Data.SqlClient;
using DevExpress.Xpf.Dialogs;
using Business.Data;
using static Business.Data.Constants;
using NLog;

namespace InventoryPlus.Views.Accounts
{
    public partial class RestoreBackup : DevExpress.Xpf.Core.ThemedWindow
    {
       private static Logger log = LogManager.GetCurrentClassLogger();
       /// <summary>
       /// Filled through the out parameter of ResolveRestoreFile on the CSV path and passed on to
       /// RestoreBackupFiles, so it only holds a value after a CSV verification.
       /// </summary>
       public string UnpackFileLocation;
       /// <summary>
       /// Assigned before the verification result is known, so a failed verification still records
       /// the row, but the restore button stays disabled. RestoreCompany compares the focused row
       /// to this value by reference.
       /// </summary>
       private Business.Data.BackupRestoreDetails verifiedRow;
        public InventoryPlus.ViewModel.SettingsViewModel Vm { get; private set; }

        public RestoreBackup()
        {
            InitializeComponent();
            Vm = InventoryPlus.ViewModel.ViewModelFactory.GetSettingsViewModel();
            this.DataContext = Vm;
            // Setup that reads controls and services is deferred until the window has loaded.
            this.Loaded += OnLoad;
        }
        private static readonly string[] sqlServers = new string[] { ".\\SQLEXPRESS", ".", @"(LocalDb)\MSSQLLocalDB" };
        private void OnLoad(object sender, RoutedEventArgs e)
        {
            Business.Data.company co = Business.ApplicationState.CompanySelected;
             
            if (co != null)
            {
                // A saved server replaces the server text only when it is non-blank, and it must
                // be set before FillGridList, which queries that server.
                Backup_details bkup = InventoryPlus.Service.ServiceFactory.MasterData.GetBackupDetails(false);
                if (bkup != null)
                {
                    if (!string.IsNullOrWhiteSpace(bkup.Server))
                    {
                        txtServer.Text = bkup.Server;
                    }
                }
                // The grid is filled on load only when a company is selected.
                FillGridList();
            }

            // For non-CSV backups the company picker is hidden and the target defaults to the
            // AttachDBFilename of the local database connection string.
            if (InvPlusDbHelper.Instance.TypeOfBackup != DataBaseType.CSV)
            {
                btnSelectRestoreCompany.Visibility = System.Windows.Visibility.Collapsed;
                var builder = new SqlConnectionStringBuilder(InvPlusDbHelper.Instance.LocalDBConnectionString);
                txtRestoreToFile.Text = builder.AttachDBFilename;
            }
        }
         

        /// <summary>
        /// The checks are independent ifs on Content and Name, so one click can match more than
        /// one. For example, a button named btnSelectBackupFile with content "Select" verifies the
        /// row and then refills the grid.
        /// </summary>
        private void Button_Click(object sender, RoutedEventArgs e)
        {
            UiHelper.BeginBusyCheck();

            Button clickedButton = sender as Button;

            if (clickedButton.Content != null && clickedButton.Content.ToString() == "Select")
            {
                SelectBackupFile();
            }
            if (clickedButton.Content != null && clickedButton.Content.ToString() == "Verify")
            {
                SelectBackupFile();
            }

            if (clickedButton.Name != null && clickedButton.Name == "btnSelectBackupFile")
            {
                FillGridList();
            }

            if (clickedButton.Name != null && clickedButton.Name == "btnSelectRestoreCompany")
            {
                SelectRestoreToFile();
            }
            // The restore runs only when a grid row has focus.
            if (clickedButton.Name != null && clickedButton.Name == "btnRestore" && grdCompany.GetFocusedRow() != null)
            {
                UiHelper.BeginBusyCheck();
                RestoreCompany();
            }
            if (clickedButton.Name != null && clickedButton.Name == "btnCancel")
            {
                this.Close();
            }
        }

        private void FillGridList()
        {
            try
            {
                UiHelper.BeginBusyCheck();
                // The newest backup comes first, ordered by its UTC finish time.
                grdCompany.ItemsSource = BackupManager.Instance.GetBackupFiles(txtServer.Text, InvPlusDbHelper.Instance.TypeOfBackup).OrderByDescending(rw=>rw.BackupSetFinishDateTimeUTC).ToList();

            }
            catch (Exception ex)
            {
                log.Error(ex, "RestoreBackup.FillGridList");
                // On failure the error is logged and shown, and the grid keeps its previous items.
                MessageBox.Show(InventoryPlus.Resources.Resources.Error, InventoryPlus.Resources.Resources.AccessFailed, MessageBoxButton.OK, MessageBoxImage.Error);
            }

        }

        private void SelectBackupFile()
        {
            bool Flag = false;
            Business.Data.BackupRestoreDetails rowData=null;
            string backup;
            try
            {
                rowData = grdCompany.GetFocusedRow() as Business.Data.BackupRestoreDetails;

                // The selected-file box is cleared when no row has focus, which makes
                // RestoreCompany return early.
                txtSelectedDBFile.Text = (rowData == null ? null : rowData.FileName);

                if (rowData == null)
                {
                    MessageBox.Show(InventoryPlus.Resources.Resources.SelectBackupFile, InventoryPlus.Resources.Resources.BackupFileNotSelected, MessageBoxButton.OK, MessageBoxImage.Information);
                    return;
                }
                // The restore button is disabled before verifying, so a verification that fails or
                // throws leaves it off.
                btnRestore.IsEnabled = false;
                verifiedRow = rowData;
                if (InvPlusDbHelper.Instance.TypeOfBackup == DataBaseType.CSV)
                {
                    backup = string.Empty;
                    // The out value backup becomes the restore target shown in txtRestoreToFile,
                    // and UnpackFileLocation is kept for RestoreBackupFiles.
                    Flag = BackupManager.Instance.ResolveRestoreFile(rowData, out backup, out UnpackFileLocation);
                    btnRestore.IsEnabled = Flag;
                    if (!Flag)
                    {
                        MessageBox.Show(InventoryPlus.Resources.Resources.DBException, InventoryPlus.Resources.Resources.BackupFile, MessageBoxButton.OK, MessageBoxImage.Error);
                        // Both text boxes are cleared so that RestoreCompany stops at its
                        // blank-text checks.
                        txtRestoreToFile.Text = "";
                        txtSelectedDBFile.Text = "";
                    }
                    else
                    {
                        MessageBox.Show(InventoryPlus.Resources.Resources.RestoreError, InventoryPlus.Resources.Resources.ConfirmOperation, MessageBoxButton.OK, MessageBoxImage.Warning);
                        txtRestoreToFile.Text = backup;
                        btnRestore.IsEnabled = true;
                    }

                }
                else
                {
                    // The SQL path leaves txtRestoreToFile as set on load or by the picker.
                    Flag = BackupManager.Instance.VerifyBackupDatabase(rowData);
                    btnRestore.IsEnabled = Flag; if (!Flag)
                    {
                        MessageBox.Show(InventoryPlus.Resources.Resources.DBException, InventoryPlus.Resources.Resources.BackupFile, MessageBoxButton.OK, MessageBoxImage.Error);
                    }
                    else
                    {
                        MessageBox.Show(InventoryPlus.Resources.Resources.RestoreError, InventoryPlus.Resources.Resources.ConfirmOperation, MessageBoxButton.OK, MessageBoxImage.Warning);
                    }

                }
            }
            catch (Exception ex)
            {
                log.Error(ex, "RestoreBackup class SelectBackupFile()");
                btnRestore.IsEnabled = false;
                MessageBox.Show(InventoryPlus.Resources.Resources.DBException, InventoryPlus.Resources.Resources.BackupFile, MessageBoxButton.OK, MessageBoxImage.Error);
            }

        }

        /// <summary>
        /// A file picker for the target .mdf. Because CheckFileExists is false, the user can name a
        /// file that does not exist yet.
        /// </summary>
        private void SelectRestoreToFile()
        {
            UiHelper.BeginBusyCheck();
            var dialog = new DevExpress.Xpf.Dialogs.DXOpenFileDialog();
            dialog.Filter = "MSSql Files (*.mdf)|*.mdf|All files (*.*)|*.*";
            dialog.DefaultExt = ".mdf";
            dialog.OpenFileDialogMode = OpenFileDialogMode.Files;
            dialog.Multiselect = false;
            dialog.CheckFileExists = false;
            dialog.InitialDirectory = System.IO.Directory.GetParent(AppDomain.CurrentDomain.BaseDirectory).FullName + "\\Data";
            if (!string.IsNullOrWhiteSpace(txtRestoreToFile.Text))
            {
                // The current target is reduced to a bare name. For example, "Shop_log.ldf"
                // becomes "Shop_log" and then "Shop", and "Shop.mdf" becomes "Shop".
                dialog.FileName = System.IO.Path.GetFileNameWithoutExtension(txtRestoreToFile.Text).Replace(".mdf", "").Replace("_log", "");
            }

            var result = dialog.ShowDialog();
            if (result == true)
            {
                // The target changes only when the dialog returns true, so Cancel keeps the old
                // value.
                txtRestoreToFile.Text = dialog.FileName;
            }
        }

        /// <summary>
        /// The restore runs only when both a target file and a selected backup are filled in and
        /// the user answers Yes.
        /// </summary>
        private void RestoreCompany()
        {
            try
            {
                if (string.IsNullOrWhiteSpace(txtRestoreToFile.Text))
                {
                    return;
                }

                if (string.IsNullOrWhiteSpace(txtSelectedDBFile.Text))
                {
                    return;
                }

                if (System.Windows.MessageBox.Show(InventoryPlus.Resources.Resources.ConfirmContinue, InventoryPlus.Resources.Resources.ConfirmOperation, MessageBoxButton.YesNo, MessageBoxImage.Question) == MessageBoxResult.No)
                {
                    return;
                }

                InvPlusDbHelper dbHelper = InvPlusDbHelper.Instance;
                // The loaded report is cleared before the row check, so it is cleared even when
                // the restore then stops on a row mismatch.
                dbHelper.ClearLoadedReport();
                Business.Data.BackupRestoreDetails rw = grdCompany.GetFocusedRow() as Business.Data.BackupRestoreDetails;

                // If the user focuses a different row after verifying, that row must be verified
                // again before it can be restored.
                if (rw == null || rw != verifiedRow)
                {
                    MessageBox.Show(InventoryPlus.Resources.Resources.MustSelectFile, InventoryPlus.Resources.Resources.FileSelectionRequired, MessageBoxButton.OK, MessageBoxImage.Information);
                    return;
                }

                if (InvPlusDbHelper.Instance.TypeOfBackup == DataBaseType.CSV)
                {
                    // The window closes only when the restore returns true. On false the method
                    // ends with no message and the window stays open.
                    if (BackupManager.Instance.RestoreBackupFiles(rw, txtRestoreToFile.Text, txtSelectedDBFile.Text, UnpackFileLocation))
                    {
                        MessageBox.Show(InventoryPlus.Resources.Resources.RestoreError, InventoryPlus.Resources.Resources.ConfirmOperation, MessageBoxButton.OK, MessageBoxImage.Warning);
                        this.Close();
                    }
                }
                else
                {
                    // The SQL path uses no unpack location; it closes only on a true result.
                    if (BackupManager.Instance.RestoreSqlDatabase(rw, txtRestoreToFile.Text, txtSelectedDBFile.Text))
                    {
                        MessageBox.Show(InventoryPlus.Resources.Resources.RestoreError, InventoryPlus.Resources.Resources.ConfirmOperation, MessageBoxButton.OK, MessageBoxImage.Warning);
                        this.Close();
                    }
                }

            }

            catch (Exception ex)
            {
                log.Error(ex, "RestoreBackup class RestoreCompany()");
                // The exception text itself is shown to the user, after being logged.
                MessageBox.Show(ex.Message, InventoryPlus.Resources.Resources.BackupFile, MessageBoxButton.OK, MessageBoxImage.Error);
            }
        }

    }
}
