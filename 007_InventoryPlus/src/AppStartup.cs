/*
 * Keeps per-type caches of WPF pages and windows and exposes the application's main window.
 * Lookups build a key from the requested type and return a cached entry only when it is an
 * instance of that type. Pages fall back to null, while windows fall back to a fresh instance that
 * is not cached. DisposeAll empties both caches and disposes entries that implement IDisposable,
 * pages before windows.
 */
using DevExpress.Xpf.Core;
using InventoryPlus;
using Newtonsoft.Json;
using System;
using System.Collections.Concurrent;
using System.Diagnostics;
using System.Linq;
using System.Threading;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media.Animation;

internal static partial class AppStartup
{
    private static readonly NLog.Logger Log;
    private static SplashScreenManager _splashScreen;
    private static readonly ConcurrentDictionary<string, Window> Windows;
    private static readonly ConcurrentDictionary<string, Page> Pages;
    private static readonly ConcurrentDictionary<int, Storyboard> Storyboards;
    private static int Attempts;
    private static MainWindow _mainWindow;
    private static CancellationTokenSource _cancellation;
    private static readonly object SyncRoot;
    private static bool Enabled;
    private static bool IsActive;
    private static readonly object StateLock;
    private static double Scale;
    private static NetworkStatus? Status;

    public static MainWindow MainWindow
    {
        get => _mainWindow;
        // Setting also assigns Application.Current.MainWindow, so both references point to the
        // same window.
        private set
        {
            _mainWindow = value;
            Application.Current.MainWindow = value;
        }
    }

    #region Window Management

    /// <summary>
    /// Gets the cached page instance using consistent key generation
    /// </summary>
    public static TPage GetPage<TPage>() where TPage : Page
    {
        var type = typeof(TPage);
#pragma warning disable CS8604 // Existing possible null reference argument.
        var key = type.ToKey();
#pragma warning restore CS8604 // Existing possible null reference argument.

        // An entry stored under the key but of a different type yields null rather than throwing a
        // cast error.
        if (Pages.TryGetValue(key, out Page cachedPage) && cachedPage is TPage typedPage)
            return typedPage;

        return null;
    }

    public static TWindow GetWindow<TWindow>() where TWindow : Window, new()
    {
        var type = typeof(TWindow);
        var key = type.ToKey();

        if (Windows.TryGetValue(key, out Window existingWindow) && existingWindow is TWindow typedWindow)
            return typedWindow;

        // This method does not add the new instance to Windows, so each miss creates another
        // window.
        return new TWindow();
    }

    public static void DisposeAll()
    {
        Log.Debug("Closing all open windows");

        // Snapshotting then clearing lets disposal walk a fixed copy, while lookups made meanwhile
        // already miss the old entries.
        var pagesToClear = Pages.ToArray();
        Pages.Clear();
        foreach (var page in pagesToClear)
        {
            // Each disposal is guarded separately, so a failure is logged and the remaining
            // entries are still disposed.
            try
            {
                if (page.Value is IDisposable disposablePage)
                    disposablePage.Dispose();
            }
            catch (Exception ex)
            {
                Log.Error($"Error disposing page {page.Key}: {ex.Message}");
            }
        }

        // Windows follow the same snapshot, clear and per-entry guard pattern as pages.
        var windowsToClose = Windows.ToArray();
        Windows.Clear();
        foreach (var window in windowsToClose)
        {
            try
            {
                if (window.Value is IDisposable disposableWindow)
                    disposableWindow.Dispose();
            }
            catch (Exception ex)
            {
                Log.Error($"Error closing window {window.Key}: {ex.Message}");
            }
        }
    }

    #endregion Window Management
}
