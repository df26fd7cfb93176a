/*
 * Moves a conflicting sync file into an InventoryPlus\SyncConflicts folder under the configured
 * SyncPath setting, creating that folder when it is missing.
 */
using Business.Data;
using Dapper;
using InventoryPlus.Properties;
using ModelBase;
using NLog;
using System;
using System.IO;
using System.Reflection;
using System.Web;


namespace InventoryPlus.Sync
{
    partial class DBSyncObject
    {
        private static NLog.Logger _logger = LogManager.GetCurrentClassLogger(MethodInfo.GetCurrentMethod().DeclaringType);
        public void SyncConflicts(string path)
        {
            // Rebuilds the shared syncPath member on each call; a missing SyncPath setting yields
            // null and throws here.
            syncPath = System.Configuration.ConfigurationManager.AppSettings["SyncPath"].ToString();
            if (!syncPath.Trim().EndsWith("\\"))
            {
                syncPath += "\\";
            }
            syncPath += "InventoryPlus\\SyncConflicts\\";
            if(!Directory.Exists(syncPath))
            {
                Directory.CreateDirectory(syncPath);
            }
            var fileName = Path.GetFileName(path);
            // Only the file name is kept; File.Move throws if that name already exists there.
            File.Move(path, $"{syncPath}\\{fileName}");
        }
    }
}
