/*
 * Subscribes to Windows power and session notifications through Microsoft.Win32.SystemEvents. On
 * lock, suspend or session end it shuts down the database helper, and on resume or unlock it runs
 * delayed work and raises SystemResumed. Initialize attaches the three handlers and Uninitialize
 * detaches them, each using a flag checked again under a shared lock so repeated calls do nothing.
 * Power resume waits on the calling thread, while unlock waits inside a background task. Each of
 * the three event handlers catches and logs its own exceptions.
 */
using System;
using System.Threading;
using System.Threading.Tasks;
using Microsoft.Win32;
using NLog;

namespace InventoryPlus.Library
{
    public static class PowerEventManager
    {
        private static readonly Logger Logger = LogManager.GetCurrentClassLogger();
        /// <summary>
        /// Raised after a power resume, on the event thread, and after a session unlock, on a
        /// thread-pool task, so listeners can be called from different threads.
        /// </summary>
        public static event Action SystemResumed;
        /// <summary>
        /// Read outside the lock as a fast path, then read again inside it before any change.
        /// </summary>
        private static bool IsInitialized;
        private static readonly object SyncRoot = new object();
        public static void Initialize() {
         if (!IsInitialized) {
          lock (SyncRoot) {
           // A second caller that waited on the lock sees the flag set here and returns, so no
           // handler is attached twice and no event runs twice.
           if (IsInitialized) {
            return;
           }
           try {
            SystemEvents.PowerModeChanged += OnPowerModeChanged;
            SystemEvents.SessionSwitch += OnSessionSwitch;
            SystemEvents.SessionEnding += OnSessionEnding;
            // Set only after all three subscriptions succeed, so a thrown exception leaves the
            // manager marked as not initialized.
            IsInitialized = true;
            Logger.Debug("Service is registered for power events");
           }
           catch (Exception ex) {
            Logger.Error(ex, "Error registering for power events");
           }
          }
         }
        }
        public static void Uninitialize() {
         if (IsInitialized) {
          lock (SyncRoot) {
           if (!IsInitialized) {
            return;
           }
           try {
            SystemEvents.PowerModeChanged -= OnPowerModeChanged;
            SystemEvents.SessionSwitch -= OnSessionSwitch;
            SystemEvents.SessionEnding -= OnSessionEnding;
            IsInitialized = false;
            Logger.Debug("Service is unregistered for power events");
           }
           catch (Exception ex) {
            Logger.Error(ex, "Error unregistering for power events");
           }
          }
         }
        }
        private static void OnSessionSwitch(object sender, SessionSwitchEventArgs e) {
         try {
          Logger.Debug("Session switch event, reason = " + e.Reason);
          // Only lock and unlock act; other reasons such as remote connect or logoff are logged at
          // trace level and dropped.
          switch (e.Reason) {
           case SessionSwitchReason.SessionLock:
            OnSessionLocked();
            break;
           case SessionSwitchReason.SessionUnlock:
            AppResumed();
            break;
           default:
            Logger.Trace("Session switch - IGNORED");
            break;
          }
         }
         catch (Exception exception) {
          Logger.Error(exception, "Error handling session switch event");
         }
        }
        private static void OnPowerModeChanged(object sender, PowerModeChangedEventArgs e) {
         try {
          Logger.Debug("Power mode changed event, mode = " + e.Mode);
          // Suspend stops services and Resume restarts work, while StatusChange (for example a
          // battery or AC change) is ignored.
          switch (e.Mode) {
           case PowerModes.Resume:
            OnSystemResumed();
            break;
           case PowerModes.StatusChange:
            Logger.Trace("Power mode changed - IGNORED");
            break;
           case PowerModes.Suspend:
            OnSystemSuspending();
            break;
          }
         }
         catch (Exception exception) {
          Logger.Error(exception, "Error handling power mode changed event");
         }
        }
        private static void OnSessionLocked() {
         try {
          Logger.Debug("System is going down.");
          StopServices();
          Logger.Debug("Session lock handled");
         }
         catch (Exception exception) {
          Logger.Error(exception, "Error handling session lock");
         }
        }
        private static void OnSessionEnding(object sender, SessionEndingEventArgs e) {
         try {
          Logger.Debug("Session ending event, reason = " + e.Reason);
          PrepareSessionEnd();
         }
         catch (Exception exception) {
          Logger.Error(exception, "Error handling session ending event");
         }
        }
        /// <summary>
        /// Has no try of its own; anything it throws is caught by OnPowerModeChanged, and
        /// StopServices already catches database errors.
        /// </summary>
        private static void OnSystemSuspending() {
         Logger.Debug("System is suspending");
         StopServices();
         TryToSendLogsAsync();
         Logger.Debug("System suspend handled");
        }
        private static void OnSystemResumed() {
         Logger.Debug("System resumed from suspend");
         // Blocks the calling thread for 10000 ms before any restart work is queued.
         Thread.Sleep(10000);
         // Neither task is awaited, so the SystemResumed listeners below may run before these
         // tasks start or finish.
         Task.Run(() => {
          try {
           StartServices();
          }
          catch (Exception exception) {
           Logger.Error(exception, "Error starting services after resume");
          }
         });
         Task.Run(() => {
          try {
           Utility.Instance.PreloadAsync();
           Logger.Debug("Utility data reloaded");
          }
          catch (Exception exception) {
           Logger.Error(exception, "Error reloading utility data after resume");
          }
         });
         try {
          // Copying the delegate to a local means an unsubscribe between the null check and the
          // call cannot leave a null to invoke.
          var resumed = PowerEventManager.SystemResumed;
          if (resumed != null) {
           resumed();
          }
         }
         catch (Exception exception) {
          Logger.Error(exception, "Error notifying system resumed listeners");
         }
         Logger.Debug("System resume handled");
        }
        /// <summary>
        /// Runs log sending before stopping services, the reverse of the suspend order.
        /// </summary>
        private static void PrepareSessionEnd() {
         Logger.Debug("Session ending");
         TryToSendLogsAsync();
         StopServices();
         Logger.Debug("Session end prepared");
        }
        private static void AppResumed() {
         Logger.Debug("System is resuming");
         // Fire-and-forget, so the session-switch handler returns at once. The delay waits ten
         // seconds without blocking a thread, and ConfigureAwait(false) lets the rest run on a
         // thread-pool thread.
         System.Threading.Tasks.Task.Run(async () => {
          try {
           await System.Threading.Tasks.Task.Delay(10000).ConfigureAwait(false);
           // A separate try means a failed window refresh still lets the resume listeners be
           // notified.
           try {
            AppStartup.MainWindow.RefreshAfterResume();
           }
           catch (Exception exception) {
            Logger.Error(exception, "Error refreshing main window after resume");
           }
           try {
            var resumed = PowerEventManager.SystemResumed;
            if (resumed != null) {
             resumed();
            }
           }
           catch (Exception exception) {
            Logger.Error(exception, "Error notifying system resumed listeners");
           }
          }
          catch (Exception exception) {
           Logger.Error(exception, "Error resuming application");
          }
         });
         Logger.Debug("Resume task started");
        }

        private static void StopServices() {
         try {
          InvPlusDbHelper context = InvPlusDbHelper.Instance;
          // When no instance exists the shutdown is skipped, but the same debug message is still
          // logged.
          if (context != null) {
           context.ShutDown();
          }
          Logger.Debug("Databases closed");
         }
         catch (Exception exception) {
          Logger.Error(exception, "Error closing databases");
         }
        }

        /// <summary>
        /// Only writes a debug message; the resume path queues it but nothing else happens.
        /// </summary>
        private static void StartServices() {
         try {
          Logger.Debug("Opening databases");
         }
         catch (Exception exception) {
          Logger.Error(exception, "Error opening databases");
         }
        }

        /// <summary>
        /// Runs synchronously and only writes a debug message, so the suspend and session-end
        /// callers do not wait on anything.
        /// </summary>
        private static void TryToSendLogsAsync() {
         try {
          Logger.Debug("Ping cannot be sent after session ending or system power off, try send logs instead");
         }
         catch (Exception exception) {
          Logger.Error(exception, "Error sending logs");
         }
        }
    }
}
