/*
 * Refreshes parts of the Home dashboard off the UI thread and passes the results back through the
 * Dispatcher. OnDashboardOpenedEvent reloads only when Utility.Instance.IsDirty is true. It
 * fetches sales and backup status at the same time into a DashboardData holder and then renders
 * it. LoadBusinessLogoAsync converts the company logo on a worker thread before applying it. Tile
 * clicks are routed by the tile's Tag string. After each await, the async paths check isDesignMode
 * and cancellation again, and they log other exceptions instead of rethrowing them.
 */
using System;
using System.Threading;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Threading;
using DevExpress.Xpf.LayoutControl;
using InventoryPlus.Library;
using InventoryPlus.Models;
using Business.Data;

namespace InventoryPlus.Views
{
    public partial class Home
    {
        public async Task OnDashboardOpenedEvent(CancellationToken cancellationToken = default)
        {
            if (isDesignMode || Vm is null) return;

            // Any IsDirty value other than true, including null, skips the reload; these early
            // returns sit outside the try, so StopWaitIndicator is not called for them.
            if (Utility.Instance.IsDirty != true) return;

            if (!isDesignMode && !cancellationToken.IsCancellationRequested)
            {
                // Awaited so the loading state is reset before either fetch starts.
                await Dispatcher.InvokeAsync(ResetLoadingState, DispatcherPriority.Background);
            }

            try
            {
                try
                {
                    var dashboardData = new DashboardData { Owner = this };

                    // Both tasks start before anything is awaited, so the two fetches run at the
                    // same time.
                    var salesTask = Vm.TotalSalesAsync(cancellationToken, false);
                    var backupTask = Vm.GetBackupStatusAsync(cancellationToken);

                    var externalTasks = new Task[]
                    {
                        salesTask,
                        backupTask
                    };

                    // If either task faults, the exception surfaces here and goes to the general
                    // catch, so neither result is stored; ConfigureAwait(false) means the
                    // remaining code may run on a pool thread, which is why UI work goes through
                    // Dispatcher.
                    await Task.WhenAll(externalTasks).ConfigureAwait(false);

                    if (cancellationToken.IsCancellationRequested || isDesignMode) return;

                    // Both tasks have already finished, so these awaits only read their results.
                    dashboardData.salesData = await salesTask.ConfigureAwait(false);
                    dashboardData.backupStatus = await backupTask.ConfigureAwait(false);

                    if (!isDesignMode && !cancellationToken.IsCancellationRequested)
                    {
                        await Dispatcher.InvokeAsync(dashboardData.RefreshSalesView, DispatcherPriority.Background);
                    }
                }
                catch (OperationCanceledException)
                {
                    // Method was cancelled; no action needed
                }
                catch (Exception ex)
                {
                    log.Error($"{nameof(OnDashboardOpenedEvent)}: An error occurred: {ex.Message}");
                }
            }
            finally
            {
                // The finally block runs after cancellation, errors or the early return, so the
                // wait indicator is always stopped once the fetch has begun.
                if (!isDesignMode)
                {
                    await Dispatcher.BeginInvoke(new Action(StopWaitIndicator)).Task.ConfigureAwait(false);
                }
            }
        }

        public async Task LoadBusinessLogoAsync(CancellationToken cancellationToken = default)
        {
            var logoContext = new LogoContext
            {
                cancellationToken = cancellationToken,
                Owner = this
            };

            if (isDesignMode) return;

            try
            {
                var company = CompanyDetails.UserBusiness;
                // A missing company gives a null logo, which ends the method at the next check.
                logoContext.logoData = company is null ? null : company.GetLogoFromBase64();

                // Check if logoData is null before proceeding
                if (logoContext.logoData == null)
                {
                    return;
                }

                // Asynchronously convert the logo
                logoContext.imageBytes = await Task.Run<byte[]>(logoContext.ConvertLogoToPng, logoContext.cancellationToken).ConfigureAwait(false);

                // Check if imageBytes is null or if the operation is cancelled
                if (logoContext.imageBytes == null || logoContext.cancellationToken.IsCancellationRequested || isDesignMode)
                {
                    return;
                }

                // ApplyCompanyLogo touches UI elements, so it is marshalled to the Dispatcher
                // thread.
                await Dispatcher.BeginInvoke(new Action(logoContext.ApplyCompanyLogo)).Task.ConfigureAwait(false);
            }
            catch (OperationCanceledException)
            {
                // Method was cancelled; no action needed
            }
            catch (Exception ex)
            {
                log.Error($"{nameof(LoadBusinessLogoAsync)}: An error occurred: {ex.Message}");
            }
        }

        private async Task LoadNotificationsAsync(CancellationToken cancellationToken)
        {
            var callbackState = new CancelCallbackState
            {
                owner = this,
                cancellationToken = cancellationToken
            };

            if (isDesignMode) return;

            // Does nothing once the notification manager reports it is initialized.
            if (NotificationManager.Instance.IsInitialized) return;

            // Nothing here catches errors, so any failure stays in the returned task.
            await Task.Run(callbackState.ExecuteIfActive, callbackState.cancellationToken);

            if (callbackState.cancellationToken.IsCancellationRequested || isDesignMode) return;

            await Dispatcher.BeginInvoke(new Action(UpdateNotificationBadge));
        }

        /// <summary>
        /// Uses async void because it is an event handler; the catch below keeps exceptions from
        /// reaching the Dispatcher.
        /// </summary>
        private async void BtnTile_OnTile_Click(object sender, RoutedEventArgs e)
        {
            if (isDesignMode || !(sender is Tile tile)) return;

            // Tags are compared as strings; a null or unknown tag matches no case and does
            // nothing.
            var tag = tile.Tag?.ToString();

            try
            {
                switch (tag)
                {
                    case "BtnCashier":
                        ShowTileControl();
                        break;

                    case "BtnAddStock":
                        UiHelper.BeginBusyCheck();
                        // The lock guards reading cancellationTokenSource; the notification load
                        // is not awaited, so the lock is released at once.
                        lock (syncRoot)
                        {
                            if (cancellationTokenSource != null && !cancellationTokenSource.Token.IsCancellationRequested)
                            {
                                _ = LoadNotificationsAsync(cancellationTokenSource.Token);
                            }
                        }
                        break;

                    case "BtnStkTransfer":
                        // Because of ConfigureAwait(false), code after this await may run on a
                        // pool thread; only break follows here.
                        await RefreshDashboardAsync().ConfigureAwait(false);
                        break;

                    case "BtnPrintingStation":
                        await LoadDashboardAsync().ConfigureAwait(false);
                        break;
                }
            }
            catch (Exception ex)
            {
                log.Error($"{nameof(BtnTile_OnTile_Click)}: An error occurred: {ex.Message}");
            }
        }
    }
}
