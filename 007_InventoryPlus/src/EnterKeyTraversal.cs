/*
 * Lets XAML turn on Enter-to-next-field navigation for any FrameworkElement through an attached
 * bool. Setting it true subscribes KeyDown and GotFocus, and setting it false removes both. On the
 * element's first focus, the GotFocus handler detaches itself and subscribes KeyDown again.
 */
using System.Windows;
using System.Windows.Input;

namespace InventoryPlus
{
    public static class EnterKeyTraversal
    {
        /// <summary>
        /// Defaults to false, so nothing is wired until the value changes, and each change runs
        /// OnIsEnabledChanged.
        /// </summary>
        public static readonly DependencyProperty IsEnabledProperty =
        DependencyProperty.RegisterAttached(
        "IsEnabled",
        typeof(bool),
        typeof(EnterKeyTraversal),
        new PropertyMetadata(false, OnIsEnabledChanged));

        public static bool GetIsEnabled(DependencyObject obj)
        {
            return (bool)obj.GetValue(IsEnabledProperty);
        }

        public static void SetIsEnabled(DependencyObject obj, bool value)
        {
            obj.SetValue(IsEnabledProperty, value);
        }

        private static void Element_KeyDown(object sender, KeyEventArgs e)
        {
            // OriginalSource is the element that actually took the key, such as a text box inside
            // a templated control, so focus moves onward from there rather than from the element
            // holding the property.
            var el = e.OriginalSource as FrameworkElement;
            if (el != null && e.Key == Key.Enter)
            {
                el.MoveFocus(new TraversalRequest(FocusNavigationDirection.Next));
            }
        }

        private static void Element_GotFocus(object sender, RoutedEventArgs e)
        {
            var element = sender as FrameworkElement;

            if (element == null)
                return;

            element.GotFocus -= Element_GotFocus;

            element.KeyDown += Element_KeyDown;
        }

        private static void OnIsEnabledChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            var element = d as FrameworkElement;

            if (element == null)
                return;

            var isSet = (bool)e.NewValue;

            if (isSet)
            {
                element.KeyDown += Element_KeyDown;
                element.GotFocus += Element_GotFocus;
            }
            else
            {
                element.KeyDown -= Element_KeyDown;
                element.GotFocus -= Element_GotFocus;
            }
        }
    }
}
