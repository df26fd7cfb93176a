// Stand-in for LiveCharts.Wpf (PieChart, CartesianChart, Axis, PieSeries, ColumnSeries, RowSeries), written from the
// XAML and code of 012_ObroBexWpf (AnaSayfaPage): a plain renderer that draws pie slices (one per series, sized by the
// series total, pushed out by PushOut) or columns/rows (one per value, labelled from the axis labels) and raises
// DataClick for the slice or bar under a click.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Collections.Specialized;
using System.Globalization;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;

namespace LiveCharts.Wpf
{
    public class Series : FrameworkElement
    {
        public static readonly DependencyProperty ValuesProperty =
            DependencyProperty.Register(nameof(Values), typeof(IChartValues), typeof(Series), new FrameworkPropertyMetadata(null, FrameworkPropertyMetadataOptions.AffectsRender));

        public string Title { get; set; }

        public IChartValues Values
        {
            get { return (IChartValues)GetValue(ValuesProperty); }
            set { SetValue(ValuesProperty, value); }
        }

        public bool DataLabels { get; set; }

        internal IEnumerable<double> Numbers => Values == null ? Enumerable.Empty<double>() : Values.Cast<object>().Select(ChartValue.Of);
    }

    public class PieSeries : Series
    {
        public static readonly DependencyProperty PushOutProperty =
            DependencyProperty.Register(nameof(PushOut), typeof(double), typeof(PieSeries), new PropertyMetadata(0d, (d, e) => ((PieSeries)d).Owner?.InvalidateVisual()));

        public double PushOut
        {
            get { return (double)GetValue(PushOutProperty); }
            set { SetValue(PushOutProperty, value); }
        }

        internal Chart Owner { get; set; }
    }

    public class ColumnSeries : Series
    {
    }

    public class RowSeries : Series
    {
    }

    public class Axis : FrameworkElement
    {
        public IList<string> Labels { get; set; }
        public string Title { get; set; }
    }

    public class AxesCollection : ObservableCollection<Axis>
    {
    }

    public abstract class Chart : Control
    {
        public static readonly DependencyProperty SeriesProperty =
            DependencyProperty.Register(nameof(Series), typeof(SeriesCollection), typeof(Chart),
                new FrameworkPropertyMetadata(null, FrameworkPropertyMetadataOptions.AffectsRender, (d, e) => ((Chart)d).OnSeriesChanged((SeriesCollection)e.OldValue, (SeriesCollection)e.NewValue)));

        static readonly Brush[] Palette =
        {
            new SolidColorBrush(Color.FromRgb(0x21, 0x96, 0xF3)), new SolidColorBrush(Color.FromRgb(0xF4, 0x43, 0x36)),
            new SolidColorBrush(Color.FromRgb(0xFF, 0xC1, 0x07)), new SolidColorBrush(Color.FromRgb(0x4C, 0xAF, 0x50)),
            new SolidColorBrush(Color.FromRgb(0x9C, 0x27, 0xB0)), new SolidColorBrush(Color.FromRgb(0x00, 0x96, 0x88)),
        };

        protected Chart()
        {
            Series = new SeriesCollection();
        }

        public SeriesCollection Series
        {
            get { return (SeriesCollection)GetValue(SeriesProperty); }
            set { SetValue(SeriesProperty, value); }
        }

        public LegendLocation LegendLocation { get; set; }

        public event DataClickHandler DataClick;

        protected static Brush BrushOf(int index) => Palette[index % Palette.Length];

        protected static FormattedText Text(string text, double size = 11) =>
            new FormattedText(text ?? string.Empty, CultureInfo.CurrentCulture, FlowDirection.LeftToRight, new Typeface("Segoe UI"), size, Brushes.Black, 1.0);

        void OnSeriesChanged(SeriesCollection oldSeries, SeriesCollection newSeries)
        {
            if (oldSeries != null) oldSeries.CollectionChanged -= OnSeriesCollectionChanged;
            if (newSeries != null) newSeries.CollectionChanged += OnSeriesCollectionChanged;
            OnSeriesCollectionChanged(this, null);
        }

        void OnSeriesCollectionChanged(object sender, NotifyCollectionChangedEventArgs e)
        {
            foreach (PieSeries pie in (Series ?? new SeriesCollection()).OfType<PieSeries>()) pie.Owner = this;
            InvalidateVisual();
        }

        /// <summary>The point under the position, or null.</summary>
        protected abstract ChartPoint HitTest(Point position);

        protected override void OnMouseLeftButtonUp(MouseButtonEventArgs e)
        {
            base.OnMouseLeftButtonUp(e);
            ChartPoint point = HitTest(e.GetPosition(this));
            if (point != null) DataClick?.Invoke(this, point);
        }
    }

    /// <summary>One slice per series, its angle proportional to the series total.</summary>
    public class PieChart : Chart
    {
        IEnumerable<(PieSeries Series, int Index, double Value, double Start, double Sweep)> Slices()
        {
            var series = (Series ?? new SeriesCollection()).OfType<PieSeries>().ToList();
            double total = series.Sum(s => s.Numbers.Sum());
            if (total <= 0) yield break;
            double start = -90;
            for (int i = 0; i < series.Count; i++)
            {
                double value = series[i].Numbers.Sum();
                double sweep = value / total * 360;
                yield return (series[i], i, value, start, sweep);
                start += sweep;
            }
        }

        Point Center => new Point(ActualWidth / 2, ActualHeight / 2);
        double Radius => Math.Max(0, Math.Min(ActualWidth, ActualHeight) / 2 - 10);

        static Point OnCircle(Point center, double radius, double degrees)
        {
            double r = degrees * Math.PI / 180;
            return new Point(center.X + radius * Math.Cos(r), center.Y + radius * Math.Sin(r));
        }

        protected override void OnRender(DrawingContext dc)
        {
            base.OnRender(dc);
            foreach (var slice in Slices())
            {
                double middle = slice.Start + slice.Sweep / 2;
                Point center = OnCircle(Center, slice.Series.PushOut, middle);
                var figure = new PathFigure { StartPoint = center, IsClosed = true };
                figure.Segments.Add(new LineSegment(OnCircle(center, Radius, slice.Start), true));
                figure.Segments.Add(new ArcSegment(OnCircle(center, Radius, slice.Start + slice.Sweep), new Size(Radius, Radius), 0, slice.Sweep > 180, SweepDirection.Clockwise, true));
                dc.DrawGeometry(BrushOf(slice.Index), new Pen(Brushes.White, 1), new PathGeometry(new[] { figure }));
                if (slice.Series.DataLabels)
                {
                    FormattedText label = Text(slice.Value.ToString("N", CultureInfo.CurrentCulture));
                    Point at = OnCircle(center, Radius * 0.6, middle);
                    dc.DrawText(label, new Point(at.X - label.Width / 2, at.Y - label.Height / 2));
                }
            }
        }

        protected override ChartPoint HitTest(Point position)
        {
            Vector v = position - Center;
            if (v.Length > Radius + 10) return null;
            double angle = Math.Atan2(v.Y, v.X) * 180 / Math.PI;
            foreach (var slice in Slices())
            {
                double a = angle;
                while (a < slice.Start) a += 360;
                if (a < slice.Start + slice.Sweep)
                    return new ChartPoint { ChartView = this, SeriesView = slice.Series, Key = 0, Y = slice.Value };
            }
            return null;
        }
    }

    /// <summary>Columns (ColumnSeries) or horizontal bars (RowSeries), one per value, labelled from the axis labels.</summary>
    public class CartesianChart : Chart
    {
        public AxesCollection AxisX { get; set; } = new AxesCollection();
        public AxesCollection AxisY { get; set; } = new AxesCollection();

        IEnumerable<(Series Series, int Key, double Value, Rect Bar)> Bars()
        {
            var series = (Series ?? new SeriesCollection()).ToList();
            int count = series.Count == 0 ? 0 : series.Max(s => s.Numbers.Count());
            double max = series.SelectMany(s => s.Numbers).DefaultIfEmpty(0).Max();
            if (count == 0 || max <= 0) yield break;
            const double margin = 30;
            double width = Math.Max(0, ActualWidth - 2 * margin), height = Math.Max(0, ActualHeight - 2 * margin);
            for (int s = 0; s < series.Count; s++)
            {
                bool rows = series[s] is RowSeries;
                double band = (rows ? height : width) / count, thickness = band / series.Count;
                int key = 0;
                foreach (double value in series[s].Numbers)
                {
                    double length = value / max * (rows ? width : height);
                    double offset = key * band + s * thickness;
                    Rect bar = rows
                        ? new Rect(margin, margin + offset, length, thickness * 0.9)
                        : new Rect(margin + offset, margin + height - length, thickness * 0.9, length);
                    yield return (series[s], key, value, bar);
                    key++;
                }
            }
        }

        protected override void OnRender(DrawingContext dc)
        {
            base.OnRender(dc);
            IList<string> labels = (AxisX.FirstOrDefault()?.Labels) ?? (AxisY.FirstOrDefault()?.Labels);
            var index = new Dictionary<Series, int>();
            foreach (var bar in Bars())
            {
                if (!index.ContainsKey(bar.Series)) index[bar.Series] = index.Count;
                dc.DrawRectangle(BrushOf(index[bar.Series]), null, bar.Bar);
                if (labels != null && bar.Key < labels.Count)
                    dc.DrawText(Text(labels[bar.Key], 10), bar.Series is RowSeries ? new Point(2, bar.Bar.Top) : new Point(bar.Bar.Left, ActualHeight - 28));
            }
        }

        protected override ChartPoint HitTest(Point position)
        {
            foreach (var bar in Bars())
                if (bar.Bar.Contains(position))
                    return new ChartPoint { ChartView = this, SeriesView = bar.Series, Key = bar.Key, Y = bar.Value };
            return null;
        }
    }
}
