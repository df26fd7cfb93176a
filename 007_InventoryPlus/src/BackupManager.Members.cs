using System;
using System.IO;
using Business.Data;

/// <summary>The two helpers BackupManager's backup run calls: the backup file name and the snapshot copy.</summary>
internal sealed partial class BackupManager
{
    /// <summary>
    /// The name of the backup file (without extension): the company database name, the financial-year range and the
    /// time of the backup; a SQLite backup is zipped.
    /// </summary>
    private BackupInfo GetBackupInfo(Backup_details bkpDetails)
    {
        string company = SanitizeFileName(Path.GetFileNameWithoutExtension(
            Convert.ToString(SessionState.Current.DatabaseName) ?? "InventoryPlus"));
        DateTime from = GlobalProperty.Instance.FyearStart, to = GlobalProperty.Instance.FyearEnd;
        return new BackupInfo
        {
            FileName = company + "_" + GetYearRangeText(from, to) + "_" + DateTime.Now.ToString("yyyyMMdd_HHmmss"),
            IsZipped = InvPlusDbHelper.Instance.DatabaseType == Constants.DataBaseType.SQLite,
        };
    }

    /// <summary>Copies the live database file (opened by the program) to a snapshot; false when it cannot be read.</summary>
    private bool CopyDatabase(string originalDbPath, string tempFilePath)
    {
        try
        {
            using (var source = new FileStream(originalDbPath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            using (var target = new FileStream(tempFilePath, FileMode.Create, FileAccess.Write))
                source.CopyTo(target);
            return true;
        }
        catch (IOException ex)
        {
            logger.Warn(ex, "Snapshot copy failed: " + tempFilePath);
            return false;
        }
        catch (UnauthorizedAccessException ex)
        {
            logger.Warn(ex, "Snapshot copy not allowed: " + tempFilePath);
            return false;
        }
    }
}
