/*
 * Startup helpers that run the splash-time background load and drive the network-status indicator
 * on the main window's menu. RunSplash reports progress through an optional callback and blocks
 * while a background load runs for at most 30 seconds. It then reports "Ready" and queues a
 * database-context flush on the UI dispatcher. InitializeNetworkMenu gets a NetworkStatus from the
 * repository service host or client through GetNetworkStatus and hands it to ApplyNetworkStatus,
 * which builds a NetworkStatusView with tooltip and icon and posts its ApplyStatus to the
 * dispatcher. Failures are mostly caught and logged or ignored in place, so they change what is
 * displayed rather than stopping startup.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.ServiceModel;
using System.Threading;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Interop;
using System.Windows.Media;
using System.Windows.Media.Animation;
using System.Windows.Threading;
using Business.Data;
using DevExpress.Xpf.Bars;
using InventoryPlus;
using InventoryPlus.Service;

internal static partial class AppStartup
{
    /// <summary>
    /// Blocks the calling thread until the background load finishes or 30 seconds pass, whichever
    /// comes first. updateSplash may be null, and any exception it throws is ignored, so a broken
    /// splash callback cannot stop startup.
    /// </summary>
    public static void RunSplash(Action<string> updateSplash = null)
    {
        Log.Debug(ResourceTable.GetString(240856));
        try
        {
            if (updateSplash != null)
                updateSplash("Initializing database...");
        }
        catch
        {
        }
        try
        {
            // The token cancels itself after 30 seconds and is also passed to the Task.Delay
            // below, so at the deadline the delay ends (completed or canceled) and WhenAny returns
            // it instead of the load task.
            CancellationTokenSource cancellationTokenSource = new CancellationTokenSource(TimeSpan.FromSeconds(30));
            CancellationToken shutdownToken = cancellationTokenSource.Token;
            Task task = Task.Run(() => RunSplashAsync(shutdownToken, updateSplash), shutdownToken);
            // WhenAny does not rethrow. If the load task faults, it is still returned as the
            // winner, and its exception never reaches the catch below.
            Task completedTask = Task.WhenAny(task, Task.Delay(TimeSpan.FromSeconds(30), shutdownToken)).GetAwaiter().GetResult();
            // Any winner other than the load task means the deadline came first; the load task is
            // not awaited any further here.
            if (completedTask != task)
                Log.Info("LoadBackgroundDataWithMonitoring - BackgroundData load timed out after 30 seconds");
            if (cancellationTokenSource != null)
                cancellationTokenSource.Dispose();
        }
        catch (Exception ex)
        {
            Log.Error(ex, "LoadBackgroundDataWithMonitoring - Background data load error");
        }
        finally
        {
            // The finally runs after success, timeout and error alike, so the splash is always set
            // to "Ready" and the flush is always attempted.
            try
            {
                if (updateSplash != null)
                    updateSplash("Ready");
            }
            catch
            {
            }
            try
            {
                Application application = Application.Current;
                if (application != null)
                {
                    Dispatcher dispatcher = application.Dispatcher;
                    // Runs later on the UI thread. Application.Current is read again there because
                    // the application may have shut down between queuing and execution.
                    Action action = () =>
                    {
                        try
                        {
                            Application currentApplication = Application.Current;
                            if (currentApplication == null)
                                return;
                            IntegrationUtilities.FlushDbContext(currentApplication);
                        }
                        catch
                        {
                        }
                    };
                    // BeginInvoke queues the work without waiting, so RunSplash returns before the
                    // flush happens.
                    dispatcher.BeginInvoke(action);
                }
            }
            catch
            {
                // If the dispatcher cannot even accept the work, the process ends with exit code
                // 0. Should Exit itself throw, only the current stack is traced.
                try
                {
                    Environment.Exit(0);
                }
                catch
                {
                    Trace.WriteLine(Environment.StackTrace);
                }
            }
        }
    }

    /// <summary>
    /// RenderCapability.Tier keeps the rendering tier in its high 16 bits, so the shift yields 0, 1
    /// or 2. Below tier 2 the method forces software rendering and changes the default
    /// DesiredFrameRate of timelines to 31. Any exception is ignored.
    /// </summary>
    private static void EnableTimelineFrameRate()
    {
        try
        {
            int tier = RenderCapability.Tier >> 16;
            if (tier < 2)
            {
                RenderOptions.ProcessRenderMode = RenderMode.SoftwareOnly;
                Timeline.DesiredFrameRateProperty.OverrideMetadata(typeof(Timeline), new FrameworkPropertyMetadata(31));
            }
        }
        catch
        {
        }
    }

    public static void InitializeNetworkMenu()
    {
        try
        {
            // Does nothing until the main window and its network menu item exist, so calling it
            // before the window is built has no effect.
            InventoryPlus.MainWindow currentMainWindow = MainWindow;
            BarButtonItem barButtonItem = currentMainWindow != null ? currentMainWindow.mnuNetwork : null;
            if (barButtonItem == null)
                return;
            ApplyNetworkStatus(GetNetworkStatus());
        }
        catch (Exception ex)
        {
            Log.Error(ResourceTable.GetString(240517) + ex);
        }
    }

    /// <summary>
    /// The repository host takes precedence, and the client is only examined when no host exists.
    /// Any exception yields Faulted, so a failed check shows the warning icon rather than hiding
    /// the indicator.
    /// </summary>
    private static NetworkStatus GetNetworkStatus()
    {
        NetworkStatus status;
        try
        {
            bool hasHost = ServiceConnectionManager.Instance.repositoryHost != null;
            bool hasClient = ServiceConnectionManager.Instance.repositoryClient != null;
            if (hasHost)
            {
                CommunicationState state = ServiceConnectionManager.Instance.repositoryHost.State;
                IList<InvPlusClientsInfo> pluginModuleInfos = LicenseManager.ClientList;
                bool hasActiveClients;
                // A null client list counts as having no active clients.
                if (pluginModuleInfos != null)
                    hasActiveClients = pluginModuleInfos.Count(s => InventoryPlus.GeneralSettings.PropertySettings.IsClientInfoActive(s)) > 0;
                else
                    hasActiveClients = false;
                // Only Opened and Faulted are mapped; Created, Opening, Closing and Closed all
                // become Unknown.
                switch (state)
                {
                    case CommunicationState.Opened:
                        status = hasActiveClients ? NetworkStatus.Active : NetworkStatus.Idle;
                        break;
                    case CommunicationState.Faulted:
                        status = NetworkStatus.Faulted;
                        break;
                    default:
                        status = NetworkStatus.Unknown;
                        break;
                }
            }
            else if (hasClient)
            {
                bool remoteServiceAvailable = RepositoryServiceRouter.Instance.IsRemoteServiceAvailable;
                bool refreshRequested = RepositoryServiceRouter.Instance.IsRefreshRequested;
                ServiceProxy<IRepositoryService> repositoryClient = ServiceConnectionManager.Instance.repositoryClient;
                // Guards against the proxy being cleared after hasClient was read; a missing proxy is
                // treated as Closed.
                CommunicationState clientState = repositoryClient != null ? repositoryClient.State : CommunicationState.Closed;
                // A faulted proxy overrides the two router flags. Otherwise both flags true gives
                // Connected, exactly one gives Degraded (for example available true and refresh
                // false), and neither gives Unknown. Here & and | evaluate both sides but give the
                // same results as && and ||.
                if (clientState == CommunicationState.Faulted)
                    status = NetworkStatus.Faulted;
                else if (remoteServiceAvailable & refreshRequested)
                    status = NetworkStatus.Connected;
                else if (remoteServiceAvailable | refreshRequested)
                    status = NetworkStatus.Degraded;
                else
                    status = NetworkStatus.Unknown;
            }
            else
                status = NetworkStatus.Unknown;
        }
        catch (Exception ex)
        {
            Log.Error(ResourceTable.GetString(240613) + ex);
            status = NetworkStatus.Faulted;
        }
        return status;
    }

    /// <summary>
    /// Each case fills a new NetworkStatusView on the calling thread and posts only its ApplyStatus
    /// to the UI dispatcher, without waiting. Statuses outside the five named cases, including
    /// Unknown, hide the indicator and clear its glyph.
    /// </summary>
    private static void ApplyNetworkStatus(NetworkStatus status)
    {
        try
        {
            switch (status)
            {
                case NetworkStatus.Active:
                    NetworkStatusView activeView = new NetworkStatusView();
                    activeView.status = status;
                    activeView.shouldShowIndicator = true;
                    // In the mapping from GetNetworkStatus, Active and Idle arise only from a
                    // host, so they use the server tooltip. Connected and Degraded arise only from
                    // a client and use BuildClientStatus instead.
                    activeView.tooltipText = BuildTooltipText(true);
                    activeView.glyph = LoadStatusIcon("12_16x16", Brushes.Green);
                    Application.Current.Dispatcher.BeginInvoke(new Action(activeView.ApplyStatus));
                    break;
                case NetworkStatus.Idle:
                    NetworkStatusView idleView = new NetworkStatusView();
                    idleView.status = status;
                    idleView.shouldShowIndicator = true;
                    idleView.tooltipText = BuildTooltipText(false);
                    idleView.glyph = LoadStatusIcon("reset_16x16", Brushes.Gray);
                    Application.Current.Dispatcher.BeginInvoke(new Action(idleView.ApplyStatus));
                    break;
                case NetworkStatus.Connected:
                    NetworkStatusView connectedView = new NetworkStatusView();
                    connectedView.status = status;
                    connectedView.shouldShowIndicator = true;
                    connectedView.tooltipText = BuildClientStatus(NetworkStatus.Connected);
                    connectedView.glyph = LoadStatusIcon("spreadsheet_check_16x16", Brushes.Orange);
                    Application.Current.Dispatcher.BeginInvoke(new Action(connectedView.ApplyStatus));
                    break;
                case NetworkStatus.Degraded:
                    NetworkStatusView degradedView = new NetworkStatusView();
                    degradedView.status = status;
                    degradedView.shouldShowIndicator = true;
                    degradedView.tooltipText = BuildClientStatus(NetworkStatus.Degraded);
                    degradedView.glyph = LoadStatusIcon("stop_16x16", Brushes.Red);
                    Application.Current.Dispatcher.BeginInvoke(new Action(degradedView.ApplyStatus));
                    break;
                case NetworkStatus.Faulted:
                    NetworkStatusView faultedView = new NetworkStatusView();
                    faultedView.status = status;
                    faultedView.shouldShowIndicator = true;
                    faultedView.tooltipText = "Checking for active clients...";
                    faultedView.glyph = LoadStatusIcon("warning_16x16", Brushes.Red);
                    Application.Current.Dispatcher.BeginInvoke(new Action(faultedView.ApplyStatus));
                    break;
                default:
                    NetworkStatusView hiddenView = new NetworkStatusView();
                    hiddenView.status = status;
                    hiddenView.tooltipText = "Checking network status...";
                    hiddenView.glyph = null;
                    hiddenView.shouldShowIndicator = false;
                    Application.Current.Dispatcher.BeginInvoke(new Action(hiddenView.ApplyStatus));
                    break;
            }
        }
        catch (Exception ex)
        {
            Log.Error(ResourceTable.GetString(239873) + ex);
        }
    }

    /// <summary>
    /// A null name becomes an empty string before ToImageName. On failure the method logs and loads
    /// a fixed fallback image. That second lookup sits in the catch block, so an exception from it
    /// propagates to ApplyNetworkStatus, which catches and logs it.
    /// </summary>
    private static ImageSource LoadStatusIcon(string iconName, Brush foreground)
    {
        try
        {
            return WpfSvgRendererExtension.GetImageSource((iconName != null ? iconName : "").ToImageName());
        }
        catch (Exception ex)
        {
            Log.Error(ResourceTable.GetString(239974) + ex);
            return WpfSvgRendererExtension.GetImageSource("network_32_32_dark".ToImageName());
        }
    }

    /// <summary>
    /// Builds a four-line tooltip from the license client list and the repository host. Each
    /// missing piece shows "N/A" instead of failing, and any exception returns a fallback resource
    /// string.
    /// </summary>
    private static string BuildTooltipText(bool hasActiveClients)
    {
        try
        {
            IList<InvPlusClientsInfo> pluginModuleInfos = LicenseManager.ClientList;
            string clientCountText = null;
            if (pluginModuleInfos != null)
            {
                int pluginModuleClientsCount = pluginModuleInfos.Count(s => InventoryPlus.GeneralSettings.PropertySettings.IsClientInfoActive(s));
                clientCountText = pluginModuleClientsCount.ToString();
            }
            if (clientCountText == null)
                clientCountText = "N/A";

            ServiceHost repositoryHost = ServiceConnectionManager.Instance.repositoryHost;
            string addressText = null;
            if (repositoryHost != null && repositoryHost.BaseAddresses != null)
            {
                Uri uri = repositoryHost.BaseAddresses.FirstOrDefault();
                if (uri != null)
                    addressText = uri.AbsolutePath;
            }
            if (addressText == null)
                addressText = "N/A";

            // Despite its label, the last line shows the name of the host's CommunicationState,
            // such as Opened. It is "N/A" only when there is no host.
            string domainText = repositoryHost != null ? repositoryHost.State.ToString() : null;
            if (domainText == null)
                domainText = "N/A";

            string serverStatusText = hasActiveClients ? ResourceTable.GetString(240102) : "Inactive";
            // Example with hasActiveClients false, none counted and an open host at /repo: "Server
            // Status: Inactive", "Address: /repo", "Plugin Modules: 0", "Database Domain: Opened",
            // each on its own line.
            string[] parts = new string[8]
            {
                "Server Status: ",
                serverStatusText,
                "\nAddress: ",
                addressText,
                "\nPlugin Modules: ",
                clientCountText,
                "\nDatabase Domain: ",
                domainText
            };
            return string.Concat(parts);
        }
        catch (Exception ex)
        {
            Log.Error(ResourceTable.GetString(239721) + ex);
            return ResourceTable.GetString(239689);
        }
    }
}
