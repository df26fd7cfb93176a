/*
 * Moves record changes between branches as encoded JSON .sql files in shared folders. StartSync
 * runs on a background task and decides from settings, login state and the active branch whether
 * sync is on. It then builds the branch's incoming folder, imports files already there oldest
 * first and watches it for new ones; StopSync runs the same path with sync forced off, which
 * removes the watcher. QueueSync builds a SyncObject for a changed record, and WriteToFolders
 * writes one copy into each other branch folder. SyncPath, FileNamePattern and SyncFolders are set
 * by StartSync and read by the other methods, so StartSync must have run first.
 */
#region Using Directives
using Business.Data;
using static Business.Data.Constants;
using InventoryPlus;
using InventoryPlus.GeneralSettings;
using InventoryPlus.Library;
using InventoryPlus.Service;
using InventoryPlus.Sync;
using Newtonsoft.Json;
using NLog;

using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Threading.Tasks;
using SyncObject = InventoryPlus.Sync.SyncObject;
#endregion

internal class SyncService
{
    private static SyncService _SyncService;

    private SyncService() { }

    /// <summary>
    /// Created on first read; every caller gets the same instance and so shares the sync state
    /// below.
    /// </summary>
    public static SyncService Instance
    {
        get
        {
            if (_SyncService == null)
            {
                _SyncService = new SyncService();
            }
            return _SyncService;
        }
    }

    #region Sync Global Flags

    private static Logger log = LogManager.GetCurrentClassLogger();
    /// <summary>
    /// Written by StartSync on its background task; QueueSync drops changes while it is false.
    /// </summary>
    private bool _SyncEnabled;


    /// <summary>
    /// Settings path with \Incoming (if absent) and \Level1 appended; branch folder names are
    /// concatenated directly after it with no separator.
    /// </summary>
    private string _SyncPath;

    public bool SyncEnabled
    {
        get => _SyncEnabled;
        set => _SyncEnabled = value;
    }

    public string SyncPath
    {
        get => _SyncPath; set => _SyncPath = value;
    }


    public string FileNamePattern
    {
        get => _FileNamePattern; set => _FileNamePattern = value;
    }

    public string SyncFolders
    {
        get => _SyncFolders; set => _SyncFolders = value;
    }

    #endregion

    /// <summary>
    /// Non-null only while a watch is running; StartSync tests it so repeated calls do not import
    /// and watch twice.
    /// </summary>
    public FileSystemWatcher Watcher;

    /// <summary>
    /// Current branch FileName plus a backslash and the financial year, e.g. "B1\2024".
    /// </summary>
    private string _FileNamePattern;

    /// <summary>
    /// Semicolon-separated branch folder names taken from the active branch record.
    /// </summary>
    private string _SyncFolders;

    #region Sync Methods

    public void StartSync(bool stopSync = false)
    {
        // The try covers only creating and starting the task; exceptions thrown inside the
        // delegate end up on the Task and are not logged here.
        try
        {
            new Task(obj =>
            {
                SyncEnabled = PropertySettings.Instance.EnableSync;
                if (stopSync)
                    SyncEnabled = false;
                if (!Utility.Instance.CurrentIdentity.IsAuthenticated)
                    SyncEnabled = false;
                if (SyncEnabled)
                {
                    Branch_Info currentBranchInfo = Session.Instance.Branches.Where(s => s.ID == Session.Instance.ActiveBranch.ID).FirstOrDefault();
                    SyncFolders = currentBranchInfo.SyncFolders;
                    FileNamePattern = currentBranchInfo.FileName + @"\" + Session.Instance.FinancialPeriodTo.Year.ToString();
                    if (string.IsNullOrEmpty(SyncFolders))
                    {
                        SyncEnabled = false; return;
                    }

                    _SyncPath = PropertySettings.Instance.SyncPath;
                    if (string.IsNullOrEmpty(_SyncPath))
                    {
                        SyncEnabled = false;
                        return;
                    }
                    // The check trims but the append does not: "D:\Share" becomes
                    // "D:\Share\Incoming\Level1", while "D:\Share\Incoming" only gains "\Level1".
                    if (!_SyncPath.Trim().EndsWith(@"\Incoming"))
                        _SyncPath += @"\Incoming";
                    _SyncPath += @"\Level1";
                    // With FileName "B1" and year 2024 this is "D:\Share\Incoming\Level1B1\2024".
                    if (!Directory.Exists(_SyncPath + FileNamePattern))
                        Directory.CreateDirectory(_SyncPath + FileNamePattern);

                    if (ServiceConnectionManager.Instance.repositoryClient == null && Watcher == null)
                    {
                        // On non server side only
                        ImportIncomingFiles(_SyncPath + FileNamePattern);
                        // Start Spy folder
                        Watcher = new FileSystemWatcher();
                        Watcher.Path = _SyncPath + FileNamePattern;
                        // Only Created is handled, so a file renamed into the folder raises
                        // Renamed and is picked up only by the next ImportIncomingFiles run.
                        Watcher.Filter = "*.sql";
                        Watcher.Created += OnChanged;
                        Watcher.EnableRaisingEvents = true;
                    }
                }
                else
                {
                    // Raising is stopped before unhooking and disposing so no further OnChanged
                    // calls arrive.
                    if (Watcher != null)
                    {
                        Watcher.EnableRaisingEvents = false;
                        Watcher.Created -= OnChanged;
                        Watcher.Dispose();
                        Watcher = null;
                    }
                }
            }, "StartSync").Start();
        }
        catch (Exception ex)
        {
            log.Error("StartSync " + ex.ToString());
        }
    }

    private void ImportIncomingFiles(string path)
    {
        // The extension test is case-sensitive, so ".SQL" files are skipped; creation-time order
        // applies earlier changes first.
        FileInfo[] files = Directory.GetFiles(path)
                          .Select(fs => new FileInfo(fs))
                          .Where(s => s.Extension == ".sql")
                          .OrderBy(p => p.CreationTime).ToArray();
        for (int i = 0; i < files.Length; i++)
        {
            FileInfo file = files[i];
            ProcessSyncFile(file.FullName);
        }
    }
    private void OnChanged(object sender, FileSystemEventArgs e)
    {
        try
        {
            // Processes only files lying directly in the expected folder, comparing paths without
            // regard to case; these events arrive on thread-pool threads, so several files can be
            // processed at once.
            if (string.Equals(SyncPath + FileNamePattern + @"\" + e.Name, e.FullPath, StringComparison.CurrentCultureIgnoreCase))
                ProcessSyncFile(e.FullPath);
        }
        catch (Exception x)
        {
            log.Error("could not raise OnChanged Event " + x.ToString());
        }
    }
    public void StopSync()
    {
        StartSync(true);
    }
    /// <summary>
    /// Returns at once and does its work on a task; at run time date must be a DateTime or null,
    /// because it is assigned to the nullable Date through dynamic.
    /// </summary>
    public void QueueSync(string Id, object date, SyncModule module, SyncOperations operations, string SQL = "")
    {
        new Task(obj =>
        {
            if (SyncEnabled == false || string.IsNullOrEmpty(SyncFolders))
                return;

            List<Sync_Module> SyncSettings = ServiceFactory.MasterData.GetMasterDataSet(false).SyncModules;
            // Any disabled entry for this module suppresses the change; modules with no entry are
            // still synced.
            if (SyncSettings.Count(s => s.SyncModule == (int)module && !s.Enabled) > 0)
                return;

            SyncObject syncObj = new SyncObject()
            {
                SystemSerial = LicenseManager.GetMachineSerial(),
                Id = Id,
                BranchID = Session.Instance.CurrentBranchId,
                SyncModule = (int)module,
                SyncOperations = (int)operations
            };
            syncObj.Date = (dynamic)date;
            syncObj.Data = CallSiteHolder.Instance.GetObjectSyncModel(Id, (dynamic)date, module, operations, SQL);
            syncObj.FyearStart = Session.Instance.FinancialPeriodFrom;
            syncObj.FyearEnd = Session.Instance.FinancialPeriodTo;
            syncObj.MetaData = CallSiteHolder.Instance.ProcessText(SQL);
            // Falls back to "" when the current branch is not in the branch list.
            syncObj.FromBranch = Session.Instance.Branches
                .Where(s => s.ID == Session.Instance.CurrentBranchId)
                .Select(s => s.FileName)
                .DefaultIfEmpty("")
                .FirstOrDefault();

            // Id " 42 " from branch "B1" gives "<module>_<operation>_42_B1.sql"; a later change
            // with the same module, operation and record overwrites an unread file of the same
            // name.
            string fileName = module.ToString() + "_" + operations.ToString() + "_" + Id.Trim() + "_" + syncObj.FromBranch + ".sql";
            WriteToFolders(fileName, syncObj);
        }, "QueueSync").Start();
    }

    public bool ProcessSyncFile(string path)
    {
        SyncObject syncObj = null;
        try
        {
            log.Info("------>ImportIncomingFile Begin: " + path);
            // The whole file text passes through TextCodec.EncodeWithKey before JSON
            // deserialization into SyncObject.
            syncObj = JsonConvert.DeserializeObject<SyncObject>(TextCodec.EncodeWithKey(File.ReadAllText(path)));
            CallSiteHolder.Instance.ExportServerSyncData(syncObj.Id, syncObj.Date, syncObj, syncObj.SyncModule, syncObj.SyncOperations, path);
            // Deletion happens only after the export returns; if reading or export throws, the
            // file stays and is tried again on the next ImportIncomingFiles run.
            File.Delete(path);// Delete source file
            log.Info("------>ImportIncomingFile Deleted: " + path);
            log.Info("------>ImportIncomingFile End: " + path);
        }
        catch (Exception ex)
        {
            log.Error("ImportIncomingFile " + ex.ToStr());
        }
        return false;

    }

    public bool WriteToFolders(string fileName, SyncObject syncObj)
    {
        if (Directory.Exists(SyncPath) == false)
            Directory.CreateDirectory(SyncPath);

        // Skips the sender's own folder: with SyncFolders "B1;B2;B3" and FileNamePattern
        // "B2\2024", only B1 and B3 receive the file.
        Parallel.ForEach(SyncFolders.Split(';').Where(s =>
           string.Equals(s + @"\" + Session.Instance.FinancialPeriodTo.Year.ToString(), FileNamePattern, StringComparison.CurrentCultureIgnoreCase) == false)
           .ToArray(), itm =>
        {
            try
            {
                // For item "B3" this is SyncPath + "B3\2024", matching the folder that branch's
                // own StartSync watches when both use the same SyncPath.
                var path = SyncPath + itm + @"\" + Session.Instance.FinancialPeriodTo.Year.ToString();

                if (Directory.Exists(path) == false)
                    Directory.CreateDirectory(path);
                path = path + @"\" + fileName;
                // Overwrites any existing file with the same name in that folder.
                File.WriteAllText(path, TextCodec.Encode(JsonConvert.SerializeObject(syncObj)));
            }
            catch (Exception e)
            {
                // A failure in one folder is logged and the other folders still get their copy;
                // the method returns true either way.
                log.Error("SaveToFile:" + e.ToString());
            }
        });

        return true;
    }
    #endregion
}


namespace InventoryPlus.Sync
{
    public partial class SyncObject
    {
        private long _BranchID;

        public long BranchID
        {
            get { return _BranchID; }
            set { _BranchID = value; }
        }

        private int _SyncModule;

        public int SyncModule
        {
            get { return _SyncModule; }
            set { _SyncModule = value; }
        }

        private string _Id;

        public string Id
        {
            get { return _Id; }
            set { _Id = value; }
        }
        /// <summary>
        /// Filled from QueueSync's date argument and passed back to ExportServerSyncData on import.
        /// </summary>
        private DateTime? _Date;

        public DateTime? Date
        {
            get { return _Date; }
            set { _Date = value; }
        }

        /// <summary>
        /// Filled by GetObjectSyncModel; after the Newtonsoft round trip the receiving side gets
        /// JSON tokens or primitives, not the original type.
        /// </summary>
        private object _data;

        public object Data
        {
            get { return _data; }
            set { _data = value; }
        }

        private int _SyncOperations;

        public int SyncOperations
        {
            get { return _SyncOperations; }
            set { _SyncOperations = value; }
        }

        /// <summary>
        /// The sending branch's FileName, also the last part of the queued file name.
        /// </summary>
        private string _FromBranch;

        public string FromBranch
        {
            get { return _FromBranch; }
            set { _FromBranch = value; }
        }


        private object _AdditionInfo;

        public object AdditionInfo
        {
            get => _AdditionInfo;
            set => _AdditionInfo = value;
        }

        /// <summary>
        /// Result of CallSiteHolder.ProcessText applied to the SQL passed to QueueSync.
        /// </summary>
        private string _MetaData;

        public string MetaData
        {
            get => _MetaData;
            set => _MetaData = value;
        }


        /// <summary>
        /// FyearStart and FyearEnd copy the sender's financial period from Session.
        /// </summary>
        private DateTime _FyearStart;

        public DateTime FyearStart
        {
            get => _FyearStart;
            set => _FyearStart = value;
        }

        private DateTime _FyearEnd;

        public DateTime FyearEnd
        {
            get => _FyearEnd;
            set => _FyearEnd = value;
        }

        /// <summary>
        /// Machine serial of the sender from LicenseManager.GetMachineSerial.
        /// </summary>
        private string _SystemSerial;

        public string SystemSerial
        {
            get => _SystemSerial;
            set => _SystemSerial = value;
        }
    }
}
