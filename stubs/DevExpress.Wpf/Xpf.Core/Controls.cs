// Stand-in for small DevExpress.Xpf.Core controls (GroupFrame, SimpleButton, SplitButton, DXDockPanel,
// PLinqInstantFeedbackDataSource, ValueChangedEventArgs) used in the XAML and code of 007_InventoryPlus: plain WPF controls.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;

namespace DevExpress.Xpf.Core
{
    public class GroupFrame : HeaderedContentControl
    {
    }

    public class SimpleButton : Button
    {
    }

    public class SplitButton : Button
    {
        public static readonly DependencyProperty PopupContentProperty =
            DependencyProperty.Register(nameof(PopupContent), typeof(object), typeof(SplitButton));

        public object PopupContent
        {
            get { return GetValue(PopupContentProperty); }
            set { SetValue(PopupContentProperty, value); }
        }
    }

    public class DXDockPanel : DockPanel
    {
    }

    /// <summary>Hands its source list on as Data, at once (no background loading). ItemsSource, ListSource and SourceData
    /// are names of that one source; Assign sets it, RefreshData/Refresh publish it again.</summary>
    public class PLinqInstantFeedbackDataSource : FrameworkElement, IDisposable
    {
        public static readonly DependencyProperty ItemsSourceProperty =
            DependencyProperty.Register(nameof(ItemsSource), typeof(IEnumerable), typeof(PLinqInstantFeedbackDataSource),
                new PropertyMetadata(null, (d, e) => ((PLinqInstantFeedbackDataSource)d).RefreshData()));

        static readonly DependencyPropertyKey DataPropertyKey =
            DependencyProperty.RegisterReadOnly(nameof(Data), typeof(object), typeof(PLinqInstantFeedbackDataSource), new PropertyMetadata(null));

        public static readonly DependencyProperty DataProperty = DataPropertyKey.DependencyProperty;

        public IEnumerable ItemsSource
        {
            get { return (IEnumerable)GetValue(ItemsSourceProperty); }
            set { SetValue(ItemsSourceProperty, value); }
        }

        public IEnumerable ListSource
        {
            get { return ItemsSource; }
            set { ItemsSource = value; }
        }

        public IEnumerable SourceData
        {
            get { return ItemsSource; }
            set { ItemsSource = value; }
        }

        /// <summary>The rows for the grid bound to it.</summary>
        public object Data => GetValue(DataProperty);

        public void Assign(IEnumerable source) => ItemsSource = source;

        /// <summary>Publishes the source's rows again (as a new list, so bound grids read them anew).</summary>
        public void RefreshData() => SetValue(DataPropertyKey, ItemsSource == null ? null : new List<object>(ItemsSource.Cast<object>()));

        public void Refresh() => RefreshData();

        public void Dispose() => ItemsSource = null;
    }

    public class ValueChangedEventArgs<T> : EventArgs
    {
        public ValueChangedEventArgs(T oldValue, T newValue) { OldValue = oldValue; NewValue = newValue; }
        public T OldValue { get; }
        public T NewValue { get; }
    }

    public delegate void ValueChangedEventHandler<T>(object sender, ValueChangedEventArgs<T> e);
}
