/*
 * Runs a fixed sequence of asynchronous teardown steps, reporting a status string to a splash
 * callback before each one and absorbing failures so the sequence never throws to its caller. The
 * steps shown clear any loaded report and pause, then dispose the loaded plugins on the thread
 * pool and force a full garbage collection. A small view object pushes a network status into the
 * main window's indicator, and a helper animates splash progress forward in equal increments.
 */
using InventoryPlus;
using InventoryPlusPlugIn;
using System;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Media;

internal static partial class AppStartup
{
    private sealed partial class SplashContext
    {
        /// <summary>
        /// Runs the splash screen steps in order and reports each step to the splash screen.
        /// </summary>
        internal async Task RunStartupStepsAsync()
        {
            try
            {
                // Status reporting is wrapped so a throwing updateSplash callback cannot abort the
                // sequence; the same pattern repeats before every step.
                try
                {
                    updateSplash?.Invoke(ResourceTable.GetString(238407));
                }
                catch
                {
                }

                // Each step is awaited before the next status is reported, so steps never overlap
                // and always run in this order.
                await RunSplashAsync(shutdownToken, updateSplash);

                try
                {
                    updateSplash?.Invoke(ResourceTable.GetString(238503));
                }
                catch
                {
                }

                await ShowSplashAsync(shutdownToken, updateSplash);

                try
                {
                    updateSplash?.Invoke(ResourceTable.GetString(238471));
                }
                catch
                {
                }

                await HideSplashAsync(shutdownToken, updateSplash);

                try
                {
                    updateSplash?.Invoke(ResourceTable.GetString(238562));
                }
                catch
                {
                }

                await MonitorSplashAsync(shutdownToken, updateSplash);

                try
                {
                    updateSplash?.Invoke(ResourceTable.GetString(238584));
                }
                catch
                {
                }

                Log.Debug(ResourceTable.GetString(238545));
            }
            catch (OperationCanceledException)
            {
                // Cancellation ends the sequence early, skips the remaining steps and is logged as
                // informational rather than as an error.
                Log.Info(ResourceTable.GetString(238137));
            }
            catch (Exception e)
            {
                // Any other failure is logged and swallowed, so awaiting this method completes
                // normally even when a step throws.
                Log.Error(e, ResourceTable.GetString(238187));
            }
        }
    }

    /// <summary>
    /// Its public fields are filled in by the caller, and ApplyStatus then applies them together.
    /// </summary>
    private sealed class NetworkStatusView
    {
        public NetworkStatus status;
        public bool shouldShowIndicator;
        public ImageSource glyph;
        public string tooltipText;

        internal void ApplyStatus()
        {
            Status = status;
            if (shouldShowIndicator)
            {
                MainWindow.mnuNetwork.Glyph = glyph;
                MainWindow.mnuNetwork.Hint = tooltipText;
                MainWindow.mnuNetwork.IsVisible = true;
            }
            else
            {
                // Hiding leaves the previous glyph and hint in place; they are replaced only when
                // the indicator is shown again.
                MainWindow.mnuNetwork.IsVisible = false;
            }
        }
    }

    /// <summary>
    /// Asynchronously fades the splash screen progress over a specified time period.
    /// </summary>
    /// <param name="targetProgress">The target progress value to reach.</param>
    private static async Task FadeProgressTo(double targetProgress)
    {
        double currentProgress;
        double step;
        int delay;

        if (_splashScreen is not null)
        {
            currentProgress = _splashScreen.ViewModel.Progress;

            // Only forward moves animate; a target at or below the current progress, or no splash
            // screen, leaves progress unchanged.
            if (targetProgress > currentProgress)
            {
                // Each increment is the remaining gap divided by a decoded divisor; for a move
                // from 0.2 to 0.8, every step adds 0.6 divided by that value.
                step = (targetProgress - currentProgress) / ConstantProvider.DecodeDouble(52);
                delay = ConstantProvider.DecodeInt(25);

                for (int i = 0; i < ConstantProvider.DecodeInt(12); i++)
                {
                    currentProgress += step;
                    _splashScreen.ViewModel.Progress = currentProgress;
                    await Task.Delay(delay);
                }
                // Snapping to the exact target removes floating-point drift and any mismatch
                // between the divisor and the iteration count.
                _splashScreen.ViewModel.Progress = targetProgress;
            }
        }
    }

    private static async Task ShowSplashAsync(CancellationToken cancellationToken, Action<string> updateSplash)
    {
        updateSplash?.Invoke(ResourceTable.GetString(238149));
        Log.Trace(ResourceTable.GetString(238259));

        try
        {
            if (InvPlusDbHelper.Instance != null)
            {
                ReportLoader.ClearLoadedReport(InvPlusDbHelper.Instance);
            }

            try
            {
                // Whether the token is already cancelled or cancellation interrupts the pause, the
                // step still reports its completion status.
                if (cancellationToken.IsCancellationRequested)
                {
                    Log.Trace(ResourceTable.GetString(238222));
                }
                else
                {
                    await Task.Delay(ConstantProvider.DecodeInt(89), cancellationToken);
                }
            }
            catch (OperationCanceledException)
            {
                Log.Trace(ResourceTable.GetString(238281));
            }

            updateSplash?.Invoke(ResourceTable.GetString(237838));
        }
        catch (Exception e)
        {
            // Errors are reported on the splash instead of being thrown, so the caller moves on to
            // the next step.
            Log.Error(e, ResourceTable.GetString(237940));
            updateSplash?.Invoke(ResourceTable.GetString(237913));
        }
    }

    private static async Task MonitorSplashAsync(CancellationToken cancellationToken, Action<string> updateSplash)
    {
        updateSplash?.Invoke(ResourceTable.GetString(238012));
        Log.Trace(ResourceTable.GetString(237980));

        try
        {
            if (App.Plugins != null && App.Plugins.Count() > 0)
            {
                // The token only stops this work from starting; if the token is already cancelled,
                // the await throws, the outer catch logs it as an error, and the collection below
                // is skipped.
                await Task.Run(() =>
                {
                    try
                    {
                        // ToList takes a snapshot, so changes to App.Plugins during disposal
                        // cannot break the enumeration.
                        foreach (IVisualPlugin plugin in App.Plugins.ToList())
                        {
                            try
                            {
                                plugin.Dispose();
                            }
                            catch (Exception exception)
                            {
                                // A failing plugin is logged with its type name, and the loop
                                // continues with the rest.
                                Log.Error(exception, ResourceTable.GetString(239182) + plugin.GetType().Name);
                            }
                        }
                    }
                    catch (Exception exception)
                    {
                        Log.Error(exception, ResourceTable.GetString(239269));
                    }
                }, cancellationToken);
            }

            // The first collection queues finalizers, the wait lets them run, and the second
            // collection reclaims what they released.
            GC.Collect();
            GC.WaitForPendingFinalizers();
            GC.Collect();

            updateSplash?.Invoke(ResourceTable.GetString(238076));
        }
        catch (Exception e)
        {
            Log.Error(e, ResourceTable.GetString(238044));
            updateSplash?.Invoke(ResourceTable.GetString(237626));
        }
    }

    private static async Task PreloadAsync()
    {
        // Task.Run with a Func<Task> unwraps the inner task, so awaiting it waits for
        // LoadPluginsAsync to finish, not merely to start.
        await Task.Run(new Func<Task>(BackgroundPolling.Instance.LoadPluginsAsync));
    }
}
