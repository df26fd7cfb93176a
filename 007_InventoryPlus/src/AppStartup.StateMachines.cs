/*
 * Drives startup and background work as IAsyncStateMachine structs. Each runs its steps in order
 * and, at any await that has not finished, stores its awaiter and resume point and returns until
 * the builder calls MoveNext again. ApplyPageThemeState themes pages and windows and preloads
 * themes, and MainViewOpener registers and opens the main pages while reporting progress.
 * BackgroundTaskRunner and CancellableTaskRunner start only when their flag in AppStartup is
 * clear, setting it under SyncRoot. CancellationCleanup clears both flags under the same lock,
 * then cancels and disposes the shared CancellationTokenSource.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Threading;
using System.Threading.Tasks;

internal static partial class AppStartup {
    private partial struct ApplyPageThemeState : IAsyncStateMachine {
        /// <summary>
        /// Runs four awaited steps in order: a status update; theming followed by a second status
        /// update; a frame-rate change with a third status update; and a theme preload. Each step
        /// sits behind a guard on resumeAt, so a resumed call skips every step before its resume
        /// point. For example, State 1 skips the first block, reloads the stored awaiter and sets
        /// resumeAt to -1, so steps three and four then run from their start.
        /// </summary>
        void IAsyncStateMachine.MoveNext() {
            int resumeAt = State;
            try {
                try {
                    TaskAwaiter awaiter;
                    // Entered on a fresh start (negative) or when resuming at point 0; any higher
                    // resume point skips this step.
                    if (resumeAt <= 0) {
                        if (resumeAt == 0) {
                            // On resume the stored awaiter is taken back and the field cleared,
                            // and resumeAt becomes -1 so every later guard runs its step fresh.
                            awaiter = pendingAwaiter;
                            pendingAwaiter = default(TaskAwaiter);
                            State = resumeAt = -1;
                        } else {
                            awaiter = SetStatusAsync(ConstantProvider.DecodeDouble(60), ResourceTable.GetString(245237)).GetAwaiter();
                            // A task that has already finished continues synchronously without
                            // suspending.
                            if (!awaiter.IsCompleted) {
                                State = 0;
                                pendingAwaiter = awaiter;
                                // Registers this struct as the continuation; after the return,
                                // State and pendingAwaiter are the only record of where to
                                // continue.
                                Builder.AwaitUnsafeOnCompleted(ref awaiter, ref this);
                                return;
                            }
                        }
                        // Rethrows a failure of the awaited task, which the inner catch below
                        // logs.
                        awaiter.GetResult();
                    }
                    if (resumeAt <= 1) {
                        if (resumeAt == 1) {
                            awaiter = pendingAwaiter;
                            pendingAwaiter = default(TaskAwaiter);
                            State = resumeAt = -1;
                        } else {
                            // Applies myTheme to each page and window fetched through GetPage and
                            // GetWindow, in this order, before the next status update.
                            global::ApplyTheme.ApplyThemeName(AppStartup.GetPage<InventoryPlus.Views.SalesEntry>(), myTheme);
                            global::ApplyTheme.ApplyThemeName(AppStartup.GetPage<InventoryPlus.Views.Purchase>(), myTheme);
                            global::ApplyTheme.ApplyThemeName(AppStartup.GetPage<InventoryPlus.Views.ItemsDetail>(), myTheme);
                            global::ApplyTheme.ApplyThemeName(AppStartup.GetPage<InventoryPlus.Views.Voucher>(), myTheme);
                            global::ApplyTheme.ApplyThemeName(AppStartup.GetPage<InventoryPlus.Views.Estimation>(), myTheme);
                            global::ApplyTheme.ApplyThemeName(AppStartup.GetPage<InventoryPlus.Views.Inventory.StockJournal>(), myTheme);
                            global::ApplyTheme.ApplyThemeName(AppStartup.GetPage<InventoryPlus.Views.WorkOrder.WorkOrderManagement>(), myTheme);
                            global::ApplyTheme.ApplyThemeName(AppStartup.GetWindow<InventoryPlus.Views.Accounts.ManageCashCustomerDlg>(), myTheme);
                            global::ApplyTheme.ApplyThemeName(AppStartup.GetWindow<InventoryPlus.Views.DxPreview>(), myTheme);
                            // Home is themed as a new instance created here, not as one fetched
                            // through GetPage.
                            global::ApplyTheme.ApplyThemeName(new InventoryPlus.Views.Home(), myTheme);
                            awaiter = SetStatusAsync(ConstantProvider.DecodeDouble(19), ResourceTable.GetString(245194)).GetAwaiter();
                            if (!awaiter.IsCompleted) {
                                State = 1;
                                pendingAwaiter = awaiter;
                                Builder.AwaitUnsafeOnCompleted(ref awaiter, ref this);
                                return;
                            }
                        }
                        awaiter.GetResult();
                    }
                    if (resumeAt <= 2) {
                        if (resumeAt == 2) {
                            awaiter = pendingAwaiter;
                            pendingAwaiter = default(TaskAwaiter);
                            State = resumeAt = -1;
                        } else {
                            EnableTimelineFrameRate();
                            awaiter = SetStatusAsync(ConstantProvider.DecodeDouble(28), ResourceTable.GetString(244770)).GetAwaiter();
                            if (!awaiter.IsCompleted) {
                                State = 2;
                                pendingAwaiter = awaiter;
                                Builder.AwaitUnsafeOnCompleted(ref awaiter, ref this);
                                return;
                            }
                        }
                        awaiter.GetResult();
                    }
                    // The last step needs only an equality test, because no later step exists to
                    // fall through to.
                    if (resumeAt == 3) {
                        awaiter = pendingAwaiter;
                        pendingAwaiter = default(TaskAwaiter);
                        State = resumeAt = -1;
                    } else {
                        // Starts the theme preload with an empty category array.
                        awaiter = DevExpress.Xpf.Core.ApplicationThemeHelper.PreloadAsync(new DevExpress.Xpf.Core.PreloadCategories[0]).GetAwaiter();
                        if (!awaiter.IsCompleted) {
                            State = 3;
                            pendingAwaiter = awaiter;
                            Builder.AwaitUnsafeOnCompleted(ref awaiter, ref this);
                            return;
                        }
                    }
                    awaiter.GetResult();
                } catch (Exception ex) {
                    // A failure in any step is logged and swallowed, so the steps after the
                    // failing one are skipped but the task still completes successfully.
                    Log.Error(ex, ResourceTable.GetString(244792));
                }
            } catch (Exception ex) {
                // Reached only if something outside the inner catch throws, such as the logging
                // call; the task then faults with that exception.
                State = -2;
                Builder.SetException(ex);
                return;
            }
            // State -2 marks the machine finished before the builder completes the task.
            State = -2;
            Builder.SetResult();
        }

        /// <summary>
        /// Hands the builder the boxed machine that later continuations resume.
        /// </summary>
        void IAsyncStateMachine.SetStateMachine(IAsyncStateMachine stateMachine) {
            Builder.SetStateMachine(stateMachine);
        }
    }

    /// <summary>
    /// Registers the SalesEntry, Purchase and ItemsDetail pages and two windows, navigates to
    /// SalesEntry and reports progress after each page. Each step has its own try, so a failure is
    /// logged and the next step still runs. State, Builder and pendingAwaiter carry the resume
    /// point across suspensions.
    /// </summary>
    [StructLayout(LayoutKind.Auto)]
    private struct MainViewOpener : IAsyncStateMachine {
        /// <summary>
        /// A negative value starts from the top, 0 to 3 name the await to resume after, and -2
        /// marks completion.
        /// </summary>
        public int State;
        public AsyncTaskMethodBuilder Builder;
        private TaskAwaiter pendingAwaiter;

        void IAsyncStateMachine.MoveNext() {
            // A local, so it is null again on every MoveNext call; it is needed only before the
            // navigation await.
            InventoryPlus.Views.SalesEntry salesEntry = null;
            int resumeAt = State;
            try {
                // A fresh start does work only when Utility.Instance.IsDirty is true; otherwise
                // the task completes at once with nothing registered. A resume always re-enters.
                if (resumeAt >= 0 || InventoryPlus.Library.Utility.Instance.IsDirty) {
                    TaskAwaiter awaiter;
                    // Registration runs only on a fresh start, because it comes before the first
                    // await.
                    if (resumeAt < 0) {
                        try {
                            SelfInstanceHolder506.Register(Pages, ResourceTable.GetString(244833), new InventoryPlus.Views.SalesEntry());
                        } catch (Exception ex) {
                            Log.Error(ex, ResourceTable.GetString(244846));
                        }
                    }
                    if (resumeAt <= 0) {
                        try {
                            // Navigation runs when resuming at point 0, or on a fresh start when
                            // IsDirty holds and GetPage returns a non-null SalesEntry. A null page
                            // skips navigation but not the later steps.
                            if (resumeAt == 0 || (InventoryPlus.Library.Utility.Instance.IsDirty && (salesEntry = GetPage<InventoryPlus.Views.SalesEntry>()) != null)) {
                                try {
                                    if (resumeAt == 0) {
                                        awaiter = pendingAwaiter;
                                        pendingAwaiter = default(TaskAwaiter);
                                        State = resumeAt = -1;
                                    } else {
                                        awaiter = NavigateToPageAsync(salesEntry).GetAwaiter();
                                        if (!awaiter.IsCompleted) {
                                            State = 0;
                                            pendingAwaiter = awaiter;
                                            Builder.AwaitUnsafeOnCompleted(ref awaiter, ref this);
                                            return;
                                        }
                                    }
                                    awaiter.GetResult();
                                } catch (Exception ex) {
                                    // Logs a navigation failure; the catch below covers the
                                    // condition itself, including GetPage.
                                    Log.Error(ex, ResourceTable.GetString(244905));
                                }
                            }
                        } catch (Exception ex) {
                            Log.Error(ex, ResourceTable.GetString(244969));
                        }
                    }
                    if (resumeAt <= 1) {
                        try {
                            if (resumeAt == 1) {
                                awaiter = pendingAwaiter;
                                pendingAwaiter = default(TaskAwaiter);
                                State = resumeAt = -1;
                            } else {
                                // All three progress updates use the same message resource and
                                // differ only in their decoded value.
                                awaiter = SetProgressAsync(ConstantProvider.DecodeDouble(65), ResourceTable.GetString(244527)).GetAwaiter();
                                if (!awaiter.IsCompleted) {
                                    State = 1;
                                    pendingAwaiter = awaiter;
                                    Builder.AwaitUnsafeOnCompleted(ref awaiter, ref this);
                                    return;
                                }
                            }
                            awaiter.GetResult();
                        } catch (Exception ex) {
                            Log.Error(ex, ResourceTable.GetString(244542));
                        }
                    }
                    // Uses < rather than <= because the Purchase registration comes before await
                    // 2, so resuming at 2 must not register a second instance.
                    if (resumeAt < 2) {
                        try {
                            SelfInstanceHolder506.Register(Pages, ResourceTable.GetString(244510), new InventoryPlus.Views.Purchase());
                        } catch (Exception ex) {
                            Log.Error(ex, ResourceTable.GetString(244581));
                        }
                    }
                    if (resumeAt <= 2) {
                        try {
                            if (resumeAt == 2) {
                                awaiter = pendingAwaiter;
                                pendingAwaiter = default(TaskAwaiter);
                                State = resumeAt = -1;
                            } else {
                                awaiter = SetProgressAsync(ConstantProvider.DecodeDouble(66), ResourceTable.GetString(244527)).GetAwaiter();
                                if (!awaiter.IsCompleted) {
                                    State = 2;
                                    pendingAwaiter = awaiter;
                                    Builder.AwaitUnsafeOnCompleted(ref awaiter, ref this);
                                    return;
                                }
                            }
                            awaiter.GetResult();
                        } catch (Exception ex) {
                            Log.Error(ex, ResourceTable.GetString(244642));
                        }
                    }
                    // Same rule as above: resuming at 3 must skip the ItemsDetail registration
                    // already done before that await.
                    if (resumeAt < 3) {
                        try {
                            SelfInstanceHolder506.Register(Pages, ResourceTable.GetString(244610), new InventoryPlus.Views.ItemsDetail());
                        } catch (Exception ex) {
                            Log.Error(ex, ResourceTable.GetString(244622));
                        }
                    }
                    // The final await has no guard, since every earlier resume point falls through
                    // to it after resetting resumeAt to -1.
                    try {
                        if (resumeAt == 3) {
                            awaiter = pendingAwaiter;
                            pendingAwaiter = default(TaskAwaiter);
                            State = resumeAt = -1;
                        } else {
                            awaiter = SetProgressAsync(ConstantProvider.DecodeDouble(67), ResourceTable.GetString(244527)).GetAwaiter();
                            if (!awaiter.IsCompleted) {
                                State = 3;
                                pendingAwaiter = awaiter;
                                Builder.AwaitUnsafeOnCompleted(ref awaiter, ref this);
                                return;
                            }
                        }
                        awaiter.GetResult();
                    } catch (Exception ex) {
                        Log.Error(ex, ResourceTable.GetString(244680));
                    }
                    // The two windows go into Windows through SelfInstanceHolder507 after the last
                    // await, so they are registered only once the third progress update has
                    // finished or failed.
                    try {
                        SelfInstanceHolder507.Register(Windows, ResourceTable.GetString(244264), new InventoryPlus.Views.Accounts.ManageCashCustomerDlg());
                    } catch (Exception ex) {
                        Log.Error(ex, ResourceTable.GetString(244226));
                    }
                    try {
                        SelfInstanceHolder507.Register(Windows, ResourceTable.GetString(244296), new InventoryPlus.Views.DxPreview());
                    } catch (Exception ex) {
                        Log.Error(ex, ResourceTable.GetString(244310));
                    }
                }
            } catch (Exception ex) {
                // Reached only when something outside the per-step catches throws, such as a
                // logging call or the IsDirty check.
                State = -2;
                Builder.SetException(ex);
                return;
            }
            State = -2;
            Builder.SetResult();
        }

        void IAsyncStateMachine.SetStateMachine(IAsyncStateMachine stateMachine) {
            Builder.SetStateMachine(stateMachine);
        }
    }

    /// <summary>
    /// Starts the background polling task at most once. Under SyncRoot it checks Enabled and, if it
    /// is clear, sets it; a call made while Enabled is set completes without starting anything.
    /// CancellationCleanup clears Enabled again.
    /// </summary>
    [StructLayout(LayoutKind.Auto)]
    private struct BackgroundTaskRunner : IAsyncStateMachine {
        public int State;
        public AsyncTaskMethodBuilder Builder;
        private TaskAwaiter pendingAwaiter;

        void IAsyncStateMachine.MoveNext() {
            int resumeAt = State;
            try {
                // Stays true on resume, because the flag check was made on the first call.
                bool started = true;
                if (resumeAt != 0) {
                    object syncRoot = SyncRoot;
                    bool lockTaken = false;
                    try {
                        Monitor.Enter(syncRoot, ref lockTaken);
                        // Test and set happen under one lock, so two concurrent callers cannot
                        // both see Enabled false.
                        if (Enabled) {
                            started = false;
                        } else {
                            Enabled = true;
                        }
                    } finally {
                        if (lockTaken) {
                            Monitor.Exit(syncRoot);
                        }
                    }
                }
                if (started) {
                    try {
                        TaskAwaiter awaiter;
                        if (resumeAt == 0) {
                            awaiter = pendingAwaiter;
                            pendingAwaiter = default(TaskAwaiter);
                            State = resumeAt = -1;
                        } else {
                            // The delegate is created once and cached in InitTaskFactory, so later
                            // starts reuse it.
                            Func<Task> factory = BackgroundPolling.InitTaskFactory;
                            if (factory == null) {
                                factory = new Func<Task>(BackgroundPolling.Instance.ShowSplashAsync);
                                BackgroundPolling.InitTaskFactory = factory;
                            }
                            awaiter = TaskStarter.Start(factory).GetAwaiter();
                            if (!awaiter.IsCompleted) {
                                State = 0;
                                pendingAwaiter = awaiter;
                                Builder.AwaitUnsafeOnCompleted(ref awaiter, ref this);
                                return;
                            }
                        }
                        awaiter.GetResult();
                    } catch (OperationCanceledException) {
                    } catch (Exception ex) {
                        // Other failures are logged. A cancellation is swallowed above, so in
                        // either case the task completes normally.
                        Log.Error(ex, ResourceTable.GetString(244368));
                    }
                }
            } catch (Exception ex) {
                State = -2;
                Builder.SetException(ex);
                return;
            }
            State = -2;
            Builder.SetResult();
        }

        void IAsyncStateMachine.SetStateMachine(IAsyncStateMachine stateMachine) {
            Builder.SetStateMachine(stateMachine);
        }
    }

    /// <summary>
    /// Runs a CancellableWorker on the thread pool while no other run is active. Under SyncRoot it
    /// sets IsActive and creates a CancellationTokenSource, which it stores both in _cancellation
    /// and in the worker. CancellationCleanup later takes that source out of _cancellation to
    /// cancel and dispose it.
    /// </summary>
    [StructLayout(LayoutKind.Auto)]
    private struct CancellableTaskRunner : IAsyncStateMachine {
        public int State;
        public AsyncTaskMethodBuilder Builder;
        private TaskAwaiter pendingAwaiter;

        void IAsyncStateMachine.MoveNext() {
            // A local, needed only until Task.Run receives the worker's method and token.
            CancellableWorker worker = null;
            int resumeAt = State;
            try {
                bool started = true;
                if (resumeAt != 0) {
                    worker = new CancellableWorker();
                    // Left null when another run is active; in that case started becomes false and
                    // Task.Run is never reached.
                    worker.localCts = null;
                    object syncRoot = SyncRoot;
                    bool lockTaken = false;
                    try {
                        Monitor.Enter(syncRoot, ref lockTaken);
                        if (IsActive) {
                            started = false;
                        } else {
                            IsActive = true;
                            // The same source serves two roles: _cancellation lets
                            // CancellationCleanup cancel this run, and localCts supplies its token
                            // to Task.Run below.
                            _cancellation = new CancellationTokenSource();
                            worker.localCts = _cancellation;
                        }
                    } finally {
                        if (lockTaken) {
                            Monitor.Exit(syncRoot);
                        }
                    }
                }
                if (started) {
                    try {
                        TaskAwaiter awaiter;
                        if (resumeAt == 0) {
                            awaiter = pendingAwaiter;
                            pendingAwaiter = default(TaskAwaiter);
                            State = resumeAt = -1;
                        } else {
                            // If the token is already canceled before the worker starts, the
                            // returned task is canceled and GetResult throws
                            // OperationCanceledException, which is swallowed.
                            awaiter = Task.Run(new Func<Task>(worker.RunAsync), worker.localCts?.Token ?? CancellationToken.None).GetAwaiter();
                            if (!awaiter.IsCompleted) {
                                State = 0;
                                pendingAwaiter = awaiter;
                                Builder.AwaitUnsafeOnCompleted(ref awaiter, ref this);
                                return;
                            }
                        }
                        awaiter.GetResult();
                    } catch (OperationCanceledException) {
                    } catch (Exception ex) {
                        // Any other failure of the worker is logged, and the task still completes
                        // normally.
                        Log.Error(ex, ResourceTable.GetString(244477));
                    }
                }
            } catch (Exception ex) {
                State = -2;
                Builder.SetException(ex);
                return;
            }
            State = -2;
            Builder.SetResult();
        }

        void IAsyncStateMachine.SetStateMachine(IAsyncStateMachine stateMachine) {
            Builder.SetStateMachine(stateMachine);
        }
    }

    /// <summary>
    /// Stops both runners. Under SyncRoot it clears IsActive and Enabled if either is set and takes
    /// the source out of _cancellation. Outside the lock it then cancels that source, awaits
    /// ResourceLoader.LoadAsync and disposes the source. When no source was taken, nothing is
    /// canceled or awaited and the task completes at once.
    /// </summary>
    [StructLayout(LayoutKind.Auto)]
    private struct CancellationCleanup : IAsyncStateMachine {
        public int State;
        public AsyncTaskMethodBuilder Builder;
        /// <summary>
        /// Kept as a field, not a local, because the source must survive the suspension at the
        /// LoadAsync await until it is disposed.
        /// </summary>
        private CancellationTokenSource cancellationSource;
        private TaskAwaiter pendingAwaiter;

        void IAsyncStateMachine.MoveNext() {
            int resumeAt = State;
            try {
                // On resume the lock step is skipped and the stored source is used.
                bool canceling = resumeAt == 0;
                if (!canceling) {
                    cancellationSource = null;
                    object syncRoot = SyncRoot;
                    bool lockTaken = false;
                    try {
                        Monitor.Enter(syncRoot, ref lockTaken);
                        // Both flags are cleared together, so afterwards either runner may start
                        // again.
                        if (IsActive || Enabled) {
                            IsActive = false;
                            Enabled = false;
                            if (_cancellation != null) {
                                cancellationSource = _cancellation;
                                // _cancellation is cleared under the lock, so only this call holds
                                // the source it cancels and disposes.
                                _cancellation = null;
                            }
                        }
                    } finally {
                        if (lockTaken) {
                            Monitor.Exit(syncRoot);
                        }
                    }
                    // A source exists only when CancellableTaskRunner started a run, so a call
                    // that clears only Enabled cancels and awaits nothing.
                    canceling = cancellationSource != null;
                }
                if (canceling) {
                    try {
                        try {
                            TaskAwaiter awaiter;
                            if (resumeAt == 0) {
                                awaiter = pendingAwaiter;
                                pendingAwaiter = default(TaskAwaiter);
                                State = resumeAt = -1;
                            } else {
                                // Cancel comes before the await, so the worker's token is already
                                // signaled while LoadAsync runs.
                                cancellationSource?.Cancel();
                                awaiter = ResourceLoader.LoadAsync(ConstantProvider.DecodeInt(89)).GetAwaiter();
                                if (!awaiter.IsCompleted) {
                                    State = 0;
                                    pendingAwaiter = awaiter;
                                    Builder.AwaitUnsafeOnCompleted(ref awaiter, ref this);
                                    return;
                                }
                            }
                            awaiter.GetResult();
                        } catch (ObjectDisposedException) {
                        } catch (Exception ex) {
                            // An ObjectDisposedException is ignored above; other failures during
                            // the cancel or the await are logged.
                            Log.Error(ex, ResourceTable.GetString(244440));
                        }
                    } finally {
                        // While the machine is suspended at the await, State is 0, so disposal is
                        // skipped. It runs only after the await finishes or the step throws, when
                        // State is negative.
                        if (State < 0) {
                            try {
                                cancellationSource?.Dispose();
                            } catch (Exception ex) {
                                Log.Error(ex, ResourceTable.GetString(243975));
                            }
                        }
                    }
                }
            } catch (Exception ex) {
                State = -2;
                // Cleared on both exits so the finished machine keeps no reference to the disposed
                // source.
                cancellationSource = null;
                Builder.SetException(ex);
                return;
            }
            State = -2;
            cancellationSource = null;
            Builder.SetResult();
        }

        void IAsyncStateMachine.SetStateMachine(IAsyncStateMachine stateMachine) {
            Builder.SetStateMachine(stateMachine);
        }
    }

    [StructLayout(LayoutKind.Auto)]
    private partial struct RunSplashStateMachine : IAsyncStateMachine {
        /// <summary>
        /// State and Builder follow the same scheme as the machines above.
        /// </summary>
        public int State;
        public AsyncTaskMethodBuilder Builder;
        /// <summary>
        /// A callback taking a string, kept as a field so it survives suspensions.
        /// </summary>
        public Action<string> updateSplash;
        /// <summary>
        /// Kept as a field so the token survives suspensions.
        /// </summary>
        public CancellationToken cancellationToken;
        private TaskAwaiter awaiter;
    }
}
