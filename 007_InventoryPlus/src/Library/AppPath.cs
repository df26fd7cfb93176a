using System;
using System.IO;

namespace InventoryPlus.Library
{
    /// <summary>
    /// Folders and tools of the installation: where the program runs from, where it keeps its own data files, and where the
    /// Google Drive backup tool (005 GoogleDriveBackup, copied under the program's folder by the build) lies.
    /// </summary>
    public static class AppPath
    {
        /// <summary>The program's folder, ending with a separator.</summary>
        public static string BaseDirectory => AppDomain.CurrentDomain.BaseDirectory;

        /// <summary>The per-user folder for the program's data files (backup schedule keys, default backup folder).</summary>
        public static string DataPath =>
            Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "InventoryPlus");

        /// <summary>
        /// The backup tool, relative to <see cref="BaseDirectory"/>. A text file BackupToolPath.txt beside the program may name
        /// another path (its first line).
        /// </summary>
        public static string BackupToolPath
        {
            get
            {
                string custom = Path.Combine(BaseDirectory, "BackupToolPath.txt");
                if (File.Exists(custom))
                {
                    string line = File.ReadAllText(custom).Trim();
                    if (line.Length > 0)
                        return line;
                }
                return Path.Combine("BackupTool", "GoogleDriveBackup.exe");
            }
        }
    }
}
