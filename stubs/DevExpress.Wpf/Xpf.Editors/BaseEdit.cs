// Stand-in for DevExpress.Xpf.Editors.BaseEdit / TextEditBase / TextEdit (DevExpress WPF editors), written from the
// XAML and code of 007_InventoryPlus and 012_ObroBexWpf: an editor keeps EditValue (two-way bindable), shows it as
// Text, and raises EditValueChanged with the old and new value.
using System;
using System.ComponentModel;
using System.Globalization;
using System.Windows;
using System.Windows.Controls;

namespace DevExpress.Xpf.Editors
{
    public class EditValueChangedEventArgs : RoutedEventArgs
    {
        public EditValueChangedEventArgs(RoutedEvent routedEvent, object oldValue, object newValue) : base(routedEvent)
        {
            OldValue = oldValue;
            NewValue = newValue;
        }
        public object OldValue { get; }
        public object NewValue { get; }
    }

    public delegate void EditValueChangedEventHandler(object sender, EditValueChangedEventArgs e);

    public enum MaskType { None, Simple, Regular, RegEx, Numeric, DateTime, DateTimeAdvancingCaret, TimeSpan, DateOnly, TimeOnly, Custom }

    public enum EditorPlacement { None, EditBox, Popup }

    public class BaseEdit : Control
    {
        public static readonly DependencyProperty EditValueProperty =
            DependencyProperty.Register(nameof(EditValue), typeof(object), typeof(BaseEdit),
                new FrameworkPropertyMetadata(null, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, (d, e) => ((BaseEdit)d).OnEditValueChanged(e.OldValue, e.NewValue)));

        public static readonly DependencyProperty IsReadOnlyProperty =
            DependencyProperty.Register(nameof(IsReadOnly), typeof(bool), typeof(BaseEdit), new PropertyMetadata(false));

        public static readonly DependencyProperty NullTextProperty =
            DependencyProperty.Register(nameof(NullText), typeof(string), typeof(BaseEdit));

        public static readonly DependencyProperty ShowBorderProperty =
            DependencyProperty.Register(nameof(ShowBorder), typeof(bool), typeof(BaseEdit), new PropertyMetadata(true));

        public static readonly DependencyProperty DisplayFormatStringProperty =
            DependencyProperty.Register(nameof(DisplayFormatString), typeof(string), typeof(BaseEdit), new PropertyMetadata(null, (d, e) => ((BaseEdit)d).UpdateDisplayText()));

        public static readonly RoutedEvent EditValueChangedEvent =
            EventManager.RegisterRoutedEvent(nameof(EditValueChanged), RoutingStrategy.Direct, typeof(EditValueChangedEventHandler), typeof(BaseEdit));

        public object EditValue
        {
            get { return GetValue(EditValueProperty); }
            set { SetValue(EditValueProperty, value); }
        }

        public bool IsReadOnly
        {
            get { return (bool)GetValue(IsReadOnlyProperty); }
            set { SetValue(IsReadOnlyProperty, value); }
        }

        public string NullText
        {
            get { return (string)GetValue(NullTextProperty); }
            set { SetValue(NullTextProperty, value); }
        }

        public bool ShowBorder
        {
            get { return (bool)GetValue(ShowBorderProperty); }
            set { SetValue(ShowBorderProperty, value); }
        }

        public string DisplayFormatString
        {
            get { return (string)GetValue(DisplayFormatStringProperty); }
            set { SetValue(DisplayFormatStringProperty, value); }
        }

        /// <summary>The text the editor shows for its EditValue.</summary>
        string displayText;
        /// <summary>The text the editor shows: the one set, else the value as text.</summary>
        public string DisplayText { get => displayText ?? GetDisplayText(EditValue); set => displayText = value; }

        public event EditValueChangedEventHandler EditValueChanged
        {
            add { AddHandler(EditValueChangedEvent, value); }
            remove { RemoveHandler(EditValueChangedEvent, value); }
        }

        public event ValidationEventHandler Validate;

        /// <summary>Turns the editor on or off (IsEnabled).</summary>
        public void Enable(bool enable) => IsEnabled = enable;

        public bool ValidateOnTextInput { get; set; }

        public bool ValidateOnEnterKeyPressed { get; set; }

        /// <summary>Whether the editor accepts an empty (null) value.</summary>
        public bool AllowNullInput { get; set; } = true;

        public bool ShowNullText { get; set; } = true;

        /// <summary>Runs the Validate handlers for the current value (also when the editor loses focus); false when one of them
        /// marks it invalid.</summary>
        public bool DoValidate()
        {
            var args = new ValidationEventArgs(EditValue, CultureInfo.CurrentCulture);
            Validate?.Invoke(this, args);
            return args.IsValid;
        }

        protected override void OnLostKeyboardFocus(System.Windows.Input.KeyboardFocusChangedEventArgs e)
        {
            base.OnLostKeyboardFocus(e);
            DoValidate();
        }

        public virtual string GetDisplayText(object editValue)
        {
            if (editValue == null) return string.Empty;
            if (!string.IsNullOrEmpty(DisplayFormatString))
            {
                string format = DisplayFormatString.Contains("{") ? DisplayFormatString : "{0:" + DisplayFormatString + "}";
                return string.Format(CultureInfo.CurrentCulture, format, editValue);
            }
            return Convert.ToString(editValue, CultureInfo.CurrentCulture);
        }

        protected virtual void OnEditValueChanged(object oldValue, object newValue)
        {
            UpdateDisplayText();
            RaiseEvent(new EditValueChangedEventArgs(EditValueChangedEvent, oldValue, newValue));
        }

        protected virtual void UpdateDisplayText()
        {
        }
    }

    public class ValidationEventArgs : RoutedEventArgs
    {
        public ValidationEventArgs(object value, CultureInfo culture)
        {
            Value = value;
            Culture = culture;
            IsValid = true;
        }
        public object Value { get; }
        public CultureInfo Culture { get; }
        public bool IsValid { get; set; }
        public object ErrorContent { get; set; }
        public void SetError(object errorContent) { IsValid = false; ErrorContent = errorContent; }
    }

    public delegate void ValidationEventHandler(object sender, ValidationEventArgs e);

    /// <summary>An editor with a text box: Text shows EditValue, typed text goes back to EditValue.</summary>
    public class TextEditBase : BaseEdit
    {
        public static readonly DependencyProperty TextProperty =
            DependencyProperty.Register(nameof(Text), typeof(string), typeof(TextEditBase),
                new FrameworkPropertyMetadata(string.Empty, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, (d, e) => ((TextEditBase)d).OnTextChanged((string)e.NewValue)));

        public static readonly DependencyProperty MaxLengthProperty =
            DependencyProperty.Register(nameof(MaxLength), typeof(int), typeof(TextEditBase), new PropertyMetadata(0));

        public static readonly DependencyProperty TextWrappingProperty =
            DependencyProperty.Register(nameof(TextWrapping), typeof(TextWrapping), typeof(TextEditBase), new PropertyMetadata(TextWrapping.NoWrap));

        public static readonly DependencyProperty AcceptsReturnProperty =
            DependencyProperty.Register(nameof(AcceptsReturn), typeof(bool), typeof(TextEditBase), new PropertyMetadata(false));

        bool updatingText;

        public string Text
        {
            get { return (string)GetValue(TextProperty); }
            set { SetValue(TextProperty, value); }
        }

        public int MaxLength
        {
            get { return (int)GetValue(MaxLengthProperty); }
            set { SetValue(MaxLengthProperty, value); }
        }

        public TextWrapping TextWrapping
        {
            get { return (TextWrapping)GetValue(TextWrappingProperty); }
            set { SetValue(TextWrappingProperty, value); }
        }

        public bool AcceptsReturn
        {
            get { return (bool)GetValue(AcceptsReturnProperty); }
            set { SetValue(AcceptsReturnProperty, value); }
        }

        /// <summary>The text being edited.</summary>
        public object EditText => Text;

        public TextTrimming TextTrimming { get; set; }
        public ScrollBarVisibility HorizontalScrollBarVisibility { get; set; }
        public ScrollBarVisibility VerticalScrollBarVisibility { get; set; }

        internal int SelectionStart { get; set; }
        internal int SelectionLength { get; set; }

        /// <summary>Empties the editor.</summary>
        public void Clear() => EditValue = null;

        public void SelectAll()
        {
            SelectionStart = 0;
            SelectionLength = Text?.Length ?? 0;
        }

        public void FocusAndSelectAll()
        {
            Focus();
            SelectAll();
        }

        /// <summary>Turns typed text into the editor's value (the text itself for a plain text editor).</summary>
        protected virtual object TextToEditValue(string text) => text;

        void OnTextChanged(string text)
        {
            if (updatingText) return;
            updatingText = true;
            try { EditValue = TextToEditValue(text); }
            finally { updatingText = false; }
        }

        protected override void UpdateDisplayText()
        {
            if (updatingText) return;
            updatingText = true;
            try { Text = GetDisplayText(EditValue); }
            finally { updatingText = false; }
        }
    }

    public class TextEdit : TextEditBase
    {
        public static readonly DependencyProperty MaskProperty =
            DependencyProperty.Register(nameof(Mask), typeof(string), typeof(TextEdit), new PropertyMetadata(string.Empty));

        public static readonly DependencyProperty MaskTypeProperty =
            DependencyProperty.Register(nameof(MaskType), typeof(MaskType), typeof(TextEdit), new PropertyMetadata(MaskType.None));

        public static readonly DependencyProperty MaskUseAsDisplayFormatProperty =
            DependencyProperty.Register(nameof(MaskUseAsDisplayFormat), typeof(bool), typeof(TextEdit), new PropertyMetadata(false));

        public string Mask
        {
            get { return (string)GetValue(MaskProperty); }
            set { SetValue(MaskProperty, value); }
        }

        public MaskType MaskType
        {
            get { return (MaskType)GetValue(MaskTypeProperty); }
            set { SetValue(MaskTypeProperty, value); }
        }

        public bool MaskUseAsDisplayFormat
        {
            get { return (bool)GetValue(MaskUseAsDisplayFormatProperty); }
            set { SetValue(MaskUseAsDisplayFormatProperty, value); }
        }

        public override string GetDisplayText(object editValue)
        {
            if (editValue != null && MaskUseAsDisplayFormat && !string.IsNullOrEmpty(Mask) && editValue is IFormattable formattable && string.IsNullOrEmpty(DisplayFormatString))
                return formattable.ToString(Mask, CultureInfo.CurrentCulture);
            return base.GetDisplayText(editValue);
        }

        /// <summary>A numeric mask keeps a decimal value; other masks keep the text.</summary>
        protected override object TextToEditValue(string text)
        {
            if (MaskType == MaskType.Numeric)
            {
                decimal number;
                if (string.IsNullOrWhiteSpace(text)) return null;
                return decimal.TryParse(text, NumberStyles.Any, CultureInfo.CurrentCulture, out number) ? (object)number : text;
            }
            return text;
        }
    }

    public class PasswordBoxEdit : TextEdit
    {
        public string Password
        {
            get { return Text; }
            set { Text = value; }
        }
    }
}
