/*
 * Runs application start-up behind a splash screen. LaunchAsync shows the splash, saves state and
 * applies the theme while InitializeAsync runs, then loads data, starts services, builds the main
 * window and hides the splash, updating progress text between steps. Each method wraps its work in
 * a try block that logs failures instead of rethrowing. NavigateToPageAsync moves page navigation
 * onto the UI dispatcher, ConnectServicesAsync binds the service repository on a pool thread, and
 * RegisterReportTypesAsync registers report types with ReportRegistry.
 */
using System;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using DevExpress.Mvvm;
using DevExpress.Xpf.Core;

internal static partial class AppStartup
{
    /// <summary>
    /// Updates the status before and after theming the pages. A theming failure is only logged, so
    /// the task LaunchAsync waits on still completes normally.
    /// </summary>
    internal static async Task ApplyThemeToWindowsAsync(Theme myTheme)
    {
        try
        {
            await SetStatusAsync(ConstantProvider.DecodeDouble(16), ResourceTable.GetString(237591));
            await ApplyThemeToPagesAsync(myTheme);
            await SetStatusAsync(ConstantProvider.DecodeDouble(61), ResourceTable.GetString(237672));
        }
        catch (Exception ex)
        {
            Log.Error(ex, ResourceTable.GetString(237635));
        }
    }

    internal static async Task LaunchAsync(Theme myTheme)
    {
        try
        {
            // The splash is kept in a field so the error path below can still hide it.
            _splashScreen = SplashScreenManager.Create(() => new InventoryPlus.Views.SplashScreenView(), new DXSplashScreenViewModel()
            {
                Status = ResourceTable.GetString(237731),
                IsIndeterminate = true,
                Title = "Loading",
                Subtitle = "Initializing..."
            });
            WindowDisplayer.Display(_splashScreen, true);
            await SetProgressAsync(ConstantProvider.DecodeDouble(7), ResourceTable.GetString(237709));

            SelfInstanceHolder492.Invoke(Application.Current, ShutdownMode.OnExplicitShutdown);
            // Saving and theming start without being awaited, so they run alongside
            // InitializeAsync. WhenAll then waits for both before data is loaded.
            Task saveTask = SaveStateAsync();
            Task themeTask = ApplyThemeToWindowsAsync(myTheme);
            InitializeAsync();
            await Task.WhenAll(saveTask, themeTask);
            await LoadDataAsync();

            // StartAsync has its own handler, so a failure there is logged and the main window is
            // still built.
            try
            {
                await SetProgressAsync(ConstantProvider.DecodeDouble(17), ResourceTable.GetString(237725));
                await StartAsync();
            }
            catch (Exception ex)
            {
                Log.Error(ex, ResourceTable.GetString(237804));
            }

            await SetProgressAsync(ConstantProvider.DecodeDouble(18), ResourceTable.GetString(237774));
            MainWindow = new InventoryPlus.MainWindow();
            ApplyTheme.ApplyThemeName(MainWindow, myTheme);
            await SetProgressAsync(ConstantProvider.DecodeDouble(63), ResourceTable.GetString(245537));
            await ResourceLoader.LoadAsync(ConstantProvider.DecodeInt(134));
            // The splash is hidden only after the resource load, so it covers the whole sequence.
            WindowDisplayer.Display(_splashScreen, false);
        }
        catch (Exception ex)
        {
            Log.Error(ex, ResourceTable.GetString(245555));
            // Fallback path: it loads data again and hides the splash. The null check covers a
            // failure before the splash was created. Errors here are ignored so the main window
            // and the warning box still appear.
            try
            {
                await LoadDataAsync();
                if (_splashScreen != null)
                {
                    WindowDisplayer.Display(_splashScreen, false);
                }
            }
            catch
            {
            }
            MainWindow = new InventoryPlus.MainWindow();
            DXMessageBox.Show(ResourceTable.GetString(245631), ResourceTable.GetString(245633), MessageBoxButton.OK, MessageBoxImage.Warning);
        }
    }

    internal static async Task NavigateToPageAsync(Page page)
    {
        var context = new PageLoadContext();
        context.page = page;
        try
        {
            // InvokeAsync returns an operation wrapping the Task from NavigateAsync. The first
            // await gets that Task from the UI thread, and the second waits for it to finish, so
            // exceptions thrown during navigation reach the catch below.
            await await Application.Current.Dispatcher.InvokeAsync<Task>(context.NavigateAsync);
        }
        catch (Exception ex)
        {
            // The page's type name is appended to the logged message to identify which navigation
            // failed.
            Log.Error(ex, ResourceTable.GetString(245651) + (context.page.GetType()?.Name ?? ""));
        }
    }

    internal static async Task ConnectServicesAsync()
    {
        try
        {
            // Nothing is connected when the session lookup yields a null or empty string.
            if (string.IsNullOrEmpty(ControlFinder.Find(SessionState.Current)))
            {
                return;
            }
            // The binding runs on a pool thread so the caller's thread is not held. Its own
            // failures are logged inside, and the outer handler covers the lookup.
            await Task.Run(() =>
            {
                try
                {
                    ServiceConnectionManager.Instance.CreateRepositoryBinding();
                    Log.Debug(ResourceTable.GetString(239615));
                }
                catch (Exception ex)
                {
                    Log.Error(ex, ResourceTable.GetString(239579));
                }
            });
        }
        catch (Exception ex)
        {
            Log.Error(ex, ResourceTable.GetString(245749));
        }
    }

    /// <summary>
    /// All registrations share one try block, so an exception from any call skips every
    /// registration after it.
    /// </summary>
    internal static async Task RegisterReportTypesAsync()
    {
        try
        {
            // This type goes through a separate provider call before ReportRegistry.Register.
            ReportRegistry.Register(typeof(Business.Data.VRA_Print));
            ReportRegistry.Register(typeof(Business.Data.PrintSales_Bill));
            ReportRegistry.Register(typeof(Business.Data.BarcodeReportList));
            ReportRegistry.Register(typeof(Business.Data.Sales_Ledger));
            ReportRegistry.Register(typeof(Business.Data.company_Info));
            ReportRegistry.Register(typeof(Business.Data.InvoiceSummaryReport));
            ReportRegistry.Register(typeof(Business.Data.General_Ledger));
            ReportRegistry.Register(typeof(Business.Data.clsTaxReport));
            ReportRegistry.Register(typeof(Business.Data.Profit_Loss));
            ReportRegistry.Register(typeof(Business.Data.Items_StockReports));
            ReportRegistry.Register(typeof(Business.Data.BrokerageReport));
            ReportRegistry.Register(typeof(Business.Data.Stock_Register_Ledger));
            ReportRegistry.Register(typeof(Business.Data.Estimation_details));
            ReportRegistry.Register(typeof(Business.Data.InvoiceSummaryReport));
            ReportRegistry.Register(typeof(Business.Data.PrintWorkOrderDetails));
            ReportRegistry.Register(typeof(System.Windows.Forms.BindingSource));
            ReportRegistry.Register(typeof(InventoryPlus.Reports.InventoryPlusReports));
        }
        catch (Exception ex)
        {
            Log.Error(ex, ResourceTable.GetString(245148));
        }
    }
}
