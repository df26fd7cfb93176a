// Stand-in for DevExpress.Xpf.Core.SplashScreenManager / DXSplashScreen / InputBlockMode (DevExpress WPF) and
// DevExpress.Mvvm.DXSplashScreenViewModel, written from the calls in 007_InventoryPlus and 012_ObroBexWpf: the manager
// shows the window its factory makes, with the view model as DataContext, and closes it.
using System;
using System.Windows;
using DevExpress.Mvvm;

namespace DevExpress.Mvvm
{
    public class DXSplashScreenViewModel : BindableBase
    {
        public string Status { get => GetValue<string>(); set => SetValue(value); }
        public double Progress { get => GetValue<double>(); set => SetValue(value); }
        public bool IsIndeterminate { get => GetValue<bool>(); set => SetValue(value); }
        public string Title { get => GetValue<string>(); set => SetValue(value); }
        public string Subtitle { get => GetValue<string>(); set => SetValue(value); }
    }
}

namespace DevExpress.Xpf.Core
{
    public enum InputBlockMode { None, Owner, Window, WindowContent }

    public class SplashScreenManager
    {
        readonly Func<Window> windowFactory;
        Window window;

        /// <summary>The view model of the splash shown last (DXSplashScreen.Progress updates it).</summary>
        internal static DXSplashScreenViewModel ActiveViewModel { get; private set; }

        // The factory is taken as Func<DependencyObject> (a Func<Window> converts to it): a caller's cached lambda of this
        // type loads where WPF is absent (WindowsBase has DependencyObject), so the rest of the caller's class runs under Mono.
        public SplashScreenManager(Func<DependencyObject> windowFactory, DXSplashScreenViewModel viewModel)
        {
            if (windowFactory == null) throw new ArgumentNullException(nameof(windowFactory));
            this.windowFactory = () => (Window)windowFactory();
            ViewModel = viewModel ?? new DXSplashScreenViewModel();
        }

        public static SplashScreenManager Create(Func<Window> windowFactory, DXSplashScreenViewModel viewModel) => new SplashScreenManager(windowFactory, viewModel);

        public DXSplashScreenViewModel ViewModel { get; }

        public void Show() => Show(null, WindowStartupLocation.CenterScreen, true, InputBlockMode.None, 0);

        public void Show(Window owner, WindowStartupLocation startupLocation, bool trackOwnerPosition, InputBlockMode inputBlock, int showDelay)
        {
            if (window != null) return;
            window = windowFactory();
            window.DataContext = ViewModel;
            window.WindowStartupLocation = startupLocation;
            if (owner != null) window.Owner = owner;
            ActiveViewModel = ViewModel;
            window.Show();
        }

        /// <summary>
        /// Shows the splash now (the application's start-up); with autoClose it closes once the start-up is done and the
        /// application's first window is up (the dispatcher turns idle).
        /// </summary>
        public void ShowOnStartup(bool autoClose)
        {
            Show();
            if (autoClose) window.Dispatcher.BeginInvoke(new Action(Close), System.Windows.Threading.DispatcherPriority.ApplicationIdle);
        }

        public void Close()
        {
            if (window == null) return;
            window.Close();
            window = null;
            if (ActiveViewModel == ViewModel) ActiveViewModel = null;
        }
    }

    public static class DXSplashScreen
    {
        /// <summary>Sets the progress (value of maxValue, as a percentage) of the splash being shown.</summary>
        public static void Progress(double value, double maxValue)
        {
            DXSplashScreenViewModel viewModel = SplashScreenManager.ActiveViewModel;
            if (viewModel != null && maxValue > 0) viewModel.Progress = value * 100 / maxValue;
        }
    }
}
