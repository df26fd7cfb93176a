/*
 * Shuts the application down and drives splash-screen progress. CloseOwnedResourcesAsync and
 * StopServicesAsync each post status text through the optional updateSplash callback while they
 * stop reporting, sync, repository and TCP services, logging any failures instead of throwing
 * them. OnLoad uses reflection to run a page's loaded handler and async setup method, then forces
 * a layout pass. SetProgressAsync and SetStatusAsync share Scale under StateLock: the first always
 * overwrites it, the second only moves it forward. Both do nothing while _splashScreen is null.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using InventoryPlus.Service;
using InventoryPlus.Library;

internal static partial class AppStartup
{
    internal enum NetworkStatus
    {
        Unknown,
        Active,
        Idle,
        Connected,
        Degraded,
        Faulted,
        Offline
    }

    public static async Task CloseOwnedResourcesAsync(
        Action<string> updateSplash,
        CancellationToken cancellationToken)
    {
        updateSplash?.Invoke(AppTextKeys.ClosingApplication);
        Log.Debug("SplashHelper: Starting comprehensive resource cleanup.");
        try
        {
            // When Utility reports IsDirty as false, only a status string is posted and the method
            // returns, skipping reports, sync shutdown and the delay.
            if (global::InventoryPlus.Library.Utility.Instance.IsDirty == false)
            {
                updateSplash?.Invoke(ResourceTable.GetString(244150));
                return;
            }
            // Each cleanup step has its own try/catch, so a failure in one step is logged and the
            // later steps still run.
            try { ReportScheduler.Instance?.RunScheduledReports(); }
            catch (Exception ex)
            {
                Log.Error(ex, ResourceTable.GetString(244118));
            }
            try { SyncService.Instance?.StopSync(); }
            catch (Exception ex)
            {
                Log.Error(ex, "Failed to stop sync service");
            }
            try { ReportSyncService.Instance?.UpdateOnlineReportSetting(false); }
            catch (Exception ex)
            {
                Log.Error(ex, ResourceTable.GetString(244160));
            }
            try
            {
                // An already-cancelled token skips the delay. Cancellation during the delay is
                // caught and logged, so the final status is still posted and the method does not
                // throw.
                if (cancellationToken.IsCancellationRequested == false)
                {
                    await Task.Delay(ConstantProvider.DecodeInt(85), cancellationToken);
                }
                else
                {
                    Log.Debug(ResourceTable.GetString(243750));
                }
            }
            catch (OperationCanceledException)
            {
                Log.Debug("SplashHelper: Resource cleanup operation was canceled.");
            }
            updateSplash?.Invoke(AppTextKeys.ClosingApplication);
        }
        catch (Exception ex)
        {
            Log.Error(ex, "Error during resource cleanup");
            updateSplash?.Invoke(AppTextKeys.ClosingApplication);
        }
    }

    public static async Task StopServicesAsync(
        Action<string> updateSplash,
        CancellationToken cancellationToken)
    {
        updateSplash?.Invoke(ResourceTable.GetString(243499));
        Log.Debug(ResourceTable.GetString(243468));
        try
        {
            // Failures here are swallowed so that shutdown goes on.
            try { ServiceConnectionManager.Instance.AttachClientFaultHandler(); }
            catch { }

            // Each stop runs on the thread pool. If a stop fails, a harsher fallback runs: abort
            // the host, dispose the client or dispose TCPComm.
            List<Task> tasks = new List<Task>();
            if (ServiceConnectionManager.Instance.repositoryHost != null)
            {
                tasks.Add(Task.Run(() =>
                {
                    try
                    {
                        ServiceConnectionManager.Instance.StopRepositoryHost();
                    }
                    catch (Exception ex)
                    {
                        Log.Error(ex, ResourceTable.GetString(239160));
                        try { ServiceConnectionManager.Instance.repositoryHost?.Abort(); } catch { }
                    }
                }, cancellationToken));
            }
            if (ServiceConnectionManager.Instance.repositoryClient != null)
            {
                tasks.Add(Task.Run(() =>
                {
                    try
                    {
                        ServiceConnectionManager.Instance.ShutdownRepositoryClient();
                    }
                    catch (Exception ex)
                    {
                        Log.Error(ex, ResourceTable.GetString(239127));
                        try { ServiceConnectionManager.Instance.repositoryClient?.Dispose(); } catch { }
                    }
                }, cancellationToken));
            }
            // The TCP service is stopped only when the router reports IsRefreshRequested.
            if (RepositoryServiceRouter.Instance.IsRefreshRequested)
            {
                tasks.Add(Task.Run(() =>
                {
                    try
                    {
                        TCPComm.Instance.StopTCPService();
                    }
                    catch (Exception ex)
                    {
                        Log.Error(ex, "Failed to stop TCP service");
                        try { TCPComm.Instance.Dispose(); } catch { }
                    }
                }, cancellationToken));
            }

            if (tasks.Count > 0)
            {
                // The stops are raced against a delay. If the delay wins, the stop tasks are not
                // awaited again and may still be running when the method returns. The delay shares
                // the token, so cancellation completes the timeout task; WhenAny does not throw,
                // and the timeout branch runs.
                Task allTasks = Task.WhenAll(tasks);
                Task timeoutTask = Task.Delay(ConstantProvider.DecodeInt(167), cancellationToken);
                Task completed = await Task.WhenAny(allTasks, timeoutTask);
                if (completed == timeoutTask)
                {
                    Log.Info(ResourceTable.GetString(243562));
                    updateSplash?.Invoke(ResourceTable.GetString(243550));
                }
                else
                {
                    updateSplash?.Invoke(ResourceTable.GetString(243586));
                }
            }
            else
            {
                // No host, client or pending refresh was found, so there was nothing to stop.
                updateSplash?.Invoke(ResourceTable.GetString(243691));
            }
        }
        catch (Exception ex)
        {
            Log.Error(ex, ResourceTable.GetString(243654));
            updateSplash?.Invoke(ResourceTable.GetString(243238));
        }
    }

    /// <summary>
    /// Extension on Page. Any exception, including those thrown inside invoked methods, which
    /// reflection wraps in TargetInvocationException, is logged with the page type name and not
    /// rethrown.
    /// </summary>
    public static async Task OnLoad(this Page page)
    {
        try
        {
            var type = page.GetType();
            var methods = type.GetMethods((BindingFlags)ConstantProvider.DecodeInt(55));

            // Of the methods whose names contain the key, only the first taking (object,
            // RoutedEventArgs) is invoked. The page is passed as sender with fresh LoadedEvent
            // arguments.
            var methodToFind = methods.Where(m => m.Name.Contains(AppTextKeys.InitializeComponentToFind)).ToArray();
            for (int i = 0; i < methodToFind.Length; i++)
            {
                var method = methodToFind[i];
                var args = method.GetParameters();
                if (args.Length != 2)
                {
                    continue;
                }
                if (args[0].ParameterType == typeof(object) && args[1].ParameterType == typeof(RoutedEventArgs))
                {
                    method.Invoke(page, new object[] { page, new RoutedEventArgs(FrameworkElement.LoadedEvent) });
                    break;
                }
            }

            // The setup method is run only if it returns Task. A null result is not awaited.
            var setupMethod = type.GetMethod(AppTextKeys.SetupLoadedPageMethodName, (BindingFlags)ConstantProvider.DecodeInt(27));
            if (setupMethod != null && setupMethod.ReturnType == typeof(Task))
            {
                var task = (Task)setupMethod.Invoke(page, null);
                if (task != null)
                {
                    await task;
                }
            }
            // Measures against a fixed 62 by 62 size, then arranges at the resulting DesiredSize,
            // so the page has a layout even if it was never shown.
            page.Measure(new Size(62.0, 62.0));
            page.Arrange(new Rect(page.DesiredSize));
            page.UpdateLayout();
            Log.Debug(ResourceTable.GetString(243298) + type.Name);
        }
        catch (Exception ex)
        {
            Log.Error(ex, ResourceTable.GetString(243278) + page.GetType().Name);
        }
    }

    public static async Task SetProgressAsync(double progress, string status)
    {
        if (_splashScreen == null)
        {
            return;
        }
        // Only Scale is guarded by StateLock. The status assignment and the fade run outside the
        // lock.
        lock (StateLock)
        {
            Scale = progress;
        }
        _splashScreen.ViewModel.Status = status;
        await FadeProgressTo(progress);
    }

    public static async Task SetStatusAsync(double progress, string status)
    {
        if (_splashScreen == null)
        {
            return;
        }
        bool advanced = false;
        lock (StateLock)
        {
            // Progress only moves forward. With Scale at 0.4, a call with 0.3 or 0.4 changes
            // nothing, not even the status text. A call with 0.6 sets Scale to 0.6, updates the
            // status and fades to 0.6.
            if (progress > Scale)
            {
                Scale = progress;
                advanced = true;
            }
        }
        if (advanced == false)
        {
            return;
        }
        _splashScreen.ViewModel.Status = status;
        await FadeProgressTo(progress);
    }
}
