/*
 * Keeps an external DBImport.exe helper running and feeds the report files it leaves back into the
 * application, all under the OnlineProcessedReports folder below the configured transfer path. Run
 * starts the work on a background thread. When online reporting is enabled and allowed, that work
 * creates the DB and SHARE folders, drains pending report files from SHARE, removes any STOP
 * marker and launches the helper if no matching process exists. Each launched helper is watched,
 * and after it exits it is started again unless the setting is off or a STOP file has appeared.
 * UpdateOnlineReportSetting ends this by turning the setting off, writing STOP and running the
 * helper with -stop.
 */
using NLog;
using System;
using System.IO;
using System.Linq;
using System.Text;
using System.Threading;
using System.Threading.Tasks;
using InventoryPlus;
using InventoryPlus.GeneralSettings;
using InventoryPlus.Library;
using InventoryPlus.Properties;
using Utility = InventoryPlus.Library.Utility;
using System.Diagnostics;

internal class ReportSyncService
{
    /// <summary>
    /// Created on the first read of Instance; every later read returns the same object.
    /// </summary>
    private static ReportSyncService _instance;
    /// <summary>
    /// Backs ReportDirectory, which StartAsync sets to the DB folder.
    /// </summary>
    private string currentDBPath;
    /// <summary>
    /// Backs ReportFilePath, which StartAsync and SyncPendingFilesAsync set to the SHARE folder.
    /// </summary>
    private string currentSharePath;

    private static Logger logger = LogManager.GetCurrentClassLogger();

    private ReportSyncService() { }

    public static ReportSyncService Instance
    {
        get
        {
            if (_instance == null)
            {
                _instance = new ReportSyncService();
            }

            return _instance;
        }
    }

    public string ReportDirectory
    {
        get { return currentDBPath; }
        set { currentDBPath = value; }
    }

    public string ReportFilePath
    {
        get { return currentSharePath; }
        set { currentSharePath = value; }
    }

    public void Run()
    {
        try
        {
            // StartAsync returns void, so Task.Run takes it as a plain action and Run returns at
            // once without waiting. Errors inside StartAsync go to its own catch; this catch only
            // sees a failure to queue the work.
            Task.Run(() => this.StartAsync());
        }
        catch (Exception e)
        {
            logger.Error($"Error has occurred at AutoImport manager when processing online report {e.PrepareExceptionString()}");
        }
    }

    private async void StartAsync()
    {
        try
        {
            if (!PropertySettings.Instance.EnableOnlineReport)
            {
                return;
            }

            // Reporting is switched off here, not just skipped, when there is no registration or a
            // repository client already exists. Later calls then return at the first check until
            // the setting is turned back on.
            if (Utility.Instance.Registration == null ||
                ServiceConnectionManager.Instance.repositoryClient != null)
            {
                PropertySettings.Instance.EnableOnlineReport = false;
                logger.Debug("SyncOnline is turned off for when EnableOnlineReport is false or currentUser is null.");
                return;
            }

            var path = FileUtilities.GetSlash(Settings.Default.TransferPath, "OnlineProcessedReports");
            var dbImportFullPath = Path.Combine(path, "DBImport.exe");

            this.ReportDirectory = Path.Combine(path, "DB");

            // create folder in case that doesn't exit
            if (!Directory.Exists(this.ReportDirectory)) Directory.CreateDirectory(this.ReportDirectory);

            this.ReportFilePath = Path.Combine(path, "SHARE");
            if (!Directory.Exists(this.ReportFilePath)) Directory.CreateDirectory(this.ReportFilePath);

            // The repository client is tested again after the folder work, so a client that
            // appeared since the first check still stops the startup.
            if (!Directory.Exists(path) || ServiceConnectionManager.Instance.repositoryClient != null)
            {
                return;
            }

            await this.SyncPendingFilesAsync();

            // A STOP file left by UpdateOnlineReportSetting has to go before the launch, because
            // the exit handler in RunProcess will not restart the helper while that file exists.
            var stopFile = Path.Combine(path, "STOP");
            if (File.Exists(stopFile)) File.Delete(stopFile);

            try
            {
                this.StartIfNotRunning(dbImportFullPath);
            }
            catch (Exception e)
            {
                logger.Error($"Failed to start the import process: {e.PrepareExceptionString()}");
            }
        }
        catch (Exception ex)
        {
            logger.Error($"Online report startup failed: {ex.PrepareExceptionString()}");
        }
    }

    public void UpdateOnlineReportSetting(bool forceStop = false)
    {
        // Returns early only when reporting is already off and forceStop is false. With forceStop
        // set, the stop steps run even if the setting is already off.
        if (!PropertySettings.Instance.EnableOnlineReport && !forceStop)
        {
            return;
        }

        PropertySettings.Instance.EnableOnlineReport = false;

        var path = FileUtilities.GetSlash(Settings.Default.TransferPath, "OnlineProcessedReports");
        var dbImportFullPath = Path.Combine(path, "DBImport.exe");

        // The marker is written as UTF-8 without a byte order mark. Its presence beside
        // DBImport.exe keeps the exit handler in RunProcess from relaunching the helper.
        File.WriteAllText(Path.Combine(path, "STOP"), "STOP", new UTF8Encoding(false));

        // The helper is launched with -stop, hidden, through the shell; the Process object is
        // neither kept nor waited on.
        var process = new Process();
        process.StartInfo.FileName = dbImportFullPath;
        process.StartInfo.Arguments = "-stop";
        process.StartInfo.WorkingDirectory = Path.GetDirectoryName(dbImportFullPath);
        process.StartInfo.CreateNoWindow = false;
        process.StartInfo.UseShellExecute = true;
        process.StartInfo.WindowStyle = ProcessWindowStyle.Hidden;
        process.Start();
    }

    /// <summary>
    /// Reads the whole file in up to eight attempts, sharing read and write access so that a writer
    /// holding the file open does not block the read. After each read the creation time is sampled
    /// twice, 52 ms apart, and any change counts as a failed attempt. Each failure sleeps 2^i
    /// seconds (1, 2, 4 … 128), so eight failures block the thread for about 255 s before false is
    /// returned.
    /// </summary>
    private bool ReadFile(string path, out string content)
    {
        content = null;

        for (var i = 0; i < 8; i++)
        {
            try
            {
                using (var fs = new FileStream(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                using (var sr = new StreamReader(fs))
                {
                    content = sr.ReadToEnd();
                }

                var before = File.GetCreationTimeUtc(path).Ticks;
                Thread.Sleep(52);
                var after = File.GetCreationTimeUtc(path).Ticks;
                if (before != after) throw new IOException("File was updated while reading, try again next time.");
                return true;
            }
            catch (Exception)
            {
                Thread.Sleep(1000 * (int)Math.Pow(2, i));
            }
        }

        // content is not reset on failure, so after a failed creation-time check it still holds
        // the text of that read.
        return false;
    }

    /// <summary>
    /// Claims and processes every *_packingsend.txt in SHARE, ordered from oldest to newest last
    /// write time. The rename to name plus _copy.txt acts as the claim: A_packingsend.txt becomes
    /// A_packingsend.txt_copy.txt, which no longer matches the search pattern. There is no await
    /// here, so the method runs to the end on the calling thread, including any ReadFile backoff.
    /// </summary>
    public async Task SyncPendingFilesAsync()
    {
        var path = FileUtilities.GetSlash(Settings.Default.TransferPath, "OnlineProcessedReports");

        this.ReportFilePath = Path.Combine(path, "SHARE");
        if (!Directory.Exists(this.ReportFilePath)) Directory.CreateDirectory(this.ReportFilePath);

        var sharePath = Path.Combine(path, "SHARE");
        if (!Directory.Exists(sharePath)) Directory.CreateDirectory(sharePath);

        try
        {
            var files = new DirectoryInfo(sharePath).GetFiles("*_packingsend.txt").OrderBy(f => f.LastWriteTime).ToArray();

            foreach (var fileInfo in files)
            {
                var dest = Path.Combine(fileInfo.DirectoryName, fileInfo.Name + "_copy.txt");

                try
                {
                    // If the copy name is already taken, the original stays in place and is
                    // skipped on every pass until that copy is gone.
                    if (File.Exists(dest)) continue;

                    File.Move(fileInfo.FullName, dest);
                }
                catch (IOException)
                {
                    // Skip file that are accessing by other process.
                    continue;
                }

                try
                {
                    // A read that still fails after all retries leaves the copy renamed with
                    // .failed, as does any exception from parsing or processing. The search
                    // pattern does not pick up .failed files again.
                    if (this.ReadFile(dest, out string content))
                    {
                        // The copy is deleted only after ProcessOnlineReport returns without
                        // throwing.
                        var syncObject = Newtonsoft.Json.JsonConvert.DeserializeObject<SyncObject>(content);

                        //-- pass to business class for processing --
                        InventoryPlus.ViewModel.ViewModelFactory.GetSchedulingViewModel().ProcessOnlineReport(syncObject);

                        // Remove the copy file after we successfully read it.
                        File.Delete(dest);
                    }
                    else
                    {
                        var renameFile = dest + ".failed";
                        File.Move(dest, renameFile);

                        logger.Error($"Failed to read file to copy {dest}");
                    }
                }
                catch (Exception e)
                {
                    logger.Error($"HandleProcessing failed: {e.PrepareExceptionString()}");

                    try
                    {
                        // Best effort only; if the move throws, the error is ignored.
                        File.Move(dest, dest + ".failed");
                    }
                    catch { }
                }
            }
        }
        catch (Exception ex)
        {
            logger.Error($"AwaitPrinting failed: {ex.PrepareExceptionString()}");
        }
    }

    /// <summary>
    /// Looks up processes by the file name without its extension and returns true when a process's
    /// main module path starts with exeFullPath, ignoring case. If the module can't be read, the
    /// name prefix test is used instead, so such a process counts as running. A failure of the
    /// lookup itself is logged and gives false.
    /// </summary>
    private bool CheckIfAppRunning(string exeFullPath)
    {
        try
        {
            var name = Path.GetFileNameWithoutExtension(exeFullPath);

            var processes = Process.GetProcessesByName(name);
            for (var i = 0; i < processes.Length; i++)
            {
                var proc = processes[i];

                try
                {
                    var module = proc.MainModule;
                    var exeFullPathOfProcess = module == null ? null : module.FileName;
                    if (!string.IsNullOrEmpty(exeFullPathOfProcess))
                    {
                        if (exeFullPathOfProcess.ToLower().StartsWith(exeFullPath.ToLower(), StringComparison.OrdinalIgnoreCase))
                        {
                            return true;
                        }
                    }
                }
                catch
                {
                    if (proc.ProcessName.StartsWith(name, StringComparison.OrdinalIgnoreCase))
                    {
                        return true;
                    }
                }
            }
        }
        catch (Exception e)
        {
            logger.Error($"CheckIfAppRunning failed: exeFullPath = {exeFullPath} - exception = {e.PrepareExceptionString()}");
        }

        return false;
    }

    private Process RunProcess(string exeFullPath)
    {
        // The registration's resource string becomes the helper's whole argument line, or there
        // are no arguments when there is no registration.
        var resourceString = Utility.Instance.Registration == null ? null : Utility.Instance.Registration.ToResourceString();

        try
        {
            Process proc = null;
            ProcessStartInfo startInfo = new ProcessStartInfo()
            {
                FileName = exeFullPath,
                Arguments = resourceString,
                WorkingDirectory = Path.GetDirectoryName(exeFullPath),
                CreateNoWindow = false,
                UseShellExecute = true,
                WindowStyle = ProcessWindowStyle.Hidden
            };

            proc = Process.Start(startInfo);
            if (proc != null)
            {
                try
                {
                    // The exit handler forms the watchdog loop. About 2.5 s after the helper
                    // exits, it calls StartIfNotRunning again, but only while EnableOnlineReport
                    // is on and no STOP file sits beside the executable.
                    proc.EnableRaisingEvents = true;
                    proc.Exited += (s, e) =>
                    {
                        try
                        {
                            logger.Debug($"Proc {exeFullPath} exit.");
                            //-- in case that application is already running, we do nothing and silently exit the timer this round
                            Task.Delay(2500).ContinueWith(t =>
                            {
                                if (PropertySettings.Instance.EnableOnlineReport &&
                                    !File.Exists(Path.Combine(Path.GetDirectoryName(exeFullPath), "STOP")))
                                {
                                    this.StartIfNotRunning(exeFullPath);
                                }
                            });
                        }
                        catch (Exception exception)
                        {
                            logger.Error($"Registered exception: {exception.PrepareExceptionString()}");
                        }
                    };
                }
                catch (Exception exception)
                {
                    logger.Info($"Failed to watch the process exit: {exception.PrepareExceptionString()}");
                }
            }

            // Returns the started process, or null when starting fails; StartIfNotRunning does not
            // use the value.
            return proc;
        }
        catch (Exception e)
        {
            logger.Error($"RunProcess has error: {e.PrepareExceptionString()}");
        }

        return null;
    }

    private void StartIfNotRunning(string exeFullPath)
    {
        try
        {
            // A call made while a matching process exists does nothing, whether it comes from
            // StartAsync or the exit handler. Exceptions are logged, not rethrown.
            var isRunning = CheckIfAppRunning(exeFullPath);

            if (!isRunning)
            {
                // Restart it
                RunProcess(exeFullPath);
                logger.Debug($"App is running mode.");
            }
            else
            {
                logger.Debug("App is running. Ignored.");
            }
        }
        catch (Exception e)
        {
            logger.Error($"HealthCheck failed - exception= {e.PrepareExceptionString()}");
        }
    }
}
