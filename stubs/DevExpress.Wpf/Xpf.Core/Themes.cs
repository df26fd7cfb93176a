// Stand-in for DevExpress.Xpf.Core.Theme / ThemeManager / ApplicationThemeHelper / LightweightTheme (DevExpress WPF),
// written from the calls in 007_InventoryPlus and 012_ObroBexWpf: themes are names; ThemeManager keeps the theme name
// an element was given (there are no theme resources to load).
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;

namespace DevExpress.Xpf.Core
{
    public class Theme
    {
        static readonly List<Theme> themes = new List<Theme>();

        public static readonly Theme Office2016WhiteSE = Register("Office2016WhiteSE");
        public static readonly Theme Office2019Colorful = Register("Office2019Colorful");

        Theme(string name) { Name = name; }

        public string Name { get; }

        public static IReadOnlyList<Theme> Themes => themes;

        static Theme Register(string name)
        {
            var theme = new Theme(name);
            themes.Add(theme);
            return theme;
        }

        /// <summary>The known theme of that name, or null.</summary>
        public static Theme FindTheme(string name) => themes.FirstOrDefault(t => string.Equals(t.Name, name, StringComparison.OrdinalIgnoreCase));

        public override string ToString() => Name;
    }

    public class LightweightTheme
    {
        public static readonly LightweightTheme Win10System = new LightweightTheme("Win10System");
        public static readonly LightweightTheme Win11System = new LightweightTheme("Win11System");

        LightweightTheme(string name) { Name = name; }

        public string Name { get; }
    }

    public static class ThemeManager
    {
        public static readonly DependencyProperty ThemeNameProperty =
            DependencyProperty.RegisterAttached("ThemeName", typeof(string), typeof(ThemeManager), new FrameworkPropertyMetadata(null, FrameworkPropertyMetadataOptions.Inherits));

        public static void SetThemeName(DependencyObject element, string value) => element.SetValue(ThemeNameProperty, value);

        public static void SetTheme(DependencyObject element, Theme theme) => SetThemeName(element, theme?.Name);
    }

    public static class ApplicationThemeHelper
    {
        /// <summary>The theme name of the application (kept for the windows that ask for it).</summary>
        public static string ApplicationThemeName { get; set; }

        /// <summary>Loads the theme resources of the categories ahead of use (there are none in this stand-in).</summary>
        public static System.Threading.Tasks.Task PreloadAsync(params PreloadCategories[] categories) => System.Threading.Tasks.Task.FromResult(0);
    }
}
