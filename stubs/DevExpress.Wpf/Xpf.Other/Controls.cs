// Stand-in for DevExpress WPF controls that 007_InventoryPlus and 012_ObroBexWpf place in XAML with few members:
// DevExpress.Xpf.Controls.Wizard / WizardPage, DevExpress.Xpf.Charts.ChartControl, DevExpress.Xpf.RichEdit.RichEditControl,
// DevExpress.Xpf.NavBar.NavBarControl.
using System.Windows;
using System.Windows.Controls;

namespace DevExpress.Xpf.Controls
{
    /// <summary>Pages shown one at a time, with the Next and Finish events the code-behind handles.</summary>
    public class Wizard : ItemsControl
    {
        public event System.ComponentModel.CancelEventHandler Next;
        public event System.ComponentModel.CancelEventHandler Finish;

        public int SelectedPageIndex { get; set; }

        public static readonly DependencyProperty IsNextButtonEnabledProperty =
            DependencyProperty.Register(nameof(IsNextButtonEnabled), typeof(bool), typeof(Wizard), new PropertyMetadata(true));

        public bool IsNextButtonEnabled
        {
            get { return (bool)GetValue(IsNextButtonEnabledProperty); }
            set { SetValue(IsNextButtonEnabledProperty, value); }
        }
    }

    public class WizardPage : ContentControl
    {
        public bool ShowFinish { get; set; }
    }
}

namespace DevExpress.Xpf.Charts
{
    public class ChartControl : Control
    {
        public object Palette { get; set; }

        /// <summary>The chart's legends.</summary>
        public LegendCollection Legends { get; } = new LegendCollection();

        /// <summary>Reads the data source again (this stand-in draws nothing, so there is nothing to redraw).</summary>
        public void UpdateData() { }

        public void Animate() { }

        public static readonly DependencyProperty DataSourceProperty =
            DependencyProperty.Register(nameof(DataSource), typeof(object), typeof(ChartControl));

        public object DataSource
        {
            get { return GetValue(DataSourceProperty); }
            set { SetValue(DataSourceProperty, value); }
        }
    }

    public class Legend : Control
    {
    }

    public class LegendCollection : System.Collections.ObjectModel.ObservableCollection<Legend>
    {
    }
}

namespace DevExpress.Xpf.RichEdit
{
    public class RichEditControl : Control
    {
    }
}

namespace DevExpress.Xpf.NavBar
{
    public class NavBarControl : Control
    {
    }
}
