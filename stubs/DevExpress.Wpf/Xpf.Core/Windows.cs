// Stand-in for DevExpress.Xpf.Core.ThemedWindow / DXWindow / SplashScreenWindow (DevExpress WPF), written from the
// windows of 007_InventoryPlus and 012_ObroBexWpf: plain WPF windows.
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;

namespace DevExpress.Xpf.Core
{
    public enum ControlBoxButtons { None, Close, MinimizeMaximizeClose, MinimizeClose }

    public class ThemedWindow : Window
    {
        public ControlBoxButtons ControlBoxButtonSet { get; set; } = ControlBoxButtons.MinimizeMaximizeClose;

        /// <summary>The title of the window, or defaultTitle where it has none. (Two parameters, so the XAML compiler does not
        /// take it for the getter of an attached Title property.)</summary>
        public static string GetTitle(Window window, string defaultTitle = "") => string.IsNullOrEmpty(window?.Title) ? defaultTitle : window.Title;

        /// <summary>Shows the window modally with the standard buttons under its content; the result is the button clicked
        /// (None where the window is closed another way).</summary>
        public MessageBoxResult ShowDialog(MessageBoxButton messageBoxButton, MessageBoxResult? defaultButton = null)
        {
            var results = new List<MessageBoxResult>();
            if (messageBoxButton == MessageBoxButton.YesNo || messageBoxButton == MessageBoxButton.YesNoCancel) { results.Add(MessageBoxResult.Yes); results.Add(MessageBoxResult.No); }
            else results.Add(MessageBoxResult.OK);
            if (messageBoxButton == MessageBoxButton.OKCancel || messageBoxButton == MessageBoxButton.YesNoCancel) results.Add(MessageBoxResult.Cancel);

            MessageBoxResult result = MessageBoxResult.None;
            var buttons = new StackPanel { Orientation = Orientation.Horizontal, HorizontalAlignment = HorizontalAlignment.Right };
            foreach (MessageBoxResult choice in results)
            {
                var button = new Button { Content = choice.ToString(), MinWidth = 70, Margin = new Thickness(4),
                    IsDefault = choice == (defaultButton ?? results[0]), IsCancel = choice == results[results.Count - 1] && results.Count > 1 };
                button.Click += (s, e) => { result = choice; Close(); };
                buttons.Children.Add(button);
            }
            object content = Content;
            Content = null;
            var panel = new DockPanel();
            DockPanel.SetDock(buttons, Dock.Bottom);
            panel.Children.Add(buttons);
            panel.Children.Add(content as UIElement ?? new ContentControl { Content = content });
            Content = panel;
            try { ShowDialog(); }
            finally { panel.Children.Clear(); Content = content; }
            return result;
        }
    }

    public class DXWindow : Window
    {
    }

    public class SplashScreenWindow : Window
    {
    }
}
