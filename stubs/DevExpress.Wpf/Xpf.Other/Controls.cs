// Stand-in for DevExpress WPF controls that 007_InventoryPlus and 012_ObroBexWpf place in XAML with few members:
// DevExpress.Xpf.Controls.Wizard / WizardPage, DevExpress.Xpf.Charts.ChartControl, DevExpress.Xpf.RichEdit.RichEditControl,
// DevExpress.Xpf.NavBar.NavBarControl.
using System.Windows;
using System.Windows.Controls;

namespace DevExpress.Xpf.Controls
{
    /// <summary>Pages shown one at a time. Next and Finish run their handlers (which may cancel) before the wizard moves on.</summary>
    public class Wizard : ItemsControl
    {
        public event System.ComponentModel.CancelEventHandler Next;
        public event System.ComponentModel.CancelEventHandler Finish;

        public int SelectedPageIndex { get; set; }

        /// <summary>The Next button: moves to the next page unless a Next handler cancels.</summary>
        public void GoNext()
        {
            var args = new System.ComponentModel.CancelEventArgs();
            Next?.Invoke(this, args);
            if (!args.Cancel && SelectedPageIndex < Items.Count - 1) SelectedPageIndex++;
        }

        /// <summary>The Finish button: closes the wizard's window unless a Finish handler cancels.</summary>
        public void DoFinish()
        {
            var args = new System.ComponentModel.CancelEventArgs();
            Finish?.Invoke(this, args);
            if (!args.Cancel) Window.GetWindow(this)?.Close();
        }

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
