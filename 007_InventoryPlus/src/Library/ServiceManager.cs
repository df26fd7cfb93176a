/*
 * Keeps the repository service reachable for a signed-in, registered user.
 * EnsureServiceAvailableAsync restarts the repository host when it reports closed, then tests the
 * client connection; on a communication failure it marks the remote service unavailable, tells the
 * server over TCP and starts self-healing. Self-healing is a 20-second timer whose start and stop
 * are guarded by their own semaphore and the _isSelfHealingActive flag, so repeated starts or
 * stops do nothing extra, and a successful connection test stops it. Health checks hold a separate
 * semaphore, so they can start or stop self-healing without waiting on themselves.
 */
using System;
using System.ServiceModel;
using System.Windows;
using Business.Data;
using DevExpress.Xpf.Core;
using InventoryPlus;
using InventoryPlus.Service;
using LocalResources;
using NLog;
using System.Threading.Tasks;
using System.Threading;
using System.Windows.Threading;

namespace InventoryPlus.Library
{
    /// <summary>
    /// Manages service startup and health monitoring
    /// </summary>
    public partial class ServiceManager
    {
        /// <summary>
        /// Shared across instances; NLog names it after this class.
        /// </summary>
        private static NLog.Logger logger = LogManager.GetCurrentClassLogger();
        /// <summary>
        /// Readonly, so once StopHealthCheck disposes it, nothing here replaces it.
        /// </summary>
        private readonly Timer _healthCheckTimer;
        /// <summary>
        /// Created by StartSelfHealingAsync, then disposed and set to null by StopSelfHealingAsync.
        /// </summary>
        private Timer _selfHealingTimer;
        /// <summary>
        /// Guards EnsureServiceAvailableAsync. It is distinct from the self-healing semaphore, so a
        /// check can start or stop self-healing while holding it.
        /// </summary>
        private readonly SemaphoreSlim _healthCheckSemaphore;
        /// <summary>
        /// Guards the flag, timer and token source below while self-healing starts or stops.
        /// </summary>
        private readonly SemaphoreSlim _selfHealingSemaphore;
        /// <summary>
        /// A new one is made for each self-healing run; it is cancelled and disposed on stop.
        /// </summary>
        private CancellationTokenSource _selfHealingCancellation;
        /// <summary>
        /// True from a start until the matching stop; IsSelfHealingActive and
        /// TriggerSelfHealingAsync read it without taking the semaphore.
        /// </summary>
        private bool _isSelfHealingActive;

        /// <summary>
        /// Ensures the repository service is running and reachable
        /// </summary>
        /// <returns>True if service is available, false otherwise</returns>
        public async Task<bool> EnsureServiceAvailableAsync()
        {
            logger.Debug("EnsureServiceAvailableAsync");

            var currentUser = Business.Data.Common.Session.CurrentUser;
            // With no session user, no registration or an empty user name, all monitoring is
            // stopped and false is returned before the health-check semaphore is taken.
            if (currentUser == null ||
                !Utility.Instance.IsRegistered ||
                string.IsNullOrEmpty(currentUser.UserName) ||
                !(Utility.Instance.Registration.Status != RegistrationStatus.Expired ||
                  Utility.Instance.Registration.Status != RegistrationStatus.Blocked))
            {
                logger.Info("No registered user signed in, skipping service check");
                // StopHealthCheck is async void, so false may be returned before self-healing has
                // finished stopping.
                StopHealthCheck();
                return false;
            }

            // The finally below releases this on every exit, including early returns and any
            // exception that escapes the catch blocks.
            await _healthCheckSemaphore.WaitAsync();
            try
            {
                logger.Debug("Starting service connection process");

                try
                {
                    logger.Debug("Checking repository host state");
                    // Only an explicit false triggers a restart; a null result is handled like an
                    // open host and goes straight to the connection test.
                    bool? hostOpened = ServiceConnectionManager.Instance.IsRepositoryHostOpened();
                    if (hostOpened == false)
                    {
                        logger.Info("Repository host is not open");
                        RefreshHomeScreenStatusBar();

                        logger.Info("Starting service startup process");
                        // A successful start returns true at once, without the connection test
                        // below and without stopping self-healing. A failed start falls through to
                        // that test.
                        bool started = await StartWCFService();
                        if (started)
                        {
                            RefreshHomeScreenStatusBar();
                            logger.Info("WCF service started successfully");
                            return true;
                        }

                        logger.Warn("Failed to start WCF service");
                    }
                    else
                    {
                        logger.Debug("Service is already running, skipping start process");
                    }
                }
                catch (Exception exc)
                {
                    // The exception is swallowed so that a failed restart still reaches the
                    // connection test.
                    logger.Error(exc, $"Service startup failed with exception {exc.Format()}");
                }

                try
                {
                    logger.Debug("Testing WCF connection");
                    // A plain negative result is only logged and leads to returning false.
                    // Self-healing starts only when this test throws a CommunicationException.
                    if (ServiceConnectionManager.Instance.CheckRepositoryClient(true) == true)
                    {
                        logger.Info("WCF connection test successful");
                        // Success marks the remote service available and stops any running
                        // self-healing timer.
                        RepositoryServiceRouter.Instance.IsRemoteServiceAvailable = true;
                        await StopSelfHealingAsync();
                        return true;
                    }

                    logger.Info("WCF connection test failed");
                }
                catch (CommunicationException ex)
                {
                    // Only CommunicationException is handled here; any other exception reaches the
                    // caller after the finally releases the semaphore.
                    logger.Error(ex, "WCF communication error during startup");

                    // The router stays marked unavailable until a later successful test sets it
                    // back to true.
                    RepositoryServiceRouter.Instance.IsRemoteServiceAvailable = false;
                    RefreshHomeScreenStatusBar();

                    // A failure to notify the server is logged and ignored, so self-healing still
                    // starts.
                    try
                    {
                        logger.Info("Starting background health checks");
                        Business.Data.TCPMessage message = new Business.Data.TCPMessage
                        {
                            TCPMessageTypeFrom = Business.Data.TCPMessage.TCPMessageType.Server,
                            MessageToSend = 999999,
                            MessageText = $"Communication lost to services"
                        };
                        InventoryPlus.Service.TCPComm.Instance.SendMessageToServer(message);
                        logger.Info("Communication lost message sent to server");
                    }
                    catch (Exception inner_ex)
                    {
                        logger.Error(inner_ex, "Exception on RefreshUserCount");
                    }

                    logger.Info("Starting self-healing process");
                    // Starts the 20-second timer unless it is already running; the test below is a
                    // second, immediate recovery attempt.
                    await StartSelfHealingAsync();

                    if (ServiceConnectionManager.Instance.CheckRepositoryClient(false) == true)
                    {
                        logger.Info("Repository client reachable, testing service connection");
                        // The result of StartAndTestWCFConnection decides whether recovery is
                        // reported and self-healing stopped again right away.
                        bool connected = await StartAndTestWCFConnection();
                        if (connected)
                        {
                            RefreshHomeScreenStatusBar();
                            logger.Info("WCF connection restored");
                            await StopSelfHealingAsync();
                            return true;
                        }

                        logger.Info("WCF service started but connection test failed");
                    }
                }

                logger.Debug("Service startup process completed");
                // Reached whenever no path above returned true.
                return false;
            }
            finally
            {
                _healthCheckSemaphore.Release();
                logger.Debug("EnsureServiceAvailableAsync finished and health semaphore released");
            }
        }

        /// <summary>
        /// Gets whether self-healing is currently active
        /// </summary>
        public bool IsSelfHealingActive => _isSelfHealingActive;

        /// <summary>
        /// Starts self-healing unless it is already active
        /// </summary>
        public async Task TriggerSelfHealingAsync()
        {
            logger.Info("TriggerSelfHealingAsync called");

            // Reads the flag without the lock as a fast path; StartSelfHealingAsync repeats the
            // check under its semaphore, so losing a race here costs only a redundant call.
            if (_isSelfHealingActive)
            {
                logger.Debug("Self-healing is already active");
                return;
            }

            logger.Info("Starting self-healing");
            await StartSelfHealingAsync();
        }

        /// <summary>
        /// Stops the health check timer and the self-healing process
        /// </summary>
        public async void StopHealthCheck()
        {
            logger.Info("StopHealthCheck");

            // Changing the timer to Infinite halts further ticks before Dispose; the
            // null-conditional calls cover a timer that was never created.
            _healthCheckTimer?.Change(Timeout.Infinite, Timeout.Infinite);
            _healthCheckTimer?.Dispose();

            logger.Debug("Health check timer stopped and disposed");

            // Self-healing is stopped too, so a stopped health check leaves neither timer running.
            await StopSelfHealingAsync();

            logger.Info("Health check stopped");
        }

        /// <summary>
        /// Refreshes the status bar through the repository service router on the UI thread
        /// </summary>
        public void RefreshHomeScreenStatusBar()
        {
            logger.Debug("RefreshHomeScreenStatusBar");

            // Without a running WPF Application there is no dispatcher, so nothing is done.
            var app = Application.Current;
            if (app == null)
            {
                return;
            }

            // Invoke is synchronous: the calling thread blocks until the UI thread has run the
            // delegate.
            app.Dispatcher.Invoke(() =>
            {
                try
                {
                    // Looks for a non-public static property named ShuttingDown on the router's
                    // runtime type. Only when no such property exists does it look for a static
                    // field of that name and invoke the delegate stored there with no arguments.
                    var shuttingDownProperty = RepositoryServiceRouter.Instance.GetType().GetProperty(
                        "ShuttingDown",
                        System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Static);

                    if (shuttingDownProperty == null)
                    {
                        var onExitField = RepositoryServiceRouter.Instance.GetType().GetField(
                            "ShuttingDown",
                            System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Static);
                        // A null field, or a value that is not a delegate, means nothing is
                        // invoked.
                        var shuttingDownHandler = onExitField?.GetValue(RepositoryServiceRouter.Instance) as Delegate;
                        shuttingDownHandler?.DynamicInvoke();
                        logger.Debug("Successfully called Application.OnExit directly");
                    }
                    else
                    {
                        logger.Info("Application is already shutting down, skipping reflection hack");
                    }
                }
                catch (Exception ex)
                {
                    // Reflection and invocation errors, including those DynamicInvoke wraps, are
                    // logged here, so none escape the dispatcher call.
                    logger.Error(ex, "Error directly calling Application.ShuttingDown");
                }
            });
        }

        /// <summary>
        /// Starts the self-healing timer that periodically checks the service connection
        /// </summary>
        private async Task StartSelfHealingAsync()
        {
            await _selfHealingSemaphore.WaitAsync();
            try
            {
                // Checked under the semaphore, so two concurrent starts cannot create two timers.
                if (_isSelfHealingActive)
                {
                    logger.Debug("Self-healing already active, skipping TriggerSelfHealingAsync call");
                    return;
                }

                logger.Info("Starting self-healing process");

                // The flag is set before the timer exists. The timer fires SelfHealingCallback at
                // once (due time zero), then every 20 seconds on a thread-pool thread.
                _isSelfHealingActive = true;

                // Create cancellation token for background tasks only
                _selfHealingCancellation = new CancellationTokenSource();

                // Start WCF background health monitoring
                _selfHealingTimer = new Timer(
                    SelfHealingCallback,
                    null,
                    TimeSpan.Zero,
                    TimeSpan.FromSeconds(20));

                logger.Info("Self-healing process started successfully");
            }
            finally
            {
                _selfHealingSemaphore.Release();
            }
        }

        /// <summary>
        /// Stops the self-healing timer and cancels background tasks
        /// </summary>
        private async Task StopSelfHealingAsync()
        {
            await _selfHealingSemaphore.WaitAsync();
            try
            {
                // Repeated stops do nothing extra; for example, EnsureServiceAvailableAsync stops
                // self-healing after each successful connection test.
                if (!_isSelfHealingActive)
                {
                    logger.Debug("Self-healing is not active");
                    return;
                }

                logger.Info("Stopping self-healing process");

                // Timer.Dispose does not wait for a callback already running, so one such callback
                // may still finish after this stop.
                _isSelfHealingActive = false;

                _selfHealingTimer?.Change(Timeout.Infinite, Timeout.Infinite);
                _selfHealingTimer?.Dispose();
                _selfHealingTimer = null;

                logger.Debug("Timers stopped and disposed");

                // Cancel background tasks
                _selfHealingCancellation?.Cancel();
                // Cancel runs before Dispose, so work holding the token sees the cancellation.
                // Setting the field to null lets the next start create a fresh source.
                _selfHealingCancellation?.Dispose();
                _selfHealingCancellation = null;

                logger.Debug("Background tasks cancelled");
                logger.Info("Self-healing process stopped");
            }
            finally
            {
                _selfHealingSemaphore.Release();
            }
        }

        /// <summary>
        /// Restarts the repository host and waits briefly when it started
        /// </summary>
        private async Task<bool> StartWCFService()
        {
            logger.Info("Starting WCF service...");

            logger.Debug("Stopping repository host");
            // The host is stopped first every time, so this acts as a restart even when the host
            // was partly up.
            ServiceConnectionManager.Instance.StopRepositoryHost();

            logger.Debug("Starting repository host");
            bool running = ServiceConnectionManager.Instance.StartRepositoryHost(true);
            if (running)
            {
                logger.Info("Waiting for WCF service to become available");
                // The one-second pause gives the host time to accept connections before callers
                // use it; no delay is spent when the start failed.
                await Task.Delay(1000);
            }
            else
            {
                logger.Warn("WCF service failed to start or is not running");
            }

            logger.Debug($"StartWCFService returning ({ running })");
            return running;
        }

        /// <summary>
        /// Timer callback that verifies the service is available
        /// </summary>
        private async void VerifyServiceAvailability(object state)
        {
            logger.Debug("VerifyServiceAvailability");

            // The method matches the TimerCallback signature and is async void, so this catch is
            // the only place a failed check is observed; no exception is rethrown onto the thread
            // pool.
            try
            {
                bool available = await EnsureServiceAvailableAsync();
                logger.Debug($"Service availability check result: {available}");
            }
            catch (Exception ex)
            {
                logger.Error(ex, $"Service availability check failed {ex.Format()}");
            }
        }
    }
}
