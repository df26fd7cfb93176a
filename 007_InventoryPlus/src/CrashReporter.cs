/*
 * Sends crash and error reports as JSON to a configured HTTP endpoint and retries those that could
 * not be sent. SendData and SendException each throttle themselves under a shared lock, then build
 * a report from GetSystemInfo and hand it to PostContent. SaveReport puts a report body on an
 * in-memory queue and writes a copy to a per-user folder that keeps at most MaxOfflineReports
 * files. The static constructor starts a background loop that drains that queue every three
 * minutes, with only one pass running at a time.
 */
using System;
using System.Collections.Concurrent;
using System.Globalization;
using System.IO;
using System.Net.Http;
using System.Reflection;
using System.Text;
using System.Threading;
using System.Threading.Tasks;
using Business.Data;
using Business.Data.Common;
using InventoryPlus.Library;
using NLog;

internal static partial class CrashReporter
{
    private static readonly Logger _log = LogManager.GetCurrentClassLogger();

    private static readonly string _clientID;
    private static readonly string _apiURL;
    private static readonly HttpClient _client;
    /// <summary>
    /// Guards both upload timestamps, so two threads can't pass the same throttle window at once.
    /// </summary>
    private static readonly object _lock;

    /// <summary>
    /// Null means nothing has been sent yet, so the first report of each kind always passes the
    /// throttle.
    /// </summary>
    private static DateTime? _lastCrashUpload;
    private static DateTime? _lastLogUpload;

    /// <summary>
    /// Holds whole JSON report bodies despite the name: SaveReport adds them and UploadFailedURIs
    /// posts them again as they are.
    /// </summary>
    private static readonly ConcurrentQueue<string> _failedLogURIs;

    /// <summary>
    /// Only one slot, so two queue-draining passes never overlap.
    /// </summary>
    private static readonly SemaphoreSlim _uploadRetrySemaphore;

    private static bool _enabled;

    private const int MaxOfflineReports = 50;

    public static bool IsEnabled
    {
        get { return _enabled; }
        set { _enabled = value; }
    }

    static CrashReporter()
    {
        _uploadRetrySemaphore = new SemaphoreSlim(1, 1);
        // When the CrashReportUrl setting is absent, a local fallback endpoint is used.
        _apiURL = System.Configuration.ConfigurationManager.AppSettings["CrashReportUrl"] ?? "http://127.0.0.1/crashreports/api/reports";
        _failedLogURIs = new ConcurrentQueue<string>();
        _clientID = "YOUR_API_KEY";
        _client = new HttpClient();
        _client.Timeout = TimeSpan.FromSeconds(60);
        _enabled = true;
        // Every request from this client, including the retries, carries this bearer header.
        _client.DefaultRequestHeaders.Add("Authorization", "Bearer " + _clientID);
        _lock = new object();

        // Fire-and-forget: the retry loop never exits, so it runs for the life of the process.
        Task.Run(new Func<Task>(UploadFailedURIs));
    }

    public static void SendData(string data)
    {
        if (!IsEnabled || string.IsNullOrEmpty(data)) return;

        lock (_lock)
        {
            // With a last upload at 10:00, a call at 10:03 returns silently and one at 10:05:01
            // goes ahead. The timestamp is set before sending, so a failed send still blocks the
            // next five minutes.
            if (_lastCrashUpload.HasValue && _lastCrashUpload.Value.AddMinutes(5) > DateTime.Now) return;

            _lastCrashUpload = DateTime.Now;
        }

        try
        {
            PostContent(new StringContent(GetSystemInfo(data, "Crash", null).ToJSonString(), Encoding.UTF8, "application/json"));
        }
        catch (Exception ex)
        {
            _log.Error(ex, "Failed to send crash data.");
        }
    }

    public static void SendException(Exception ex)
    {
        if (!IsEnabled || ex == null) return;

        lock (_lock)
        {
            // This ten-minute window is separate from the crash window, so a crash and an
            // exception can both be sent close together.
            if (_lastLogUpload.HasValue && _lastLogUpload.Value.AddMinutes(10) > DateTime.Now) return;
            _lastLogUpload = DateTime.Now;
        }

        try
        {
            PostContent(new StringContent(GetSystemInfo(ex.Message, "Error", ex).ToJSonString(), Encoding.UTF8, "application/json"));
        }
        catch (Exception logEx)
        {
            _log.Error(logEx, "Failed to send exception data.");
        }
    }

    /// <summary>
    /// Each lookup is wrapped in Safe, so one failing source only blanks its own field. The outer
    /// catch returns a smaller object for failures outside those lookups.
    /// </summary>
    private static object GetSystemInfo(string message, string level, Exception ex)
    {
        try
        {
            string company = Safe(() =>
            {
                var gp = GlobalProperty.CreateInstance();
                var co = gp != null ? gp.CurrentCompany : null;
                return (co != null ? co.COMPANY_NAME : null) ?? "";
            });

            string client = Safe(() =>
            {
                var utility = Utility.Instance;
                var registration = utility != null ? utility.Registration : null;
                return (registration != null ? registration.CUSTOMER_NAME : null) ?? "";
            });

            // The null-conditional chain yields "Unknown" when any step is null, while Safe covers
            // a thrown exception.
            string ver = Safe(() => Assembly.GetExecutingAssembly()?.GetName()?.Version?.ToString() ?? "Unknown");

            OperatingSystem os = Environment.OSVersion;
            // Gives text such as the OS version string followed by the platform name in
            // parentheses.
            string osText = string.Format("{0} ({1})", os.VersionString, (object)os.Platform);

            return new
            {
                Message        = message ?? "",
                Level          = level,
                Date           = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture),
                Client         = client,
                Company        = company,
                Version        = ver,
                OS             = osText,
                StackTrace     = (ex != null ? ex.StackTrace : null) ?? "",
                Culture        = CultureInfo.CurrentCulture.Name,
                UserHostName   = Environment.UserDomainName,
                ProcessorCount = Environment.ProcessorCount,
                SystemPageSize = Environment.SystemPageSize,
                InnerException = (ex != null && ex.InnerException != null ? ex.InnerException.Message : null) ?? ""
            };
        }
        catch
        {
            // This reduced shape leaves out culture, host, processor, page-size and
            // inner-exception fields.
            return new
            {
                Message    = message ?? "(no message)",
                Level      = level,
                Date       = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture),
                Client     = "",
                Company    = "",
                Version    = "Unknown",
                OS         = Environment.OSVersion.ToString(),
                StackTrace = (ex != null ? ex.StackTrace : null) ?? ""
            };
        }
    }

    /// <summary>
    /// Returns defaultValue on any exception. The callers here pass none, so a failing string
    /// lookup yields null rather than "".
    /// </summary>
    private static T Safe<T>(Func<T> getter, T defaultValue = default(T))
    {
        try
        {
            return getter();
        }
        catch
        {
            return defaultValue;
        }
    }

    private static async Task SaveReport(string contentString)
    {
        try
        {
            // The body is queued before the disk write, so the retry loop still gets it even if
            // saving the file fails.
            _failedLogURIs.Enqueue(contentString);

            string offlineDir = Path.Combine(
                Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData),
                "InventoryPlus",
                "CrashReports");
            Directory.CreateDirectory(offlineDir);

            // The timestamp prefix makes the names sort by time. The GUID keeps two saves in the
            // same second from overwriting each other.
            string fileName = string.Format("crash_{0:yyyyMMdd_HHmmss}_{1:N}.json", DateTime.Now, Guid.NewGuid());
            string filePath = Path.Combine(offlineDir, fileName);

            await Task.Run(() => File.WriteAllText(filePath, contentString, Encoding.UTF8));

            _log.Info("Crash report saved: " + fileName);

            CleanupOfflineReports(offlineDir);
        }
        catch (Exception ex)
        {
            _log.Error(ex, "Failed to save crash report.");
        }
    }

    private static void CleanupOfflineReports(string offlineDir)
    {
        try
        {
            string[] files = Directory.GetFiles(offlineDir, "*.json");
            Array.Sort(files);

            // With 53 files, the loop below deletes the first 3 in sorted order, which for these
            // names are the oldest.
            if (files.Length <= MaxOfflineReports) return;

            for (int i = 0; i < files.Length - MaxOfflineReports; i++)
            {
                File.Delete(files[i]);
            }
        }
        catch (Exception ex)
        {
            _log.Error(ex, "Failed to clean up saved crash reports.");
        }
    }

    private static async Task UploadFailedURIs()
    {
        while (true)
        {
            try
            {
                // The delay comes first, so the first retry pass starts three minutes after
                // startup.
                await Task.Delay(TimeSpan.FromMinutes(3));

                // Skips straight to the next delay without taking the semaphore.
                if (!IsEnabled || _failedLogURIs.IsEmpty) continue;

                await _uploadRetrySemaphore.WaitAsync();
                try
                {
                    var failedLogURIs = 0;
                    string logURI;

                    // Stops after 20 successful uploads in one pass. Any failure ends the pass
                    // early through a break.
                    while (failedLogURIs < 20 && _failedLogURIs.TryDequeue(out logURI))
                    {
                        try
                        {
                            var content = new StringContent(logURI, Encoding.UTF8, "application/json");

                            // This per-request 30-second limit is shorter than the client's
                            // 60-second timeout, so it applies first.
                            using (CancellationTokenSource timeout = new CancellationTokenSource(TimeSpan.FromSeconds(30)))
                            {
                                var response = await _client.PostAsync(_apiURL, content, timeout.Token);

                                if (response.IsSuccessStatusCode)
                                {
                                    failedLogURIs++;

                                    _log.Info("Queued crash report uploaded.");
                                }
                                else
                                {
                                    // Only 5xx responses go back to the end of the queue. Other
                                    // failures, such as 4xx, drop the report.
                                    if ((int)response.StatusCode >= 500) _failedLogURIs.Enqueue(logURI);

                                    break;
                                }
                            }
                        }
                        catch
                        {
                            // Network errors and timeouts put the report back and end the pass,
                            // leaving later items for the next pass.
                            _failedLogURIs.Enqueue(logURI);

                            break;
                        }
                    }

                    if (failedLogURIs > 0)
                        _log.Info(string.Format("Uploaded {0} queued crash reports.", failedLogURIs));
                }
                finally
                {
                    // Released in finally, so a pass that throws doesn't block later passes.
                    _uploadRetrySemaphore.Release();
                }
            }
            catch (Exception ex)
            {
                // Catching here keeps the endless loop alive after an unexpected error.
                _log.Error(ex, "Failed to process the crash report queue.");
            }
        }
    }
}
