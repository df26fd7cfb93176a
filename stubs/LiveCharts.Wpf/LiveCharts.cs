// Stand-in for the LiveCharts core types (LiveCharts, LiveCharts.Defaults, LiveCharts.Configurations) that
// 012_ObroBexWpf uses: series collections, chart values, chart points, legend locations, observable values.
using System;
using System.Collections;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Globalization;

namespace LiveCharts
{
    public enum LegendLocation { None, Top, Bottom, Left, Right }

    /// <summary>The values of a series, read as numbers.</summary>
    public interface IChartValues : IList
    {
    }

    public class ChartValues<T> : ObservableCollection<T>, IChartValues
    {
    }

    public class SeriesCollection : ObservableCollection<Wpf.Series>
    {
    }

    /// <summary>A point the user clicked: the chart and the series it belongs to, and its value.</summary>
    public class ChartPoint
    {
        public object ChartView { get; set; }
        public object SeriesView { get; set; }
        public int Key { get; set; }
        public double Y { get; set; }
    }

    public delegate void DataClickHandler(object sender, ChartPoint chartPoint);

    internal static class ChartValue
    {
        public static double Of(object value)
        {
            if (value is Defaults.ObservableValue observable) return observable.Value;
            if (value == null) return 0d;
            return Convert.ToDouble(value, CultureInfo.InvariantCulture);
        }
    }
}

namespace LiveCharts.Defaults
{
    public class ObservableValue : INotifyPropertyChanged
    {
        double value;

        public ObservableValue() { }
        public ObservableValue(double value) { this.value = value; }

        public double Value
        {
            get { return value; }
            set
            {
                if (this.value == value) return;
                this.value = value;
                PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(nameof(Value)));
            }
        }

        public event PropertyChangedEventHandler PropertyChanged;
    }
}

namespace LiveCharts.Configurations
{
    // Imported by 012_ObroBexWpf (RestorantSatisAlisEkrani) without using a type of it.
    internal static class NamespaceMarker
    {
    }
}
