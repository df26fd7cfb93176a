// Stand-in for DevExpress.Xpf.Core.WaitIndicator / Badge / PreloadCategories and DevExpress.Xpf.Accordion.AccordionItem
// (DevExpress WPF), written from the code of 007_InventoryPlus (Home): a wait indicator shown while DeferedVisibility
// is set, a badge with content, a headered accordion item.
using System.Windows;
using System.Windows.Controls;

namespace DevExpress.Xpf.Core
{
    public enum PreloadCategories { Core, Grid, Editors, LayoutControl, Ribbon }

    public class WaitIndicator : ContentControl
    {
        public static readonly DependencyProperty DeferedVisibilityProperty =
            DependencyProperty.Register(nameof(DeferedVisibility), typeof(bool), typeof(WaitIndicator),
                new PropertyMetadata(false, (d, e) => ((WaitIndicator)d).Visibility = (bool)e.NewValue ? Visibility.Visible : Visibility.Collapsed));

        /// <summary>Shows (true) or hides (false) the indicator.</summary>
        public bool DeferedVisibility
        {
            get { return (bool)GetValue(DeferedVisibilityProperty); }
            set { SetValue(DeferedVisibilityProperty, value); }
        }
    }

    public class Badge : ContentControl
    {
    }
}

namespace DevExpress.Xpf.Accordion
{
    public class AccordionItem : HeaderedItemsControl
    {
    }
}

namespace DevExpress.Xpf.Core
{
    /// <summary>Shows a loading indicator over its content while IsSplashScreenShown is set (SplashScreenSource: an own
    /// indicator window type, if any).</summary>
    public class LoadingDecorator : ContentControl
    {
        public static readonly DependencyProperty IsSplashScreenShownProperty =
            DependencyProperty.Register(nameof(IsSplashScreenShown), typeof(bool?), typeof(LoadingDecorator),
                new PropertyMetadata(false, (d, e) => ((LoadingDecorator)d).IsEnabled = ((bool?)e.NewValue) != true));

        public bool? IsSplashScreenShown
        {
            get { return (bool?)GetValue(IsSplashScreenShownProperty); }
            set { SetValue(IsSplashScreenShownProperty, value); }
        }

        public object SplashScreenSource { get; set; }
    }
}

namespace DevExpress.Xpf.Accordion
{
    public class AccordionControl : ItemsControl
    {
    }
}
