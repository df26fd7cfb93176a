// Stand-in for the visual-tree helpers of DevExpress.Mvvm.Native that 007_InventoryPlus (SalesEntry) calls on its grid and
// layout control: the elements below an element in the visual tree, and the one with a given name.
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Media;

namespace DevExpress.Mvvm.Native
{
    public static class VisualTreeExtensions
    {
        /// <summary>Every descendant of the element in the visual tree that is a T, depth first.</summary>
        public static IEnumerable<T> FindVisualDescendants<T>(this DependencyObject element) where T : DependencyObject
        {
            int count = element is Visual || element is System.Windows.Media.Media3D.Visual3D ? VisualTreeHelper.GetChildrenCount(element) : 0;
            for (int i = 0; i < count; i++)
            {
                DependencyObject child = VisualTreeHelper.GetChild(element, i);
                if (child is T match) yield return match;
                foreach (T nested in child.FindVisualDescendants<T>()) yield return nested;
            }
        }

        /// <summary>The first descendant element with that name, or null.</summary>
        public static FrameworkElement FindVisualDescendantByName(this DependencyObject element, string name) =>
            element.FindVisualDescendants<FrameworkElement>().FirstOrDefault(e => e.Name == name);
    }
}
