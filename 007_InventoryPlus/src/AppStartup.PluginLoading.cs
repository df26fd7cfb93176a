/*
 * Holds the shared startup state of a static class and the steps that bring it up: creating the
 * splash window, loading plugins, checking the cache server and connecting the database.
 * LoadPluginsAsync first runs ShutdownAsync, then reports progress from 10 to 100 while loading
 * plugins on the thread pool. Each step catches its own exceptions and logs them, so a failing
 * step never throws to its caller.
 */
using InventoryPlus;
using InventoryPlus.Library;
using InventoryPlus.Views;
using InventoryPlusPlugIn;
using NLog;
using System;
using System.Collections.Concurrent;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media.Animation;
using Common;

internal static partial class AppStartup
{
    /// <summary>
    /// Every shared field starts empty or off: Scale is 0 and Status is null until set later.
    /// </summary>
    static AppStartup()
    {
        Log = LogManager.GetCurrentClassLogger();
        Windows = new ConcurrentDictionary<string, Window>();
        Pages = new ConcurrentDictionary<string, Page>();
        Storyboards = new ConcurrentDictionary<int, Storyboard>();
        Attempts = 0;
        SyncRoot = new object();
        Enabled = false;
        IsActive = false;
        StateLock = new object();
        Scale = 0;
        Status = default(NetworkStatus?);
    }

    private static string BuildClientStatus(NetworkStatus clientStatus)
    {
        try
        {
            // Both flags are read before the string is built, so a failure reading the router ends
            // in the catch branch.
            var isRemoteServiceAvailable = RepositoryServiceRouter.Instance.IsRemoteServiceAvailable;
            var isRefreshRequested = RepositoryServiceRouter.Instance.IsRefreshRequested;
            var discoveryUrl = Utility.Instance.GetDiscoveryUrl();
            var statusText = clientStatus == NetworkStatus.Offline ? "offline" : "online";
            // For an offline client with both flags true this yields
            // "clientStatus=offline&url=<discovery url>&isWIS=yes&isEzTrans=yes".
            return
                string.Concat(new[]
                {
                    "clientStatus=", statusText, "&url=", discoveryUrl, "&isWIS=",
                    isRemoteServiceAvailable ? "yes" : "no", "&isEzTrans=", isRefreshRequested ? "yes" : "no"
                });
        }
        catch (Exception ex)
        {
            Log.Error(string.Concat("BuildClientStatus failed: ", ex.ToString()));
            // Any failure returns this fixed fallback instead of partial text.
            return "clientStatus=unknown";
        }
    }

    /// <summary>
    /// Reload and Refresh do the same thing, rebuilding the network menu.
    /// </summary>
    public static void Reload()
    {
        InitializeNetworkMenu();
    }

    public static void Refresh()
    {
        InitializeNetworkMenu();
    }

    #region StartupStep

    private static Window CreateSplash()
    {
        return new SplashScreenView();
    }

    private static async Task LoadPluginsAsync()
    {
        try
        {
            // Runs before any progress is shown, so each load begins from a shut-down state.
            await ShutdownAsync();
            await SetStatusAsync(10, "Preparing...");

            // Runs in the background; the later awaits do not wait for it.
            var onlineModeTask = Task.Run(() => SetOnlineMode());

            var pluginTask = Task.Run(() =>
            {
                // Stores the loader in App.plugins as well as returning it.
                return App.plugins = new InventoryPlus.Plugin.PluginLoader<IVisualPlugin>("Refresh");

            });

            var versionTask = Task.Run(() =>
            {
                return LicenseManager.GetMachineSerial();
            });

            await SetStatusAsync(20, "Loading plugins...");

            // Progress reaches 50 only after both the plugin loader and the machine serial call
            // finish.
            await Task.WhenAll(pluginTask, versionTask);

            await SetStatusAsync(50, "Plugins loaded");

            await RefreshAsync();

            await SetStatusAsync(80, "Refreshing...");

            await SetStatusAsync(100, "Ready");
        }

        catch (Exception ex)
        {
            // Errors are logged and swallowed, so progress can stop below 100.
            Log.ErrorThis(ex, "StartPluginsAsync End");
        }
    }

    private static void SetOnlineMode()
    {
        try
        {
            Utility.Instance.GetServerTime(false);
        }
        catch (Exception ex)
        {
            Log.ErrorThis(ex, "SetOnlineMode failed");
        }
    }

    /// <summary>
    /// Has no await, so it runs synchronously and returns a completed task.
    /// </summary>
    private static async Task<bool> CheckLoginAsync()
    {
        try
        {
            Log.DebugThis("Checking cache server");

            var isCacheServerFound = ServiceConnectionManager.Instance.DiscoverCacheServer("");
            if (!isCacheServerFound)
            {
                Log.Info("Cache server not found");
                // Returns without connecting the repository client.
                return false;
            }

            Log.DebugThis("Cache server found");
            Log.DebugThis("Connecting repository client");
            ServiceConnectionManager.Instance.ConnectRepositoryClient();
            Log.DebugThis("Repository client connected");
            return true;
        }
        catch (Exception ex)
        {
            Log.ErrorThis(ex, "CheckLoginAsync failed");
            // Exceptions read as a failed login, not as an error for the caller.
            return false;
        }
    }

    private static async Task ConnectAsync()
    {
        try
        {
            await Utility.Instance.ConnectDatabaseAsync();
            Log.DebugThis("Database connection ready");
        }
        catch (Exception ex)
        {
            // A failed database connection is only logged, so callers continue.
            Log.ErrorThis(ex, "ConnectAsync failed");
        }
    }

    private static void LogShutdown()
    {
        Log.DebugThis("Shutting down");
        // The discovery result is ignored here.
        ServiceConnectionManager.Instance.DiscoverCacheServer("");
        Log.DebugThis("Shutdown finished");
    }

    #endregion StartupStep
}
