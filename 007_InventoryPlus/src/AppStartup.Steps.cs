using System;
using System.Runtime.CompilerServices;
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Controls;
using DevExpress.Xpf.Core;

/// <summary>
/// The start and shutdown steps of AppStartup whose bodies the other pieces call or hold as state machines
/// (AppStartup.StateMachines.cs): each step starts its state machine or runs the orphan step it stands for.
/// </summary>
internal static partial class AppStartup
{
    #region Start (LaunchAsync)

    /// <summary>Starts the splash progress tips (PollProgressAsync) in the background; LaunchAsync does not await it.</summary>
    private static Task InitializeAsync()
    {
        var stateMachine = new BackgroundTaskRunner { Builder = AsyncTaskMethodBuilder.Create(), State = -1 };
        stateMachine.Builder.Start(ref stateMachine);
        return stateMachine.Builder.Task;
    }

    /// <summary>Watches the start progress and stops the progress tips once the start has moved on (RunCancellableWorkerAsync).</summary>
    private static Task SaveStateAsync()
    {
        var stateMachine = new CancellableTaskRunner { Builder = AsyncTaskMethodBuilder.Create(), State = -1 };
        stateMachine.Builder.Start(ref stateMachine);
        return stateMachine.Builder.Task;
    }

    /// <summary>Stops the progress tips: cancels and disposes their token source.</summary>
    private static Task ReleaseResourcesAsync()
    {
        var stateMachine = new CancellationCleanup { Builder = AsyncTaskMethodBuilder.Create(), State = -1 };
        stateMachine.Builder.Start(ref stateMachine);
        return stateMachine.Builder.Task;
    }

    /// <summary>Themes the cached pages and preloads the theme resources.</summary>
    private static Task ApplyThemeToPagesAsync(Theme myTheme)
    {
        var stateMachine = new ApplyPageThemeState { Builder = AsyncTaskMethodBuilder.Create(), myTheme = myTheme, State = -1 };
        stateMachine.Builder.Start(ref stateMachine);
        return stateMachine.Builder.Task;
    }

    /// <summary>Loads the plug-ins, opens the company database and registers the report types.</summary>
    private static async Task LoadDataAsync()
    {
        await PreloadAsync();
        await ConnectAsync();
        await RegisterReportTypesAsync();
    }

    /// <summary>Registers and preloads the main pages (sales, purchase, items) and dialogs.</summary>
    internal static Task StartAsync()
    {
        var stateMachine = new MainViewOpener { Builder = AsyncTaskMethodBuilder.Create(), State = -1 };
        stateMachine.Builder.Start(ref stateMachine);
        return stateMachine.Builder.Task;
    }

    /// <summary>Finds the cache server and connects the repository services, once the plug-ins are loaded.</summary>
    private static async Task RefreshAsync()
    {
        if (await CheckLoginAsync())
            await ConnectServicesAsync();
    }

    /// <summary>A page other than the sales entry is not kept preloaded: it leaves the page cache.</summary>
    private static Task UnloadPageAsync(Page page)
    {
        foreach (var entry in Pages)
        {
            if (ReferenceEquals(entry.Value, page))
                Pages.TryRemove(entry.Key, out _);
        }
        (page as IDisposable)?.Dispose();
        return Task.CompletedTask;
    }

    #endregion

    #region Shutdown (RunSplash / ShutdownAsync)

    /// <summary>Closes the owned resources and stops the services (CloseOwnedResourcesAsync, StopServicesAsync).</summary>
    private static Task RunSplashAsync(CancellationToken cancellationToken, Action<string> updateSplash)
    {
        var stateMachine = new RunSplashStateMachine
        {
            Builder = AsyncTaskMethodBuilder.Create(),
            cancellationToken = cancellationToken,
            updateSplash = updateSplash,
            State = -1
        };
        stateMachine.Builder.Start(ref stateMachine);
        return stateMachine.Builder.Task;
    }

    /// <summary>Ends what a previous start left open: services, loaded reports, the database connection and the plug-ins.</summary>
    internal static Task ShutdownAsync()
    {
        return new SplashContext { shutdownToken = CancellationToken.None }.RunStartupStepsAsync();
    }

    /// <summary>Closes the company database connection.</summary>
    private static Task HideSplashAsync(CancellationToken cancellationToken, Action<string> updateSplash)
    {
        try
        {
            cancellationToken.ThrowIfCancellationRequested();
            InvPlusDbHelper.Instance.Close();
        }
        catch (OperationCanceledException)
        {
            throw;
        }
        catch (Exception ex)
        {
            Log.Error(ex, ResourceTable.GetString(238187));
        }
        return Task.CompletedTask;
    }

    #endregion

    private partial struct ApplyPageThemeState
    {
        public int State;
        public AsyncTaskMethodBuilder Builder;
        public Theme myTheme;
        private TaskAwaiter pendingAwaiter;
    }

    private sealed partial class SplashContext
    {
        public Action<string> updateSplash;
        public CancellationToken shutdownToken;
    }

    private partial struct RunSplashStateMachine
    {
        void IAsyncStateMachine.MoveNext()
        {
            int resumeAt = State;
            try
            {
                TaskAwaiter current;
                if (resumeAt != 0 && resumeAt != 1)
                {
                    current = CloseOwnedResourcesAsync(updateSplash, cancellationToken).GetAwaiter();
                    if (!current.IsCompleted)
                    {
                        State = 0;
                        awaiter = current;
                        Builder.AwaitUnsafeOnCompleted(ref awaiter, ref this);
                        return;
                    }
                    current.GetResult();
                    resumeAt = -1;
                }
                else if (resumeAt == 0)
                {
                    current = awaiter;
                    awaiter = default(TaskAwaiter);
                    State = resumeAt = -1;
                    current.GetResult();
                }
                if (resumeAt != 1)
                {
                    current = StopServicesAsync(updateSplash, cancellationToken).GetAwaiter();
                    if (!current.IsCompleted)
                    {
                        State = 1;
                        awaiter = current;
                        Builder.AwaitUnsafeOnCompleted(ref awaiter, ref this);
                        return;
                    }
                }
                else
                {
                    current = awaiter;
                    awaiter = default(TaskAwaiter);
                    State = -1;
                }
                current.GetResult();
            }
            catch (Exception ex)
            {
                State = -2;
                Builder.SetException(ex);
                return;
            }
            State = -2;
            Builder.SetResult();
        }

        void IAsyncStateMachine.SetStateMachine(IAsyncStateMachine stateMachine)
        {
            Builder.SetStateMachine(stateMachine);
        }
    }

    /// <summary>The page whose loading NavigateToPageAsync runs on the UI thread.</summary>
    private sealed class PageLoadContext
    {
        public Page page;

        public Task NavigateAsync() => page.OnLoad();
    }

    /// <summary>The watcher SaveStateAsync runs, with the token source of the progress tips it may stop.</summary>
    private sealed class CancellableWorker
    {
        public CancellationTokenSource localCts;

        public Task RunAsync() => RunCancellableWorkerAsync(localCts);
    }

    /// <summary>The background steps started as delegates: the progress tips and the plug-in loading.</summary>
    private sealed class BackgroundPolling
    {
        public static readonly BackgroundPolling Instance = new BackgroundPolling();
        public static Func<Task> InitTaskFactory;

        public Task ShowSplashAsync() => PollProgressAsync();

        public Task LoadPluginsAsync() => AppStartup.LoadPluginsAsync();
    }
}
