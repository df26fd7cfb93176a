// Stand-in for smaller DevExpress.Xpf.Editors types used by 007_InventoryPlus and 012_ObroBexWpf: CheckEditBox,
// ErrorControl, Calculator (value and ValueChanged), EditorStringId, the image editor's menu items, DateNavigator,
// ObjectToDateTimeConverter.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Globalization;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace DevExpress.Xpf.Editors
{
    public enum EditorStringId { OK, Cancel }

    public class CheckEditBox : ContentControl
    {
    }

    public class ErrorControl : ContentControl
    {
    }

    public class CalculatorValueChangedEventArgs : RoutedEventArgs
    {
        public CalculatorValueChangedEventArgs(RoutedEvent routedEvent, decimal oldValue, decimal newValue) : base(routedEvent)
        {
            OldValue = oldValue;
            NewValue = newValue;
        }
        public decimal OldValue { get; }
        public decimal NewValue { get; }
    }

    public delegate void CalculatorValueChangedEventHandler(object sender, CalculatorValueChangedEventArgs e);

    /// <summary>A calculator: its Value, with ValueChanged raised when the value changes.</summary>
    public class Calculator : Control
    {
        public static readonly DependencyProperty ValueProperty =
            DependencyProperty.Register(nameof(Value), typeof(decimal), typeof(Calculator),
                new FrameworkPropertyMetadata(0m, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault,
                    (d, e) => ((Calculator)d).RaiseEvent(new CalculatorValueChangedEventArgs(ValueChangedEvent, (decimal)e.OldValue, (decimal)e.NewValue))));

        public static readonly RoutedEvent ValueChangedEvent =
            EventManager.RegisterRoutedEvent(nameof(ValueChanged), RoutingStrategy.Direct, typeof(CalculatorValueChangedEventHandler), typeof(Calculator));

        public decimal Value
        {
            get { return (decimal)GetValue(ValueProperty); }
            set { SetValue(ValueProperty, value); }
        }

        public event CalculatorValueChangedEventHandler ValueChanged
        {
            add { AddHandler(ValueChangedEvent, value); }
            remove { RemoveHandler(ValueChangedEvent, value); }
        }
    }

    /// <summary>An entry of the image editor's menu.</summary>
    public abstract class ImageEditToolInfoBase
    {
    }

    public class ImageEditSeparatorToolInfo : ImageEditToolInfoBase
    {
    }

    public class ImageEditToolButtonInfo : ImageEditToolInfoBase
    {
        public object ButtonContent { get; set; }
        public string Text { get; set; }
        public ICommand Command { get; set; }
    }

    /// <summary>The menu of the image editor, for handlers to add entries to.</summary>
    public class CustomEditMenuItemsEventArgs : EventArgs
    {
        public CustomEditMenuItemsEventArgs(ICollection<ImageEditToolInfoBase> menuItems) { MenuItems = menuItems; }
        public ICollection<ImageEditToolInfoBase> MenuItems { get; }
    }
}

namespace DevExpress.Xpf.Editors.DateNavigator
{
    /// <summary>A calendar (007 only names it in a using alias).</summary>
    public class DateNavigator : Control
    {
    }
}

namespace DevExpress.Xpf.Editors.Helpers
{
    public static class ObjectToDateTimeConverter
    {
        /// <summary>A value (DateTime or date text in the current culture) as a date; DateTime.MinValue where it is none.</summary>
        public static DateTime TryConvertToDateTime(this object value)
        {
            if (value is DateTime date) return date;
            if (value == null || value is DBNull) return DateTime.MinValue;
            DateTime parsed;
            return DateTime.TryParse(Convert.ToString(value, CultureInfo.CurrentCulture), CultureInfo.CurrentCulture, DateTimeStyles.None, out parsed) ? parsed : DateTime.MinValue;
        }
    }
}
