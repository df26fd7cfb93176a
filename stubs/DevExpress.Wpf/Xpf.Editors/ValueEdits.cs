// Stand-in for DevExpress.Xpf.Editors.DateEdit / SpinEdit / CheckEdit / ToggleSwitch (DevExpress WPF editors), written
// from the XAML and code of 007_InventoryPlus and 012_ObroBexWpf: typed views (DateTime, Value, IsChecked) of EditValue,
// kept within MinValue/MaxValue where those are set.
using System;
using System.Globalization;
using System.Windows;

namespace DevExpress.Xpf.Editors
{
    public class DateEdit : PopupBaseEdit
    {
        public static readonly DependencyProperty DateTimeProperty =
            DependencyProperty.Register(nameof(DateTime), typeof(DateTime), typeof(DateEdit),
                new FrameworkPropertyMetadata(DateTime.MinValue, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, (d, e) => ((DateEdit)d).OnDateTimeChanged((DateTime)e.NewValue)));

        public static readonly DependencyProperty MinValueProperty =
            DependencyProperty.Register(nameof(MinValue), typeof(DateTime?), typeof(DateEdit));

        public static readonly DependencyProperty MaxValueProperty =
            DependencyProperty.Register(nameof(MaxValue), typeof(DateTime?), typeof(DateEdit));

        public static readonly DependencyProperty ShowClearProperty =
            DependencyProperty.Register(nameof(ShowClear), typeof(bool), typeof(DateEdit), new PropertyMetadata(true));

        public static readonly DependencyProperty ShowTodayProperty =
            DependencyProperty.Register(nameof(ShowToday), typeof(bool), typeof(DateEdit), new PropertyMetadata(true));

        bool syncing;

        public bool ShowTodayButton { get; set; } = true;
        public bool ShowWeekNumbers { get; set; }

        public DateTime DateTime
        {
            get { return (DateTime)GetValue(DateTimeProperty); }
            set { SetValue(DateTimeProperty, value); }
        }

        public DateTime? MinValue
        {
            get { return (DateTime?)GetValue(MinValueProperty); }
            set { SetValue(MinValueProperty, value); }
        }

        public DateTime? MaxValue
        {
            get { return (DateTime?)GetValue(MaxValueProperty); }
            set { SetValue(MaxValueProperty, value); }
        }

        public bool ShowClear
        {
            get { return (bool)GetValue(ShowClearProperty); }
            set { SetValue(ShowClearProperty, value); }
        }

        public bool ShowToday
        {
            get { return (bool)GetValue(ShowTodayProperty); }
            set { SetValue(ShowTodayProperty, value); }
        }

        DateTime Clamp(DateTime value)
        {
            if (MinValue.HasValue && value < MinValue.Value) return MinValue.Value;
            if (MaxValue.HasValue && value > MaxValue.Value) return MaxValue.Value;
            return value;
        }

        void OnDateTimeChanged(DateTime value)
        {
            if (syncing) return;
            EditValue = Clamp(value);
        }

        protected override void OnEditValueChanged(object oldValue, object newValue)
        {
            if (newValue is DateTime date && Clamp(date) != date)
            {
                EditValue = Clamp(date);
                return;
            }
            syncing = true;
            try { DateTime = newValue is DateTime value ? value : DateTime.MinValue; }
            finally { syncing = false; }
            base.OnEditValueChanged(oldValue, newValue);
        }

        protected override object TextToEditValue(string text)
        {
            if (string.IsNullOrWhiteSpace(text)) return null;
            DateTime value;
            if (!string.IsNullOrEmpty(Mask) && Mask.Length > 1 && DateTime.TryParseExact(text, Mask, CultureInfo.CurrentCulture, DateTimeStyles.None, out value)) return value;
            return DateTime.TryParse(text, CultureInfo.CurrentCulture, DateTimeStyles.None, out value) ? (object)value : EditValue;
        }
    }

    public class SpinEdit : ButtonEdit
    {
        public static readonly DependencyProperty ValueProperty =
            DependencyProperty.Register(nameof(Value), typeof(decimal), typeof(SpinEdit),
                new FrameworkPropertyMetadata(0m, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, (d, e) => ((SpinEdit)d).OnValueChanged((decimal)e.NewValue)));

        public static readonly DependencyProperty MinValueProperty =
            DependencyProperty.Register(nameof(MinValue), typeof(decimal?), typeof(SpinEdit));

        public static readonly DependencyProperty MaxValueProperty =
            DependencyProperty.Register(nameof(MaxValue), typeof(decimal?), typeof(SpinEdit));

        public static readonly DependencyProperty IsFloatValueProperty =
            DependencyProperty.Register(nameof(IsFloatValue), typeof(bool), typeof(SpinEdit), new PropertyMetadata(true));

        bool syncing;

        public SpinEdit()
        {
            MaskType = MaskType.Numeric;
        }

        public decimal Value
        {
            get { return (decimal)GetValue(ValueProperty); }
            set { SetValue(ValueProperty, value); }
        }

        public decimal? MinValue
        {
            get { return (decimal?)GetValue(MinValueProperty); }
            set { SetValue(MinValueProperty, value); }
        }

        public decimal? MaxValue
        {
            get { return (decimal?)GetValue(MaxValueProperty); }
            set { SetValue(MaxValueProperty, value); }
        }

        public bool IsFloatValue
        {
            get { return (bool)GetValue(IsFloatValueProperty); }
            set { SetValue(IsFloatValueProperty, value); }
        }

        decimal Clamp(decimal value)
        {
            if (!IsFloatValue) value = Math.Round(value, 0);
            if (MinValue.HasValue && value < MinValue.Value) return MinValue.Value;
            if (MaxValue.HasValue && value > MaxValue.Value) return MaxValue.Value;
            return value;
        }

        void OnValueChanged(decimal value)
        {
            if (syncing) return;
            EditValue = Clamp(value);
        }

        protected override void OnEditValueChanged(object oldValue, object newValue)
        {
            decimal number = 0m;
            bool isNumber = newValue != null && !(newValue is string s && string.IsNullOrWhiteSpace(s));
            if (isNumber)
            {
                try { number = Convert.ToDecimal(newValue, CultureInfo.CurrentCulture); }
                catch (FormatException) { isNumber = false; }
                catch (InvalidCastException) { isNumber = false; }
            }
            if (isNumber && Clamp(number) != number)
            {
                EditValue = Clamp(number);
                return;
            }
            syncing = true;
            try { Value = number; }
            finally { syncing = false; }
            base.OnEditValueChanged(oldValue, newValue);
        }
    }

    public class CheckEdit : BaseEdit
    {
        public static readonly DependencyProperty IsCheckedProperty =
            DependencyProperty.Register(nameof(IsChecked), typeof(bool?), typeof(CheckEdit),
                new FrameworkPropertyMetadata(false, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, (d, e) => ((CheckEdit)d).OnIsCheckedChanged((bool?)e.NewValue)));

        public static readonly DependencyProperty ContentProperty =
            DependencyProperty.Register(nameof(Content), typeof(object), typeof(CheckEdit));

        public static readonly RoutedEvent CheckedEvent =
            EventManager.RegisterRoutedEvent(nameof(Checked), RoutingStrategy.Bubble, typeof(RoutedEventHandler), typeof(CheckEdit));

        public static readonly RoutedEvent UncheckedEvent =
            EventManager.RegisterRoutedEvent(nameof(Unchecked), RoutingStrategy.Bubble, typeof(RoutedEventHandler), typeof(CheckEdit));

        bool syncing;

        public CheckEdit()
        {
            EditValue = false;
        }

        public bool? IsChecked
        {
            get { return (bool?)GetValue(IsCheckedProperty); }
            set { SetValue(IsCheckedProperty, value); }
        }

        public object Content
        {
            get { return GetValue(ContentProperty); }
            set { SetValue(ContentProperty, value); }
        }

        public event RoutedEventHandler Checked
        {
            add { AddHandler(CheckedEvent, value); }
            remove { RemoveHandler(CheckedEvent, value); }
        }

        public event RoutedEventHandler Unchecked
        {
            add { AddHandler(UncheckedEvent, value); }
            remove { RemoveHandler(UncheckedEvent, value); }
        }

        void OnIsCheckedChanged(bool? value)
        {
            if (!syncing) EditValue = value;
            if (value == true) RaiseEvent(new RoutedEventArgs(CheckedEvent, this));
            else if (value == false) RaiseEvent(new RoutedEventArgs(UncheckedEvent, this));
        }

        protected override void OnEditValueChanged(object oldValue, object newValue)
        {
            syncing = true;
            try { IsChecked = newValue == null ? (bool?)null : Convert.ToBoolean(newValue, CultureInfo.InvariantCulture); }
            finally { syncing = false; }
            base.OnEditValueChanged(oldValue, newValue);
        }
    }

    public class ToggleSwitch : CheckEdit
    {
    }
}
