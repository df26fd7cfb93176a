using System;
using System.IO;
using System.Linq;
using System.Threading.Tasks;
using InventoryPlus.Models;
using InventoryPlus.Service;
using NLog;

namespace InventoryPlus.Library
{
    /// <summary>
    /// Service to track backup status and provide information for backup recommendation alerts
    /// </summary>
    public sealed class BackupStatusService
    {
        private static readonly BackupStatusService instance = new BackupStatusService();
        public static BackupStatusService Instance => instance;

        private static readonly Logger _logger = LogManager.GetCurrentClassLogger();

        private BackupStatusService()
        {
            // Private constructor for singleton
        }

        /// <summary>
        /// Gets the current backup status information
        /// </summary>
        /// <returns>BackupStatusInfo containing all backup-related information</returns>
        public async Task<BackupStatusInfo> GetBackupStatusAsync()
        {
            // Any failure returns Failed with IsBackupConfigured false, so callers cannot tell a
            // read error from a missing configuration by that flag alone.
            try
            {
                var statusInfo = new BackupStatusInfo();

                // Get backup details from database
                var bkpDetails = ServiceFactory.MasterData.GetBackupDetails(false);

                // No backup details record means backups are not configured. Statistics and dates
                // are left at their defaults.
                if (bkpDetails == null)
                {
                    // No backup configured - this is a critical status
                    statusInfo.Status = BackupStatus.NotConfigured;
                    statusInfo.IsBackupConfigured = false;
                    return statusInfo;
                }

                statusInfo.IsBackupConfigured = true;
                statusInfo.IsAutoBackupEnabled = bkpDetails.Auto_backup ?? false;
                statusInfo.LastBackupDate = bkpDetails.Bkup_date;
                // These flags come from separate rules, so IsBackupOverdue and Status can
                // disagree: a manual setup 10 days old gets Status Overdue with IsBackupOverdue
                // false.
                statusInfo.IsBackupOverdue = CheckIfBackupIsOverdue(bkpDetails);
                statusInfo.IsCloudBackupEnabled = CheckIfCloudBackupIsEnabled();
                statusInfo.Status = DetermineBackupStatus(bkpDetails);
                statusInfo.BackupLocation = bkpDetails.Bkup_location;
                statusInfo.NextBackupDate = CalculateNextBackupDate(bkpDetails);

                // Get backup file statistics
                await CalculateBackupStatistics(statusInfo, bkpDetails.Bkup_location);

                return statusInfo;
            }
            catch (Exception ex)
            {
                _logger.Error(ex, "Error getting backup status");

                // Return safe default indicating backup issues
                return new BackupStatusInfo
                {
                    Status = BackupStatus.Failed,
                    IsBackupConfigured = false
                };
            }
        }

        /// <summary>
        /// Determines the current backup status based on backup details
        /// </summary>
        /// <param name="bkpDetails">Backup details from database</param>
        /// <returns>Current backup status</returns>
        private BackupStatus DetermineBackupStatus(Business.Data.Backup_details bkpDetails)
        {
            if (bkpDetails == null)
                return BackupStatus.NotConfigured;

            // Check when last backup was performed
            if (!bkpDetails.Bkup_date.HasValue)
                return BackupStatus.Failed; // Never backed up

            // Uses local time, so a clock or time-zone change moves the thresholds. Fractional
            // days count: 6.9 days is still UpToDate, and 7.0 days and above is Overdue.
            var daysSinceBackup = (DateTime.Now - bkpDetails.Bkup_date.Value).TotalDays;

            // This check must stay ahead of the 7-day check, or backups 30 or more days old would
            // report Overdue instead of Failed.
            if (daysSinceBackup >= 30)
                return BackupStatus.Failed;

            // Backup is overdue if 7 days old or more
            if (daysSinceBackup >= 7)
                return BackupStatus.Overdue;

            return BackupStatus.UpToDate;
        }

        /// <summary>
        /// Checks if backup is overdue based on last backup date
        /// </summary>
        /// <param name="bkpDetails">Backup details from database</param>
        /// <returns>True if backup is overdue</returns>
        private bool CheckIfBackupIsOverdue(Business.Data.Backup_details bkpDetails)
        {
            // Overdue only applies when auto backup is on. A manual-only setup never reports
            // overdue here, even though DetermineBackupStatus can still return Overdue or Failed
            // for it.
            if (bkpDetails == null || !(bkpDetails.Auto_backup ?? false))
                return false;

            if (!bkpDetails.Bkup_date.HasValue)
                return true;

            // Strictly later than 7 days, while DetermineBackupStatus uses 7 days or more. At
            // exactly 7.0 days the status is Overdue but this flag is still false.
            return DateTime.Now > bkpDetails.Bkup_date.Value.AddDays(7); // Consider overdue if more than 7 days
        }

        /// <summary>
        /// Gets the next backup date based on auto backup settings
        /// </summary>
        /// <param name="bkpDetails">Backup details from database</param>
        /// <returns>Formatted string of next backup date</returns>
        private string CalculateNextBackupDate(Business.Data.Backup_details bkpDetails)
        {
            if (bkpDetails == null || !(bkpDetails.Auto_backup ?? false))
                return "Manual backup only";

            if (!bkpDetails.Bkup_date.HasValue)
                return "Backup recommended now";

            var nextBackup = bkpDetails.Bkup_date.Value.AddDays(7);

            if (nextBackup <= DateTime.Now)
                return "Backup due now";

            var timeUntilNext = nextBackup - DateTime.Now;

            // The hours are truncated from TotalHours, and Minutes is the remainder. For example,
            // 5.75 hours left gives "In 5 hours 45 minutes".
            if (timeUntilNext.TotalHours < 24)
                return string.Format("In {0} hours {1} minutes", (int)timeUntilNext.TotalHours, timeUntilNext.Minutes);

            // The date uses the current culture's month names. Past the 24-hour window no time of
            // day is shown.
            return nextBackup.ToString("MMM dd, yyyy");
        }

        /// <summary>
        /// Checks if cloud backup is enabled and configured
        /// </summary>
        /// <returns>True if cloud backup has left any log files</returns>
        private bool CheckIfCloudBackupIsEnabled()
        {
            try
            {
                // This is relative to the current working directory, not the executable folder, so
                // the result depends on how the process was started.
                var cloudBackupPath = Directory.GetCurrentDirectory() + "\\CloudBackupLogs";

                // Check if cloud backup has been configured and used
                return Directory.Exists(cloudBackupPath) && Directory.GetFiles(cloudBackupPath).Length > 0;
            }
            catch
            {
                // Any I/O or permission error is treated as cloud backup not enabled.
                return false;
            }
        }

        /// <summary>
        /// Calculates backup file statistics for the given backup directory
        /// </summary>
        /// <param name="statusInfo">Status info object to update with statistics</param>
        /// <param name="backupDirectory">Backup directory path</param>
        private async Task CalculateBackupStatistics(BackupStatusInfo statusInfo, string backupDirectory)
        {
            try
            {
                if (string.IsNullOrEmpty(backupDirectory) || !Directory.Exists(backupDirectory))
                {
                    statusInfo.TotalBackupFiles = 0;
                    statusInfo.TotalBackupSize = 0;
                    return;
                }

                // The directory listing runs on a pool thread so the UI thread is not blocked.
                var backupFiles = await Task.Run(() => BackupManager.Instance.GetBackupFiles(backupDirectory, InvPlusDbHelper.Instance.DataBaseType));
                var fileCount = 0;
                long totalSize = 0;

                foreach (var file in backupFiles)
                {
                    // Every listed entry is counted, but only files that still exist add to the
                    // size. A file deleted after listing still counts toward TotalBackupFiles.
                    fileCount++;
                    if (File.Exists(file.File_name))
                    {
                        var fileInfo = new FileInfo(file.File_name);
                        totalSize += fileInfo.Length;
                    }
                }

                statusInfo.TotalBackupFiles = fileCount;
                statusInfo.TotalBackupSize = totalSize;
            }
            catch (Exception ex)
            {
                _logger.Error(ex, "Error calculating backup statistics");
                statusInfo.TotalBackupFiles = 0;
                statusInfo.TotalBackupSize = 0;
            }
        }

        /// <summary>
        /// Triggers a new backup operation programmatically
        /// </summary>
        /// <returns>Task representing the backup operation</returns>
        public async Task<bool> TriggerBackupAsync()
        {
            try
            {
                // Use existing backup mechanism
                return await BackupManager.Instance.RunBackupAsync(true, new System.Threading.CancellationToken());
            }
            catch (Exception ex)
            {
                _logger.Error(ex, "Error triggering backup");
                return false;
            }
        }

        /// <summary>
        /// Gets the appropriate backup folder
        /// </summary>
        /// <param name="bkpDetails">Existing backup details (optional)</param>
        /// <param name="minRequiredBytes">Minimum required space (optional, will estimate if not provided)</param>
        /// <returns>Selected backup folder path, or an empty string if none could be found</returns>
        public string GetBackupFolder(Business.Data.Backup_details bkpDetails = null, long minRequiredBytes = 0)
        {
            try
            {
                // Step 1: Try existing backup location first
                if (bkpDetails != null && !string.IsNullOrEmpty(bkpDetails.Bkup_location))
                {
                    try
                    {
                        // The saved location is used without any free-space check. A failure to
                        // create it is logged, and selection falls through to the drive search.
                        var location = bkpDetails.Bkup_location.Trim();
                        if (Directory.Exists(location))
                        {
                            // Every returned path ends in a backslash, so callers can append file
                            // names directly.
                            return location.EndsWith(@"\") 
                                ? location 
                                : location + @"\";
                        }
                        else
                        {
                            // Try to create the directory
                            Directory.CreateDirectory(location);
                            return location.EndsWith(@"\") 
                                ? location 
                                : location + @"\";
                        }
                    }
                    catch (Exception ex)
                    {
                        _logger.Error(ex, $"Error accessing existing backup location: {bkpDetails.Bkup_location}");
                        // Continue to other methods
                    }
                }

                // Step 2: Calculate required space if not provided
                var requiredBytes = minRequiredBytes;
                // Zero or a negative value means the space needed must be estimated. For example,
                // a 200 MB database requires 250 MB free.
                if (requiredBytes <= 0)
                {
                    try
                    {
                        var dbPath = InvPlusDbHelper.Instance?.DbPath;
                        if (!string.IsNullOrEmpty(dbPath) && File.Exists(dbPath))
                        {
                            var fileInfo = new FileInfo(dbPath);
                            requiredBytes = fileInfo.Length + 50 * 1024 * 1024; // database size plus headroom
                        }
                        else
                        {
                            requiredBytes = 100 * 1024 * 1024; // 100 MB fallback
                        }
                    }
                    catch (Exception ex)
                    {
                        _logger.Error(ex, "Error calculating required backup space");
                        // If estimation fails, at least the 100 MB minimum is required.
                        requiredBytes = Math.Max(requiredBytes, 100 * 1024 * 1024); // at least 100 MB
                    }
                }

                // Step 3: Get application drive
                var appDrive = System.IO.Path.GetPathRoot(Directory.GetCurrentDirectory())?.TrimEnd('\\').ToUpperInvariant();
                
                // Step 4: Try to find suitable backup location
                try
                {
                    // Only fixed drives that are ready are considered, so removable and network
                    // drives are never chosen.
                    var drives = DriveInfo.GetDrives()
                        .Where(d => d.DriveType == DriveType.Fixed && d.IsReady)
                        .OrderBy(d => d.RootDirectory.FullName)
                        .ToList();

                    // When the application runs from the system drive, prefer the second drive
                    if (!string.IsNullOrEmpty(appDrive) && string.Equals(appDrive, "C:", StringComparison.OrdinalIgnoreCase))
                    {
                        var preferred = drives.FirstOrDefault(d => 
                            string.Equals(d.RootDirectory.FullName.TrimEnd('\\'), "D:", StringComparison.OrdinalIgnoreCase));

                        // If D: lacks space, the search continues with the largest other drive.
                        if (preferred != null && preferred.AvailableFreeSpace >= requiredBytes)
                        {
                            var preferredFolder = Path.Combine(preferred.RootDirectory.FullName, "InvPlusBackup");
                            Directory.CreateDirectory(preferredFolder);
                            return preferredFolder.EndsWith(@"\") 
                                ? preferredFolder 
                                : preferredFolder + @"\";
                        }
                    }

                    // Fallback: Largest drive other than the app drive
                    var chosen = drives
                        .Where(d => d.AvailableFreeSpace >= requiredBytes &&
                            !string.Equals(d.RootDirectory.FullName.TrimEnd('\\'), appDrive, StringComparison.OrdinalIgnoreCase))
                        .OrderByDescending(d => d.AvailableFreeSpace)
                        .FirstOrDefault();
                    if (chosen != null)
                    {
                        var chosenFolder = Path.Combine(chosen.RootDirectory.FullName, "InvPlusBackup");
                        Directory.CreateDirectory(chosenFolder);
                        return chosenFolder.EndsWith(@"\") 
                            ? chosenFolder 
                            : chosenFolder + @"\";
                    }

                    // Next fallback: app drive
                    var appRoot = drives.FirstOrDefault(d => string.Equals(d.RootDirectory.FullName.TrimEnd('\\'), appDrive, StringComparison.OrdinalIgnoreCase));
                    // The app drive is used only when it also has the required free space.
                    if (appRoot != null && appRoot.AvailableFreeSpace >= requiredBytes)
                    {
                        var appFolder = Path.Combine(appRoot.RootDirectory.FullName, "InvPlusBackup");
                        Directory.CreateDirectory(appFolder);
                        return appFolder.EndsWith(@"\") 
                            ? appFolder 
                            : appFolder + @"\";
                    }
                }
                catch (Exception ex)
                {
                    // A drive enumeration or folder creation error skips straight to the
                    // application-directory fallback.
                    _logger.Error(ex, "Error finding suitable backup drive");
                }

                // Final fallback to a folder in the application directory
                try
                {
                    // This last fallback ignores free space entirely.
                    var mydrive = Path.Combine(Directory.GetCurrentDirectory(), "Backup");
                    Directory.CreateDirectory(mydrive);
                    return mydrive.EndsWith(@"\") 
                        ? mydrive 
                        : mydrive + @"\";
                }
                catch (Exception ex)
                {
                    _logger.Error(ex, "Error creating fallback backup folder");
                    // An empty string means no folder could be created, and callers must check for
                    // it.
                    return string.Empty;
                }
            }
            catch (Exception ex)
            {
                _logger.Error(ex, "Error getting backup folder");
                return string.Empty;
            }
        }
    }
}
