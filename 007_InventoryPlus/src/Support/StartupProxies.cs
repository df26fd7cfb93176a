using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Configuration;
using System.Threading;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using DevExpress.Xpf.Core;
using InventoryPlus.Views;
using NLog;

// The one-call helpers the start-up (AppStartup, MainWindow) goes through: each does the single thing its name says.

/// <summary>Report types the report designer may bind to (the object data sources it offers).</summary>
internal static class ReportRegistry
{
    private static readonly List<Type> registered = new List<Type>();

    public static IReadOnlyList<Type> Registered => registered;

    public static void Register(Type type)
    {
        lock (registered)
        {
            if (!registered.Contains(type))
                registered.Add(type);
        }
    }
}

/// <summary>Waits the given number of milliseconds (the start-up's pauses between steps).</summary>
internal static class ResourceLoader
{
    public static Task LoadAsync(int milliseconds) => Task.Delay(Math.Max(0, milliseconds));
}

internal static class WindowDisplayer
{
    public static void Display(SplashScreenManager splash, bool visible)
    {
        if (splash == null)
            return;
        if (visible)
            splash.Show();
        else
            splash.Close();
    }
}

internal static class ApplyTheme
{
    public static void ApplyThemeName(DependencyObject target, Theme theme)
    {
        if (target != null && theme != null)
            ThemeManager.SetThemeName(target, theme.Name);
    }
}

internal static class TaskStarter
{
    public static Task Start(Func<Task> factory) => Task.Run(factory);
    public static Task Start(Action<object> action) => Task.Factory.StartNew(action, null);
}

internal static class ActionDelegateFactory
{
    /// <summary>The action with the name it is logged under when it fails.</summary>
    public static Action<object> Create(Action<object> action, string name)
    {
        return state =>
        {
            try
            {
                action(state);
            }
            catch (Exception ex)
            {
                LogManager.GetCurrentClassLogger().Error(ex, name);
            }
        };
    }
}

internal static class IntegrationUtilities
{
    /// <summary>Ends the application once its data is written back (the last step of RunSplash).</summary>
    public static void FlushDbContext(Application application)
    {
        InvPlusDbHelper.Instance.Close();
        application.Shutdown();
    }
}

internal static class UserSettings
{
    /// <summary>A value of the program's configuration (appSettings key; the group is the key's prefix when given).</summary>
    public static string ReadSetting(string key, string group)
    {
        return ConfigurationManager.AppSettings[string.IsNullOrEmpty(group) ? key : group + "." + key]
            ?? ConfigurationManager.AppSettings[key];
    }
}

internal static class WpfSvgRendererExtension
{
    /// <summary>The image of that name among the program's resources (null when it has none).</summary>
    public static ImageSource GetImageSource(string imageName)
    {
        return Application.Current?.TryFindResource(imageName) as ImageSource;
    }
}

internal static class AppTextKeys
{
    public const string ClosingApplication = "ClosingApplication";
    public const string InitializeComponentToFind = "Loaded";
    public const string SetupLoadedPageMethodName = "SetupLoadedPage";
}

internal static class StartupExtensions
{
    /// <summary>The key a page or window is cached under.</summary>
    public static string ToKey(this Type type) => type.FullName;

    /// <summary>The resource name of an icon.</summary>
    public static string ToImageName(this string name) => "Images/" + name + ".svg";
}

// Splash, theme and cache steps of AppStartup.

internal static class SelfInstanceHolder492
{
    public static void Invoke(Application application, ShutdownMode mode)
    {
        if (application != null)
            application.ShutdownMode = mode;
    }
}

internal static class SelfInstanceHolder506
{
    public static void Register(ConcurrentDictionary<string, Page> pages, string key, Page page) =>
        pages[string.IsNullOrEmpty(key) ? page.GetType().ToKey() : key] = page;
}

internal static class SelfInstanceHolder507
{
    public static void Register(ConcurrentDictionary<string, Window> windows, string key, Window window) =>
        windows[string.IsNullOrEmpty(key) ? window.GetType().ToKey() : key] = window;
}
