// Stand-in for DevExpress.Xpf.Editors.ImageEdit / ProgressBarEdit / SearchControl / ColorEdit (DevExpress WPF editors),
// written from the XAML and code of 007_InventoryPlus and 012_ObroBexWpf.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Windows;
using System.Windows.Media;
using System.Windows.Media.Imaging;

namespace DevExpress.Xpf.Editors
{
    /// <summary>Shows an image: EditValue holds the image (an ImageSource or the bytes of an image file), Source the picture.</summary>
    public class ImageEdit : BaseEdit
    {
        public static readonly DependencyProperty SourceProperty =
            DependencyProperty.Register(nameof(Source), typeof(ImageSource), typeof(ImageEdit));

        public ImageSource Source
        {
            get { return (ImageSource)GetValue(SourceProperty); }
            set { SetValue(SourceProperty, value); }
        }

        /// <summary>The picture (another name of Source).</summary>
        public ImageSource ImageSource
        {
            get { return Source; }
            set { Source = value; }
        }

        /// <summary>Raised with the editor's menu when it is built, for handlers to add entries.</summary>
        public event EventHandler<CustomEditMenuItemsEventArgs> CustomEditMenuItems;

        protected override void OnEditValueChanged(object oldValue, object newValue)
        {
            Source = ToImage(newValue);
            base.OnEditValueChanged(oldValue, newValue);
        }

        static ImageSource ToImage(object value)
        {
            if (value is ImageSource image) return image;
            if (value is byte[] bytes && bytes.Length > 0)
            {
                var bitmap = new BitmapImage();
                bitmap.BeginInit();
                bitmap.CacheOption = BitmapCacheOption.OnLoad;
                bitmap.StreamSource = new MemoryStream(bytes);
                bitmap.EndInit();
                return bitmap;
            }
            return null;
        }
    }

    public enum ContentDisplayMode { None, Value, Content }

    public class RangeBaseEdit : BaseEdit
    {
        public static readonly DependencyProperty MinimumProperty =
            DependencyProperty.Register(nameof(Minimum), typeof(double), typeof(RangeBaseEdit), new PropertyMetadata(0d));

        public static readonly DependencyProperty MaximumProperty =
            DependencyProperty.Register(nameof(Maximum), typeof(double), typeof(RangeBaseEdit), new PropertyMetadata(100d));

        public static readonly DependencyProperty ValueProperty =
            DependencyProperty.Register(nameof(Value), typeof(double), typeof(RangeBaseEdit),
                new FrameworkPropertyMetadata(0d, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, (d, e) => ((RangeBaseEdit)d).EditValue = e.NewValue));

        public double Minimum
        {
            get { return (double)GetValue(MinimumProperty); }
            set { SetValue(MinimumProperty, value); }
        }

        public double Maximum
        {
            get { return (double)GetValue(MaximumProperty); }
            set { SetValue(MaximumProperty, value); }
        }

        public double Value
        {
            get { return (double)GetValue(ValueProperty); }
            set { SetValue(ValueProperty, Math.Max(Minimum, Math.Min(Maximum, value))); }
        }

        protected override void OnEditValueChanged(object oldValue, object newValue)
        {
            double value = newValue == null ? Minimum : Convert.ToDouble(newValue, CultureInfo.CurrentCulture);
            if (!Equals(Value, value)) Value = value;
            base.OnEditValueChanged(oldValue, newValue);
        }
    }

    public class ProgressBarEdit : RangeBaseEdit
    {
        public static readonly DependencyProperty ContentDisplayModeProperty =
            DependencyProperty.Register(nameof(ContentDisplayMode), typeof(ContentDisplayMode), typeof(ProgressBarEdit), new PropertyMetadata(ContentDisplayMode.None));

        public ContentDisplayMode ContentDisplayMode
        {
            get { return (ContentDisplayMode)GetValue(ContentDisplayModeProperty); }
            set { SetValue(ContentDisplayModeProperty, value); }
        }

        public object Content { get; set; }
    }

    /// <summary>The search box a grid view is given (the grid stand-in does not filter by it).</summary>
    public class SearchControl : System.Windows.Controls.Control
    {
    }

    public class ColorEdit : BaseEdit
    {
        public static readonly DependencyProperty ColorProperty =
            DependencyProperty.Register(nameof(Color), typeof(Color), typeof(ColorEdit),
                new FrameworkPropertyMetadata(Colors.Transparent, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, (d, e) => ((ColorEdit)d).OnColorChanged((Color)e.NewValue)));

        public static readonly RoutedEvent ColorChangedEvent =
            EventManager.RegisterRoutedEvent(nameof(ColorChanged), RoutingStrategy.Direct, typeof(RoutedEventHandler), typeof(ColorEdit));

        public Color Color
        {
            get { return (Color)GetValue(ColorProperty); }
            set { SetValue(ColorProperty, value); }
        }

        public event RoutedEventHandler ColorChanged
        {
            add { AddHandler(ColorChangedEvent, value); }
            remove { RemoveHandler(ColorChangedEvent, value); }
        }

        void OnColorChanged(Color color)
        {
            if (!(EditValue is Color current) || current != color) EditValue = color;
            RaiseEvent(new RoutedEventArgs(ColorChangedEvent, this));
        }

        protected override void OnEditValueChanged(object oldValue, object newValue)
        {
            if (newValue is Color color && color != Color) Color = color;
            base.OnEditValueChanged(oldValue, newValue);
        }
    }
}
