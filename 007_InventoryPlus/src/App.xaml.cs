/*
 * Starts, guards and shuts down the WPF application. OnStartup registers the crash handlers,
 * applies the single-instance, culture and theme settings, then awaits AppStartup.LaunchAsync and
 * shows the window it produced. If startup throws or yields no window, it logs the error, shows a
 * message and shuts down. Both unhandled-exception handlers feed CatchUnhandledException. That
 * method logs the error, then shows either a toast notification or a blocking message box with the
 * send-email dialog. Every path ends with CrashReporter.SendException. OnExit releases the power
 * event manager and the database helper.
 */
using DevExpress.Mvvm;
using DevExpress.Mvvm.UI;
using DevExpress.Xpf.Core;
using DevExpress.XtraReports.Security;
using InventoryPlus.View;
using NLog;
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Linq;
using System.Reflection;
using System.ServiceModel;
using System.Threading.Tasks;
using System.Windows;

namespace InventoryPlus
{
    /// <summary>
    /// Interaction logic for App.xaml
    /// </summary>
    public partial class App : Application
    {
        readonly Logger _logger;

        /// <summary>
        /// Stays null until some other code assigns a loader, and the Plugins property turns that
        /// null into an empty sequence.
        /// </summary>
        internal static Plugin.PluginLoader<InventoryPlusPlugIn.IVisualPlugin> plugins;

        public App()
        {
            _logger = LogManager.GetLogger("App");
        }

        /// <summary>
        /// Gets the loaded plug-ins. Plug-ins that failed to load are ignored.
        /// </summary>
        /// <value>The plug-ins.</value>
        public static IEnumerable<InventoryPlusPlugIn.IVisualPlugin> Plugins =>
            plugins?.Plugins ?? Enumerable.Empty<InventoryPlusPlugIn.IVisualPlugin>();


        protected override async void OnStartup(StartupEventArgs e)
        {
            // Both handlers are attached before any setting is read, so failures later in startup
            // reach CatchUnhandledException as well as the local catch.
            this.Dispatcher.UnhandledException += this.App_DispatcherUnhandledException;
            AppDomain.CurrentDomain.UnhandledException += CurrentDomain_UnhandledException;

            string singleInstance = ConfigurationManager.AppSettings["SingleInstance"];
            // A missing SingleInstance setting counts as enabled. Any casing of "true" also
            // enables the guard, and every other value turns it off.
            if (singleInstance == null || singleInstance.ToUpper() == "TRUE")
            {
                SingleInstanceGuard.EnsureSingleInstance();
            }

            if (string.IsNullOrEmpty(ConfigurationManager.AppSettings["Culture"]) == false)
            {
                UiHelper.ApplyCulture(ConfigurationManager.AppSettings["Culture"]);
            }

            // The two Task.Run calls below run on the thread pool and are not awaited, so startup
            // continues at once. Each target method catches and logs its own exceptions.
            try
            {
                // Initialize Power Event Manager for system sleep/hibernation detection
                Task.Run((Action)InitializePowerEventManager);

                // Disable report script execution by default to prevent custom code execution
                Task.Run((Action)DisableReportDesignerSandbox);

                string theme = ConfigurationManager.AppSettings["Theme"];

                try
                {
                    // A non-empty Theme setting is used unchanged. Only an empty or missing
                    // setting reaches the fallback below, and in that case the inner test for a
                    // non-empty theme is false, so the Win10System name is chosen.
                    if (string.IsNullOrEmpty(theme))
                    {
                        // If the license check throws, the empty catch leaves theme empty and
                        // startup continues with that value.
                        if (InventoryPlus.Library.Utility.Instance.CheckRegistryLicense()
                            && !string.IsNullOrEmpty(theme)
                            && theme == "Use System Default")
                        {
                            theme = LightweightTheme.Win11System.Name;
                        }
                        else
                        {
                            theme = LightweightTheme.Win10System.Name;
                        }
                    }
                }
                catch
                {
                }

                // Initialize DevExpress theme
                Common.Session.GlobalProperty.Theme = ApplicationThemeHelper.ApplicationThemeName = theme;

                InvPlusDbHelper.Instance.SalesReportKey = "";

                // OnStartup returns to WPF at this await. The rest of the method runs after launch
                // completes, and the outer catch still covers exceptions thrown inside
                // LaunchAsync.
                await AppStartup.LaunchAsync(Theme.FindTheme(Common.Session.GlobalProperty.Theme));

                var window = AppStartup.MainWindow;
                // A null window is handled the same way as an exception: log, show a message, shut
                // down.
                if (window != null)
                {
                    Current.MainWindow = window;
                    window.ShowActivated = true;
                    window.Show();
                }
                else
                {
                    _logger.Error("Main window could not be created");
                    MessageBox.Show("Error in Initialize", "Error Message", MessageBoxButton.OK, MessageBoxImage.Error);
                    Shutdown();
                }
            }
            catch (Exception exception)
            {
                _logger.Error(exception, "Error in OnStartup");
                MessageBox.Show("Error in Initialize", "Error Message", MessageBoxButton.OK, MessageBoxImage.Error);
                Shutdown();
            }
        }

        /// <summary>
        /// This event reports exceptions from any thread. It cannot keep the process alive, so
        /// IsTerminating is only logged after reporting.
        /// </summary>
        private void CurrentDomain_UnhandledException(object sender, System.UnhandledExceptionEventArgs e)
        {
            var exception = e.ExceptionObject as Exception;
            CatchUnhandledException(exception);

            if (e.IsTerminating)
            {
                _logger.Debug("Application is terminating");
            }
        }

        private void App_DispatcherUnhandledException(object sender, System.Windows.Threading.DispatcherUnhandledExceptionEventArgs e)
        {
            // Marking the exception handled keeps the dispatcher, and so the application, running
            // after the report.
            e.Handled = true;
            var exception = e.Exception;

            CatchUnhandledException(exception);

            // Allow application to continue running. Exit only if required.
        }

        private void CatchUnhandledException(Exception exception)
        {
            // The version string falls back to empty if reading assembly metadata throws. The
            // finally block logs the fatal exception either way.
            var version = "";
            try
            {
                var assemblyVersion = Assembly.GetExecutingAssembly().GetName();
                version = string.Format("{0} Version {1}", assemblyVersion.Name, assemblyVersion.Version);
            }
            catch (FaultException fe)
            {
                _logger.Error(fe, "Emailing log file failed on a business or file error in Database version");
                ServiceConnectionManager.Instance.RecoverRepositoryClient();
            }
            catch (Exception e)
            {
                _logger.Error(e, "Emailing log file failed in Database version");
            }
            finally
            {
                _logger.Error(exception, version + " Fatal Exception: " + exception.Message);
            }

            // The toast is used only when Utility.IsActive is false and a notification service
            // exists. Otherwise the blocking message box and the email dialog are shown.
            if (!InventoryPlus.Library.Utility.Instance.IsActive && NotificationManager.Instance.NotificationService != null)
            {
                NotificationService notificationService = NotificationManager.Instance.NotificationService as NotificationService;
                if (notificationService != null)
                {
                    // The service is configured through the dispatcher because this method can run
                    // on a non-UI thread from the AppDomain handler.
                    Application.Current.Dispatcher.Invoke(() =>
                    {
                        notificationService.CustomNotificationPosition = NotificationPosition.TopRight;

                        // TryFindResource returns null rather than throwing when the key is
                        // absent, and in that case the existing template is kept.
                        var template = Application.Current.TryFindResource("App.CustomToastTemplate") as DataTemplate;
                        if (template != null)
                        {
                            notificationService.CustomNotificationTemplate = template;
                        }
                    });
                }

                var viewModel = DevExpress.Mvvm.POCO.ViewModelSource.Create(() => new InventoryPlus.Library.CustomToastViewModel()
                {
                    Width = 300,
                    Height = 120,
                    Header = "Error Report Notification",
                    Content = "An error occurred on your system.",
                    ImageSource = DevExpress.Xpf.Core.DXImageHelper.GetImageSource("Warning"),
                    Background = new System.Windows.Media.SolidColorBrush(System.Windows.Media.Color.FromArgb(255, 255, 127, 100))
                });

                // ShowAsync is not awaited here. The user's response reaches
                // OnNotificationCompleted through ContinueWith.
                Application.Current.Dispatcher.Invoke(() =>
                {
                    NotificationManager.Instance.NotificationService
                        .CreateCustomNotification(viewModel)
                        .ShowAsync()
                        .ContinueWith(OnNotificationCompleted);
                });

                NotificationService usedNotificationService = NotificationManager.Instance.NotificationService as NotificationService;
                if (usedNotificationService != null)
                {
                    // The custom template is cleared once the notification has been created, so
                    // the service does not keep it for later notifications.
                    Application.Current.Dispatcher.Invoke(() => usedNotificationService.CustomNotificationTemplate = null);
                }
            }
            else
            {
                MessageBox.Show("A system error occurred.  This process will now shut down.  Please contact support.", "Error Report Notification", MessageBoxButton.OK, MessageBoxImage.Error);
                SendEmailErrorTask();
            }

            // Runs on both branches, after the user-facing notice has been shown or queued.
            CrashReporter.SendException(exception);
        }

        private void SendEmailErrorTask()
        {
            // The dialog must be created on the UI thread, so calls from other threads are
            // marshalled with Invoke. Invoke blocks the caller until ShowDialog closes.
            if (Application.Current.Dispatcher.CheckAccess() == false)
            {
                Application.Current.Dispatcher.Invoke(() =>
                {
                    SendEmailDlg sendemail = new SendEmailDlg();
                    sendemail.txtSubject.IsReadOnly = true;
                    sendemail.ShowDialog();
                });
            }
            else
            {
                SendEmailDlg sendemail = new SendEmailDlg();
                sendemail.txtSubject.IsReadOnly = true;
                sendemail.ShowDialog();
            }
        }

        protected override void OnExit(ExitEventArgs e)
        {
            // Each cleanup step runs inside the try, so a failure is logged and the remaining
            // steps in the try are skipped.
            try
            {
                // Cleanup Power Event Manager
                Library.PowerEventManager.Uninitialize();

                // Dispose of the database helper if it exists
                InvPlusDbHelper.Instance?.Dispose();

                _logger.Debug("Application exited");
            }
            catch (Exception exception)
            {
                _logger.Error(exception, "Fatal Exception on exit");
            }
            finally
            {
                // In the finally block so base.OnExit runs even when cleanup throws.
                base.OnExit(e);
            }
        }

        /// <summary>
        /// Initialize Power Event Manager to detect system sleep/hibernation
        /// </summary>
        private void InitializePowerEventManager()
        {
            try
            {
                // Runs on a thread-pool thread started from OnStartup. Errors are only logged, and
                // startup does not wait for it.
                InventoryPlus.Library.PowerEventManager.Initialize();
            }
            catch (Exception ex)
            {
                _logger.Error(ex, "Failed to initialize PowerEventManager");
            }
        }

        /// <summary>
        /// Disable report script execution by default to prevent custom code execution
        /// This prevents potential security vulnerabilities from malicious report code
        /// </summary>
        private void DisableReportDesignerSandbox()
        {
            try
            {
                // Deny script execution by default to prevent custom code execution in reports
                ScriptPermissionManager.GlobalInstance = new ScriptPermissionManager(ExecutionMode.Deny);
            }
            catch (Exception ex)
            {
                _logger.Error(ex, "Failed to disable report designer sandbox");
            }
        }

        private void OnNotificationCompleted(Task<NotificationResult> task)
        {
            // Only NotificationResult.Activated opens the email dialog. Every other result ends
            // the toast with no further action.
            if (task.Result == NotificationResult.Activated) // indicates that user clicked toast body.
                SendEmailErrorTask(); // Activates the send error email dialog
        }
    }
}
