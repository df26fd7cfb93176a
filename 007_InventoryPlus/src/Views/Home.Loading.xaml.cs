/*
 * Runs the Home page's startup loading. ShowSplashScreenAsync locks syncRoot to reuse or replace
 * the shared cancellationTokenSource, shows a wait indicator and login details, checks for an
 * application update, then loads notifications and backup status in parallel if the dashboard can
 * load. InitializeAsync moves UI work onto the dispatcher and data loading onto a pool thread,
 * checking the token before each step. LoadingImageSliderAsync probes the image folder off the UI
 * thread, then builds a fade animation on it. Each method returns at once in design mode, and
 * failures are logged rather than rethrown.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Media;
using System.Windows.Media.Animation;
using System.Threading.Tasks;
using System.Net.Http;
using Newtonsoft.Json;
using NLog;
using System.Threading;
using System.IO;
using System.IO.Compression;
using System.Collections.Concurrent;
using Microsoft.Win32;
using System.Windows.Threading;
using DevExpress.Xpf.Grid;
using DevExpress.Xpf.Core;
using DevExpress.Xpf.Editors;
using DevExpress.Xpf.Printing;
using DevExpress.Xpo;
using DevExpress.Xpo.DB.Exceptions;
using DevExpress.Mvvm.POCO;
using InventoryPlus.Models;
using InventoryPlus.Services;
using System.Dynamic;
using CsvHelper;
using LocalResources;
using DevExpress.Xpf.RichEdit;
using DevExpress.Data.Filtering;
using static System.Windows.Application;
using System.Windows.Media.Effects;
using CsvHelper.Configuration;
using static System.Windows.Forms.AxHost;
using Button = DevExpress.Xpf.Core.SimpleButton;
using Window = DevExpress.Xpf.Core.DXWindow;
using DevExpress.XtraPrinting;
using DevExpress.XtraPrinting.Native;
using DevExpress.Office.Utils;
using Page = System.Windows.Controls.Page;

namespace InventoryPlus.Views
{
    /// <summary>
    /// Interaction logic for Home.xaml
    /// </summary>
    public partial class Home : Page
    {
        private async Task ShowBackupStatusAsync()
        {
            if (isDesignMode || Vm == null)
            {
                return;
            }
            try
            {
                // The dialog must be built on the UI thread, so it goes through the dispatcher;
                // ConfigureAwait(false) means the method does not need to resume there afterwards.
                await Dispatcher.BeginInvoke(new Action(ShowBackupStatusDialog), new object[0]).Task.ConfigureAwait(false);
            }
            catch (Exception ex)
            {
                log.Error(ex, "Error showing backup status.");
            }
        }

        /// <summary>
        /// As async void, nobody can await this method or observe its exceptions, so every failure
        /// is caught below.
        /// </summary>
        private async void ShowSplashScreenAsync()
        {
            if (isDesignMode || Vm == null)
            {
                return;
            }
            object lockObj = syncRoot;
            bool isLocked = false;
            CancellationToken cancellationToken;
            try
            {
                // A source that is null or already cancelled is disposed and replaced, so a new
                // load does not start out cancelled. A live source is shared, so one Cancel stops
                // every load holding its token.
                Monitor.Enter(lockObj, ref isLocked);
                if (cancellationTokenSource == null || cancellationTokenSource.IsCancellationRequested)
                {
                    cancellationTokenSource?.Dispose();
                    cancellationTokenSource = new();
                }
                // The token is read inside the lock so it belongs to the source that was current
                // when this call began.
                cancellationToken = cancellationTokenSource.Token;
            }
            finally
            {
                if (isLocked)
                {
                    Monitor.Exit(lockObj);
                }
            }
            ShowWaitIndicator($"{Language.GetMessage("LOADING")}...");
            SetLoginInformation();
            try
            {
                if (cancellationToken.IsCancellationRequested || isDesignMode)
                {
                    return;
                }
                await CheckApplicationUpdateAsync(cancellationToken).ConfigureAwait(false);
                if (CanLoadDashboard())
                {
                    // Both loads start before either is awaited, so they run at the same time. If
                    // either throws, WhenAll rethrows, and a cancellation is swallowed by the
                    // empty catch.
                    Task notificationsTask = LoadNotificationsAsync(cancellationToken);
                    Task backupStatusTask = LoadBackupStatusAsync(cancellationToken);
                    await Task.WhenAll(notificationsTask, backupStatusTask).ConfigureAwait(false);
                }
            }
            catch (OperationCanceledException)
            {
            }
            catch (Exception ex)
            {
                // Only the message is logged, not the exception object or its stack trace.
                log.Error("Error loading home page. " + ex.Message);
            }
        }

        private async Task InitializeAsync(CancellationToken cancellationToken)
        {
            if (isDesignMode || Vm == null)
            {
                return;
            }
            // With no company name, only the wait indicator is set, and the menu, data and badge
            // steps are skipped.
            if (string.IsNullOrEmpty(Vm.CompanyName))
            {
                if (!isDesignMode && !cancellationToken.IsCancellationRequested)
                {
                    // Background priority lets higher-priority dispatcher work, such as rendering,
                    // run first.
                    await Dispatcher.InvokeAsync(() => SetWaitIndicator(), DispatcherPriority.Background).Task;
                }
                return;
            }
            if (!isDesignMode && !cancellationToken.IsCancellationRequested)
            {
                await Dispatcher.InvokeAsync(() => ProcessMenuAction(), DispatcherPriority.Background).Task;
            }
            if (!isDesignMode && !cancellationToken.IsCancellationRequested)
            {
                // Task.Run unwraps the async lambda, so the await waits for LoadDataAsync to
                // finish. If the token is cancelled before the task starts, the await throws
                // OperationCanceledException, and this method does not catch it.
                await Task.Run(() => LoadDataAsync(cancellationToken), cancellationToken).ConfigureAwait(false);
            }
            if (!isDesignMode && !cancellationToken.IsCancellationRequested)
            {
                // The badge is refreshed only after the data load has completed.
                await Dispatcher.BeginInvoke(new Action(UpdateNotificationBadge), new object[0]).Task.ConfigureAwait(false);
            }
        }

        private async Task LoadingImageSliderAsync()
        {
            if (isDesignMode)
            {
                return;
            }
            try
            {
                string fullPath = Path.GetFullPath(AppDomain.CurrentDomain.BaseDirectory);
                string backgroundImagePath = Path.Combine(fullPath, "Images/HomeImages");
                // The directory check and file listing run on a pool thread to keep disk access
                // off the UI thread.
                bool hasImages = await Task.Run(() => Directory.Exists(backgroundImagePath) && Directory.GetFiles(backgroundImagePath).Length != 0).ConfigureAwait(continueOnCapturedContext: false);
                if (!isDesignMode)
                {
                    await Dispatcher.BeginInvoke(new Action(delegate
                    {
                        if (!isDesignMode)
                        {
                            // Fades from transparent to white over 500 ms, slowing down during the
                            // last 10% (50 ms), and holds white when it ends.
                            ColorAnimation animation = new ColorAnimation
                            {
                                From = Colors.Transparent,
                                To = Colors.White,
                                DecelerationRatio = 0.1,
                                FillBehavior = FillBehavior.HoldEnd,
                                Duration = TimeSpan.FromMilliseconds(500.0)
                            };
                            LoadImage(animation);
                        }
                    }), new object[0]).Task.ConfigureAwait(false);
                }
            }
            catch (Exception ex)
            {
                // Any failure, including in LoadImage, is logged, so the page still loads without
                // the slider.
                log.Error("Error loading background images. " + ex.Message);
            }
        }
    }
}
