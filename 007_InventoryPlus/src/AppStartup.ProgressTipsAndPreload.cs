/*
 * Shows startup progress and prepares the app while it loads. A poller raises its own progress
 * value from 10 in steps of 5 and posts a rotating tip whenever that value is ahead of the shared
 * Scale, and a worker waits for Scale to reach 10 before releasing resources. The shared Scale is
 * read under StateLock, and the cancellation source under SyncRoot. A check of the last saved
 * company reports whether it can be loaded, and the sales entry page is laid out off screen ahead
 * of use.
 */
using System;
using System.IO;
using System.Threading;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using Business.Data;
using static Business.Data.Constants;
using Common.Utilities;
using InventoryPlus;
using InventoryPlus.ViewModel;
using InventoryPlus.Views;

internal static partial class AppStartup
{
    private static async Task PollProgressAsync()
    {
        double progress = 10;
        CancellationTokenSource cancellation;
        // The source is copied under SyncRoot, so the loop keeps the token it started with even if
        // the field is swapped later.
        lock (SyncRoot)
        {
            cancellation = _cancellation;
        }

        if (cancellation == null || cancellation.Token.IsCancellationRequested)
        {
            return;
        }

        CancellationToken token = cancellation.Token;
        var tips = new[]
        {
            "Constellation One keeps every dealership moving together",
            "AI insights accelerate your entire team",
            "Orchestrated workflows automate tedious approvals",
            "Collaborative workspaces keep salespeople handoff-free",
            "Preparing your workspace…",
            "Almost ready…"
        };
        int tipIndex = 0;

        // From 10 in steps of 5 with a 250 ms pause, the loop runs at most 17 times (10 to 90),
        // about 4.25 seconds.
        while (progress < 95 && !token.IsCancellationRequested)
        {
            double scale;
            lock (StateLock)
            {
                scale = Scale;
            }

            if (scale >= 95)
            {
                Log.Info("Startup progress completed");
                break;
            }

            bool advance = false;
            lock (StateLock)
            {
                // A status is posted only when it would not fall behind the shared Scale. With
                // Scale 40 and progress 35 nothing is posted, but tipIndex still advances, so that
                // tip is skipped.
                if (progress > Scale)
                {
                    advance = true;
                }
            }

            if (advance)
            {
                // The index wraps with modulo, so the six tips repeat.
                var tip = tips[tipIndex % tips.Length];
                await SetStatusAsync(progress, tip);
            }

            progress += 5;
            tipIndex++;

            try
            {
                await Task.Delay(250, token);
            }
            catch (OperationCanceledException)
            {
                break;
            }
        }
    }

    /// <summary>
    /// Checks Scale every 500 ms and releases resources once it reaches 10. Cancellation ends the
    /// loop without releasing them.
    /// </summary>
    private static async Task RunCancellableWorkerAsync(CancellationTokenSource localCts)
    {
        CancellationToken token = localCts.Token;
        while (!token.IsCancellationRequested)
        {
            double scale;
            lock (StateLock)
            {
                scale = Scale;
            }

            if (scale >= 10)
            {
                await ReleaseResourcesAsync();
                break;
            }

            try
            {
                await Task.Delay(500, token);
            }
            catch (OperationCanceledException)
            {
                break;
            }
        }
    }

    /// <summary>
    /// Returns true unless the company is SQLite and its file is missing, or an exception occurs.
    /// </summary>
    private static bool TryLoadRecentCompanies(MainViewModel vmMain)
    {
        try
        {
            string companyName = UserSettings.ReadSetting(InventoryPlus.Properties.Resources.LastSavedCompany, InventoryPlus.Properties.Resources.LastSavedCompanyGroup);
            DataBaseType dbType = BusinessFactory.Instance.GetDatabaseType(InventoryPlus.Properties.Settings.Default.CompanyName);
            // Only a local company file (SQLite) is checked against a file path; when that file is
            // gone, the recent list is saved again and false is returned.
            if (dbType == DataBaseType.SQLite && !File.Exists(companyName))
            {
                vmMain.RecentCompanniesColl.ForEach(SaveRecentCompany);
                return false;
            }
            return true;
        }
        catch (Exception ex)
        {
            // Any failure is logged and reported as false.
            Log.Error(ex, "MainWindow-TryLoadRecentCompannyTask-Error");
            return false;
        }
    }

    private static async Task PreloadPageAsync(Page page)
    {
        // Pages other than SalesEntry are unloaded instead of preloaded.
        var sales = page as SalesEntry;
        if (sales == null)
        {
            await UnloadPageAsync(page);
            return;
        }

        // The page is hosted in a collapsed 1×1 frame so it gets a parent in the window without
        // being seen.
        var overlayFrame = new Frame();
        overlayFrame.Visibility = Visibility.Collapsed;
        overlayFrame.Width = 1;
        overlayFrame.Height = 1;

        var window = Application.Current.MainWindow as MainWindow;
        var overlayGrid = (window != null ? window.Content : null) as Grid;
        if (overlayGrid != null)
        {
            overlayGrid.Children.Add(overlayFrame);
        }

        overlayFrame.Navigate(sales);
        // Forces a measure and arrange at 1000×1000, so the page's layout is computed before it is
        // shown.
        sales.Measure(new Size(1000, 1000));
        sales.Arrange(new Rect(sales.DesiredSize));
        sales.UpdateLayout();
        await Task.Delay(500);

        sales.InitializeAsync();
        await sales.InitializeUIElementsAsync();

        // Clearing the frame and removing it from the grid leaves the page free to be navigated to
        // later.
        overlayFrame.Content = null;
        if (overlayGrid != null)
        {
            overlayGrid.Children.Remove(overlayFrame);
        }

        Log.Info("Sales entry page preloaded");
    }
}
