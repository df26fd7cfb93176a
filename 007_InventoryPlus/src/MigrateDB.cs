/*
 * Brings an opened company database up to the schema of the running program. MigrateDb reads the
 * version stored in the company table and compares it with the entry assembly's version. When the
 * stored one is older, it runs DBMigrate on a background worker behind a modal busy dialog.
 * DBMigrate walks VersionHistory in ascending order and calls the matching updater for every step
 * the database has not yet reached. A database still below the newest listed version afterwards
 * triggers a warning, and answering No shuts the application down.
 */
using System;
using System.Data.SqlClient;
using System.Collections.Generic;
using System.Linq;
using Dapper;
using System.Data.OleDb;
using System.Reflection;
using System.Windows;
using System.Windows.Input;
using System.ComponentModel;
using InventoryPlus.Library;

namespace InventoryPlus
{
    partial class MigrateDB : MigrateDBInvPlus
    {        
        private static NLog.Logger _logger = NLog.LogManager.GetCurrentClassLogger(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType);

        /// <summary>
        /// The base class receives the shared DBHelper, so migrations run against the open
        /// company's connection.
        /// </summary>
        public MigrateDB() : base(DBHelper.Instance)
        {            
        }

        static MigrateDB instance = null;
        public static MigrateDB Instance
        {
            get
            {
                if (instance == null)
                {
                    instance = new MigrateDB();
                }
                return instance;
            }
        }

        /// <summary>
        /// Listed from oldest to newest, so Last() is treated as the current schema version. A new
        /// list is built on every read.
        /// </summary>
        public List<Version> VersionHistory
        {
            get
            {
                return new List<Version>
                {
                    new Version("0.2.5.10"),new Version("0.2.6.14"),new Version("0.2.7.10"),new Version("1.8.8.0"), new Version("1.9.2.0")
                };
            }
        }

        public void MigrateDb()
        {
            Assembly latestVersion = Assembly.GetEntryAssembly();
            Version InstalledVersion = latestVersion.GetName().Version;
            string version = DBHelper.Instance.DbConnection.QueryAsync<string>("select application_vershion from company").Result.FirstOrDefault();
            if (version == "1")
            {
                version = "0.1.0.0";
            }
            Version CurrentVersion = new Version(version);
            if (CurrentVersion.Major < InstalledVersion.Major || CurrentVersion.Minor < InstalledVersion.Minor || CurrentVersion.Build < InstalledVersion.Build)
            {
                var dlg = Utility.Instance.getBusyDialog("Upgrade in Progress");
                bool migrationFailed = false;
                // Work starts only once the dialog is on screen. ShowDialog below blocks until
                // RunWorkerCompleted closes it, so migrationFailed is final by the time it is
                // read.
                dlg.Loaded += (sender, e) =>
                {
                    Mouse.OverrideCursor = Cursors.Wait;
                    //start the database migrations

                    BackgroundWorker worker = new BackgroundWorker();
                    worker.DoWork += (s, workerArgs) =>
                    {
                        try
                        {
                            DBMigrate(InstalledVersion, CurrentVersion);
                        }
                        catch (Exception ex)
                        {
                            // The exception is logged and flagged instead of propagating. A failed
                            // upgrade leaves CurrentVersion unchanged, so the version warning
                            // below can still appear.
                            _logger.Error(ex.ToString());
                            migrationFailed = true;
                        }
                    };
                    worker.RunWorkerCompleted += (s, workerArgs) =>
                    {
                        dlg.Close();
                        Mouse.OverrideCursor = null;
                    };
                    worker.RunWorkerAsync();
                };
                dlg.ShowDialog();
                // After a successful upgrade the database is treated as the newest listed version, so the
                // warning below is not shown.
                if (!migrationFailed)
                {
                    CurrentVersion = VersionHistory.Last();
                }
            }
            // The message box defaults to No, and only Yes lets the program keep working on the
            // older database.
            if (CurrentVersion < VersionHistory.Last())
            {
                if (DevExpress.Xpf.Core.DXMessageBox.Show(string.Format(LocalResources.MessageResources.DB_Opened_in_OlderVersion,
                        CurrentVersion.ToString(), VersionHistory.Last().ToString()),
                        LocalResources.MessageResources.Warning, MessageBoxButton.YesNo, 
                        MessageBoxImage.Warning, MessageBoxResult.No) == MessageBoxResult.No)
                {
                    Application.Current.Shutdown();
                    return;
                }
            }
        }

        private void DBMigrate(Version InstalledVersion, Version CurrentVersion)
        {           

            foreach (Version version in VersionHistory)
            {
                if (version <= InstalledVersion)
                {

                    if (version <= new Version("0.2.5.0") || version.ToString() == "0.2.5.1" || version.ToString() == "0.2.5.2" ||
                       version.ToString() == "0.2.5.3" || version.ToString() == "0.2.5.4" || version.ToString() == "0.2.5.5" || version.ToString() == "0.2.5.6" ||
                       version.ToString() == "0.2.5.7" || version.ToString() == "0.2.5.8" || version.ToString() == "0.2.5.9" || version.ToString() == "0.2.5.10")
                    {
                        if (CurrentVersion < version)
                        {
                            updateToVer02510(version.ToString());
                            continue;
                        }
                    }

                    if (version.ToString() == "0.2.6.0" || version.ToString() == "0.2.6.2" || version.ToString() == "0.2.6.14")
                    {
                        if (CurrentVersion < version)
                        {
                            updateToVer02614(version.ToString());
                            continue;
                        }
                    }

                    if (version.ToString() == "0.2.7.10")
                    {
                        if (CurrentVersion < version)
                        {
                            updateToVer02710(version.ToString());
                            continue;
                        }
                    }
                    else if (version.ToString() == "1.8.8.0")
                    {
                        if (CurrentVersion < version)
                        {
                            updateToVer1800(version.ToString());
                            continue;
                        }
                    }
                    else if (version.ToString() == "1.9.2.0")
                    {
                        if (CurrentVersion < version)
                        {
                            updateToVer1900(version.ToString());
                            continue;
                        }
                    }
                }
            }
        }

    }
}
