// Stand-in for DevExpress.Xpf.Utils.FocusHelper and DevExpress.Xpf.Core.Native.LayoutHelper (DevExpress WPF), written from
// 007_InventoryPlus (DxPreview, InventoryPlusTheme): focus goes to the first element below the given one that takes
// keyboard focus.
using System.Linq;
using System.Windows;
using DevExpress.Mvvm.Native;

namespace DevExpress.Xpf.Utils
{
    public static class FocusHelper
    {
        /// <summary>Focuses the first visible, enabled, focusable descendant; false where there is none.</summary>
        public static bool FocusOnFirstKeyboardFocusable(DependencyObject element)
        {
            UIElement target = element.FindVisualDescendants<UIElement>().FirstOrDefault(e => e.Focusable && e.IsEnabled && e.IsVisible);
            return target != null && target.Focus();
        }
    }
}

namespace DevExpress.Xpf.Core.Native
{
    /// <summary>Layout helpers (the program names the type only to reach this assembly).</summary>
    public static class LayoutHelper
    {
    }
}
