/*
 * Passes database changes between branches as files. UploadSync turns a change into JSON, encrypts
 * it, and writes it as a .sync file into the folder of each target branch under a shared root.
 * Incoming .sync files in this branch's own folder are decrypted, applied through DBSyncObject,
 * and deleted. StartSync must run first, because it sets syncPath, SyncSystemId and
 * SyncReportSystemId, which WriteFile and watcher_Created read later. It then handles files that
 * are already waiting and starts a watcher for new or changed ones.
 */
using System;
using System.Linq;
using System.IO;
using System.Threading.Tasks;
using InventoryPlus.GeneralSettings;
using Business.Data.Common;
using Business.Data;
using CommonServiceLocator;
using Common.Utilities;
using Newtonsoft.Json;
using NLog;
using System.Reflection;
using InventoryPlus.Library;
using Constants = Business.Data.Constants;

namespace InventoryPlus.Sync
{
    class DBSync
    {
        /// <summary>
        /// Created on the first read of Instance; all sync settings and the watcher live on this
        /// one object.
        /// </summary>
        private static DBSync instance;

        /// <summary>
        /// Replaced on every enabled StartSync that watches; StopSync disposes it and sets it to
        /// null.
        /// </summary>
        public FileSystemWatcher watcher;

        private DBSync()
        {
        }


        public static DBSync Instance
        {
            get
            {
                if (instance == null)
                {
                    instance = new DBSync();
                }
                return instance;
            }
        }

        public bool SyncEnabled { get; set; }

        /// <summary>
        /// After StartSync this is the root ending in "InventoryPlus\Sync\"; for example, a setting
        /// of "D:\Share" becomes "D:\Share\InventoryPlus\Sync\".
        /// </summary>
        public String syncPath { get; set; }
        /// <summary>
        /// This branch's own folder relative to syncPath: the branch name, a backslash, then the
        /// year of FyearEnd.
        /// </summary>
        public String SyncSystemId { get; set; }
        /// <summary>
        /// The branch's syncCode, a comma-separated list of target folder names that WriteFile
        /// splits.
        /// </summary>
        public String SyncReportSystemId { get; set; }

        public void StartSync()
        {
            try
            {
                // Setup runs on a separate task, so the caller returns before the folders and
                // watcher exist.
                Task j = new Task((obj) =>
                {
                    SyncEnabled = PropertySettings.Instance.EnableSync;
                    if (SyncEnabled)
                    {
                        var branch = GlobalProperty.Instance.BranchInfo.Where(s => s.Branch_Id == GlobalProperty.Instance.BranchId).FirstOrDefault();



                        SyncSystemId = branch.name + "\\" + GlobalProperty.Instance.FyearEnd.Year.ToString();
                        SyncReportSystemId = branch.syncCode;


                        // An empty sync code turns sync off, and UploadSync's opening check then
                        // makes every later upload a no-op.
                        if (String.IsNullOrWhiteSpace(SyncReportSystemId))
                        {
                            SyncEnabled = false;
                            return;
                        }
                        syncPath = PropertySettings.Instance.SyncPath;
                        if (String.IsNullOrWhiteSpace(syncPath))
                        {
                            SyncEnabled = false;
                            return;
                        }
                        // Trim is used only for the test, so "D:\Share" and "D:\Share\" both end
                        // up with a single separator before the fixed suffix.
                        if (!syncPath.Trim().EndsWith("\\"))
                        {
                            syncPath += "\\";
                        }
                        syncPath += "InventoryPlus\\Sync\\";

                        if (!Directory.Exists(syncPath + SyncSystemId))
                        {
                            Directory.CreateDirectory(syncPath + SyncSystemId);
                        }

                        // Incoming files are processed only when InventoryPlusClient is null;
                        // otherwise only the folder is created.
                        if (RegisterInventoryPlus.InventoryPlusClient == null)
                        {
                            // Files that arrived while nothing was watching are applied first,
                            // before the watcher starts.
                            LoadAllOfflineSyncOnLoad(syncPath + SyncSystemId);
                            // The old watcher is unhooked and disposed before it is replaced, so a
                            // repeated StartSync does not handle each event twice.
                            if (watcher != null)
                            {
                                watcher.EnableRaisingEvents = false;
                                watcher.Created -= new FileSystemEventHandler(watcher_Created);
                                watcher.Changed -= new FileSystemEventHandler(watcher_Created);
                                watcher.Dispose();
                            }
                            watcher = new FileSystemWatcher();
                            watcher.Path = syncPath + SyncSystemId;
                            watcher.Filter = "*.sync";
                            watcher.EnableRaisingEvents = true;
                            watcher.Created += new FileSystemEventHandler(watcher_Created);
                            // Changed goes to the same handler, so a file rewritten in place under
                            // the same name is applied again.
                            watcher.Changed += new FileSystemEventHandler(watcher_Created);
                        }
                    }
                    else
                    {
                        // With sync disabled, any earlier watcher stops raising events.
                        if (watcher != null)
                        {
                            watcher.EnableRaisingEvents = false;
                            watcher.Created -= new FileSystemEventHandler(watcher_Created);
                            watcher.Changed -= new FileSystemEventHandler(watcher_Created);
                            watcher.Dispose();
                        }
                    }
                }, "StartSyncWatcher");
                j.Start();
            }
            catch (Exception ee)
            {
                _logger.Error("StartSync : " + ee.ToString());
            }
        }



        private void LoadAllOfflineSyncOnLoad(String path)
        {
            DirectoryInfo dir = new DirectoryInfo(path);
            // Oldest files by creation time are applied first, so changes are replayed in the
            // order they arrived.
            foreach (FileInfo f in dir.GetFiles().Where(s => s.Extension == ".sync").OrderBy(p => p.CreationTime).ToArray())
            {
                DownloadSync(f.FullName);
            }
        }


        private static NLog.Logger _logger = NLog.LogManager.GetCurrentClassLogger(MethodBase.GetCurrentMethod().DeclaringType);
        /// <summary>
        /// A file is applied only when the event's full path equals the own folder plus the file
        /// name, ignoring case. Exceptions are logged here rather than thrown from the event
        /// callback.
        /// </summary>
        void watcher_Created(object sender, FileSystemEventArgs e)
        {
            try
            {
                if (String.Equals(syncPath + SyncSystemId + "\\" + e.Name, e.FullPath, StringComparison.CurrentCultureIgnoreCase))
                {
                    DownloadSync(e.FullPath);
                }
            }
            catch (Exception ee)
            {
                _logger.Error("watcher_EventHandler : " + ee.ToString());
            }
        }

        /// <summary>
        /// Setting SyncEnabled to false makes later UploadSync calls return at once, and nulling
        /// the watcher lets the next StartSync build a new one.
        /// </summary>
        public void StopSync()
        {
            SyncEnabled = false;
            if (watcher != null)
            {
                watcher.EnableRaisingEvents = false;
                watcher.Created -= new FileSystemEventHandler(watcher_Created);
                watcher.Changed -= new FileSystemEventHandler(watcher_Created);
                watcher.Dispose();
                watcher = null;
            }
        }


        /// <summary>
        /// Runs on a background task. date is cast to DateTime?, and the payload and metadata come
        /// from DBSyncObject, using SQL when it is given.
        /// </summary>
        public void UploadSync(String Id, dynamic date, Constants.SyncModule module, Constants.SyncOperations operations, String SQL = "")
        {
            Task j = new Task((obj) =>
            {
                if (!SyncEnabled || String.IsNullOrWhiteSpace(SyncReportSystemId))
                {
                    return;
                }

                SyncObject syncObj = new SyncObject() { BranchID = GlobalProperty.Instance.BranchId, SyncModule = (int)module, SyncOperations = (int)operations, Id = Id, SystemSerial = RegisterInventoryPlus.getSerial()
                                                        , Date = (DateTime?)date, data = DBSyncObject.Instance.GetData(Id, date, module, operations, SQL)
                                                        , MetaData = DBSyncObject.Instance.GetMetaData(SQL), FyearStart = GlobalProperty.Instance.FyearStart
                                                        , FyearEnd = GlobalProperty.Instance.FyearEnd
                                                    };

                // FromBranch becomes an empty string when no branch matches the current BranchId.
                var branch = GlobalProperty.Instance.BranchInfo.Where(s => s.Branch_Id == GlobalProperty.Instance.BranchId).Select(s => s.name).DefaultIfEmpty("").FirstOrDefault();

                syncObj.FromBranch = branch;


                // For example, module "Item", operation "Add", Id "42" and branch "Main" give
                // "Item_Add_42-Main.sync". A later change with the same four parts overwrites the
                // earlier file in each target folder.
                var filename = module.GetDescription() + "_" + operations.GetDescription() + "_" + Id + "-" + syncObj.FromBranch + ".sync";

                WriteFile(filename, syncObj);
            }, "StartFileSyncJobProgress");
            j.Start();
        }

        /// <summary>
        /// The file is deleted only after UploadData returns. On any failure the error is logged
        /// and the file stays, so it is picked up again by the next StartSync or change event.
        /// </summary>
        public Boolean DownloadSync(String path)
        {
            try
            {
                _logger.Trace("watcher_EventHandler : File started processing " + path);
                // This reverses WriteFile: read the text, decrypt it with EncryptionHelper, then
                // deserialize the JSON.
                SyncObject obj = JsonConvert.DeserializeObject<SyncObject>(EncryptionHelper.DecryptSimple(File.ReadAllText(path)));
                DBSyncObject.Instance.UploadData(obj.Id, obj.Date, obj, obj.SyncModule, obj.SyncOperations, path);
                _logger.Trace("DownloadSync : File processing done " + path);
                File.Delete(path);
                _logger.Trace("DownloadSync : Deleted processed file " + path);
            }
            catch (Exception ee)
            {
                _logger.Error("DownloadSync : " + ee.ToString());
            }

            return false;

        }

        public Boolean WriteFile(String fileName, SyncObject syncObj)
        {
            // Creates the shared root in case WriteFile runs before any folder exists.
            if (!Directory.Exists(syncPath))
            {
                Directory.CreateDirectory(syncPath);
            }

            // One file goes to each entry of the comma-separated sync code, in that entry's folder
            // for the current financial-year end. Entries whose target folder is this branch's own
            // folder are skipped, case-insensitively. A failure on one target is logged and the other targets
            // are still written.
            Parallel.ForEach(SyncReportSystemId.Split(',').Where(s => !String.Equals(s + "\\" + GlobalProperty.Instance.FyearEnd.Year.ToString(), SyncSystemId, StringComparison.CurrentCultureIgnoreCase)).ToArray(), (itm) =>
            {
                try
                {
                    // For example, root "D:\Share\InventoryPlus\Sync\" and target "East" give
                    // "D:\Share\InventoryPlus\Sync\East\" followed by the FyearEnd year.
                    var p = syncPath + itm + "\\" + GlobalProperty.Instance.FyearEnd.Year.ToString();
                    if (!Directory.Exists(p))
                    {
                        Directory.CreateDirectory(p);
                    }
                    p = p + "\\" + fileName;
                    // WriteAllText replaces any existing file with the same name in that target
                    // folder.
                    File.WriteAllText(p, EncryptionHelper.EncryptSimple(JsonConvert.SerializeObject(syncObj)));
                }
                catch (Exception ee)
                {
                    _logger.Error("WriteFile : " + ee.ToString());
                }
            });
            // Returns true even when some targets failed; those failures show up only in the log.
            return true;
        }
    }
}
