using DevExpress.Mvvm;
using InventoryPlus.Library;
using System;
using System.Threading.Tasks;

namespace InventoryPlus.ViewModel
{
    /// <summary>
    /// Main view model that handles backup status updates and manual backup triggers.
    /// </summary>
    /// <remarks>
    /// This view model encapsulates the logic for initiating online backups and reporting their status.
    /// Part of the ViewModel layer in the application's MVVM architecture.
    /// </remarks>
    public partial class MainViewModel : BindableBase
    {
        #region Helper Methods

        /// <summary>
        /// Triggers the online database backup process.
        /// </summary>
        /// <remarks>
        /// Any exception that occurs during the process is caught and logged, and the method then reports failure.
        /// Return value: true when the backup service reports success, otherwise false.
        /// </remarks>
        public async Task<bool> TriggerOnlineBackup()
        {
            try
            {
                // Faults thrown after the await resumes are caught by this try as well. A task
                // that completes with false is passed through unchanged, so the caller cannot tell
                // a reported failure from an exception.
                return await BackupStatusService.Instance.TriggerBackupAsync();
            }
            catch (Exception ex)
            {
                // The full exception text is logged here, so the message repeats what ex already
                // records.
                logger.Error(ex, $"Error while triggering backup. {Environment.NewLine}{ex}");
                return false;
            }
        }

        #endregion
    }
}
