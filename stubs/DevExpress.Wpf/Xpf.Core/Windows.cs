// Stand-in for DevExpress.Xpf.Core.ThemedWindow / DXWindow / SplashScreenWindow (DevExpress WPF), written from the
// windows of 007_InventoryPlus and 012_ObroBexWpf: plain WPF windows.
using System.Windows;

namespace DevExpress.Xpf.Core
{
    public enum ControlBoxButtons { None, Close, MinimizeMaximizeClose, MinimizeClose }

    public class ThemedWindow : Window
    {
        public ControlBoxButtons ControlBoxButtonSet { get; set; } = ControlBoxButtons.MinimizeMaximizeClose;

        /// <summary>The title of the window, or defaultTitle where it has none. (Two parameters, so the XAML compiler does not
        /// take it for the getter of an attached Title property.)</summary>
        public static string GetTitle(Window window, string defaultTitle = "") => string.IsNullOrEmpty(window?.Title) ? defaultTitle : window.Title;
    }

    public class DXWindow : Window
    {
    }

    public class SplashScreenWindow : Window
    {
    }
}
