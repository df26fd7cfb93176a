/*
 * Starts the program either as the WPF application or, when given arguments, as a headless helper
 * run. The helper run installs a Dispatcher context, blocks on IsHelperUse, disposes the shared
 * database helper and exits with 0 or 1. IsHelperUse opens the most recent company connection,
 * then awaits AppStartup.ShutdownAsync, a Utility refresh and its pending task. After that it runs
 * a backup or a report file sync, chosen by the first argument.
 */
using System;
using System.Linq;
using System.Threading.Tasks;
using InvPlusDBProvider;
using System.Windows;
using System.Windows.Threading;
using NLog;
using InventoryPlus.Library;
using InventoryPlus.ViewModel;
using System.Threading;
using InventoryPlus.Service;

namespace InventoryPlus
{
    public class Program
    {
        private static Logger _logger = LogManager.GetCurrentClassLogger();

        /// <summary>
        /// The main entry point for the application.
        /// </summary>
        [STAThread]
        public static void Main(string[] args)
        {
            _logger.Trace("Main() - Application is starting");
            _logger.Trace("Main() - Args:" + String.Join(", ", args));
            // Every thread's principal: the login window signs the user in to it (CustomPrincipal.Login).
            AppDomain.CurrentDomain.SetThreadPrincipal(new CustomPrincipal());

            if(args == null || args.Length == 0)
            {
                App app = new App();
                app.InitializeComponent();
                app.Run();
            }
            else
            {
                // The helper path never starts an App, so the main thread gets a Dispatcher-based
                // SynchronizationContext here for code that captures the current context.
                SynchronizationContext.SetSynchronizationContext(new DispatcherSynchronizationContext(Dispatcher.CurrentDispatcher));
                // Blocks Main until the async work ends; GetResult rethrows an exception from
                // IsHelperUse without wrapping it.
                bool ishelperuse = IsHelperUse(args).GetAwaiter().GetResult();
                // Dispose errors are swallowed so the exit code depends only on the helper result.
                try
                {
                    InvPlusDbHelper helper = InvPlusDbHelper.Instance;
                    if (helper != null)
                        helper.Dispose();
                }
                catch
                {
                }
                Environment.Exit(ishelperuse ? 0 : 1);
            }
        }

        private static async Task<bool> IsHelperUse(string[] args)
        {
            bool result = false;
            try
            {
                Library.Utility.Instance.IsLicensed = true;
                result = await ViewModelFactory.GetMainViewModel().OpenCompanyConnectionFromRecentListAsync().ConfigureAwait(false);
                // If no recent company connection opened, this returns false and skips the rest,
                // which Main turns into exit code 1.
                if (!result)
                    return result;

                await AppStartup.ShutdownAsync();
                await Library.Utility.Instance.RefreshAsync();
                await Library.Utility.Instance.PendingTask;

                // An argument matching neither constant leaves result true from the opened
                // connection, so Main still exits with 0.
                if (args != null && args.Length > 0 && args[0] == ProjectConstant.ASK_BACKUP_FILE)
                {
                    await BackupManager.Instance.RunBackupAsync(true, default(CancellationToken)).ConfigureAwait(false);
                    BackupManager.Instance.CleanupOldBackups(Convert.ToString(ServiceFactory.MasterData.GetBackupDetails(false)));
                    result = true;
                }
                else if (args != null && args.Length > 0 && args[0] == ProjectConstant.IS_FORCE_UPGRADE)
                {
                    // Blocks on the sync inside this async method; a failure surfaces as an
                    // AggregateException.
                    Task.WaitAll(ReportSyncService.Instance.SyncPendingFilesAsync());
                    result = true;
                }
            }
            catch (Exception)
            {
                throw;
            }
            return result;
        }
    }
}
