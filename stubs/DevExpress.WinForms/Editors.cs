// Stand-in for the DevExpress.XtraEditors editors (TextEdit, MemoEdit, ButtonEdit, DateEdit,
// TimeEdit, SpinEdit, ComboBoxEdit, LookUpEdit, GridLookUpEdit, SearchLookUpEdit, CheckEdit,
// CheckedComboBoxEdit, PictureEdit, ProgressBarControl), written from SelvaVan's callers. Each
// editor is a small container around the matching System.Windows.Forms control; EditValue
// round-trips, EditValueChanged is raised when it changes, and the Properties object holds the
// settings (items, data source and members, buttons, read-only).
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Windows.Forms;
using DevExpress.Data;
using DevExpress.Utils;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.XtraEditors
{
    public enum PopupFilterMode { Default = 0, StartsWith = 1, Contains = 2 }

    /// <summary>The base of the editors: a container around one WinForms control.</summary>
    public class BaseEdit : UserControl, ISupportInitialize
    {
        object editValue;
        bool syncing;
        RepositoryItem properties;
        readonly Control inner;

        public BaseEdit()
        {
            AutoScaleMode = AutoScaleMode.None;
            properties = CreateRepositoryItem();
            properties.OwnerEdit = this;
            inner = CreateInnerControl();
            inner.Dock = DockStyle.Fill;
            Controls.Add(inner);
            inner.KeyDown += (s, e) => { OnKeyDown(e); if (!e.Handled) properties.RaiseKeyDown(this, e); };
            inner.KeyUp += (s, e) => OnKeyUp(e);
            inner.KeyPress += (s, e) => OnKeyPress(e);
            inner.Click += (s, e) => { OnClick(e); properties.RaiseClick(this, e); };
            inner.DoubleClick += (s, e) => OnDoubleClick(e);
            inner.MouseDown += (s, e) => OnMouseDown(e);
            inner.MouseUp += (s, e) => OnMouseUp(e);
            inner.GotFocus += (s, e) => OnGotFocus(e);
            inner.LostFocus += (s, e) => OnLostFocus(e);
            inner.TextChanged += (s, e) => { if (!syncing) OnInnerValueChanged(); OnTextChanged(e); };
            Size = new Size(100, 20);
        }

        protected virtual RepositoryItem CreateRepositoryItem() => new RepositoryItem();
        protected virtual Control CreateInnerControl() => new TextBox();
        protected Control InnerControl => inner;
        protected bool Syncing => syncing;

        [Browsable(false)]
        public RepositoryItem Properties => properties;

        public event EventHandler EditValueChanged;

        /// <summary>The editor's value. Setting it updates the shown text and raises EditValueChanged when it differs.</summary>
        [Bindable(true)]
        public virtual object EditValue
        {
            get => editValue;
            set => SetEditValue(value, false);
        }

        protected void SetEditValue(object value, bool fromInner)
        {
            value = ConvertEditValue(value);
            if (SameValue(editValue, value))
            {
                if (!fromInner) SyncInner();
                return;
            }
            editValue = value;
            if (!fromInner) SyncInner();
            OnEditValueChanged();
        }

        static bool SameValue(object a, object b)
        {
            if (a == null || b == null) return a == null && b == null;
            return a.GetType() == b.GetType() && a.Equals(b);
        }

        void SyncInner()
        {
            syncing = true;
            try { UpdateInner(); } finally { syncing = false; }
        }

        protected virtual void OnEditValueChanged()
        {
            EditValueChanged?.Invoke(this, EventArgs.Empty);
            properties.RaiseEditValueChanged(this, EventArgs.Empty);
        }

        /// <summary>Turns a value given to EditValue into the type the editor keeps.</summary>
        protected virtual object ConvertEditValue(object value) => value;
        /// <summary>Shows EditValue in the inner control.</summary>
        protected virtual void UpdateInner() { inner.Text = Properties.GetDisplayText(editValue); }
        /// <summary>Reads the user's change from the inner control into EditValue.</summary>
        protected virtual void OnInnerValueChanged() { SetEditValue(inner.Text, true); }
        /// <summary>Properties changed: apply what the inner control shows.</summary>
        protected internal virtual void OnPropertiesChanged()
        {
            if (!Properties.Appearance.BackColor.IsEmpty) inner.BackColor = Properties.Appearance.BackColor;
            if (!Properties.Appearance.ForeColor.IsEmpty) inner.ForeColor = Properties.Appearance.ForeColor;
            if (Properties.Appearance.Font != null) inner.Font = Properties.Appearance.Font;
        }

        public override string Text
        {
            get => inner == null ? base.Text : inner.Text;
            set { if (inner == null) base.Text = value; else SetEditValue(value, false); }
        }

        protected override void OnBackColorChanged(EventArgs e) { base.OnBackColorChanged(e); if (inner != null && !(inner is CheckBox)) inner.BackColor = BackColor; }
        protected override void OnGotFocus(EventArgs e) { base.OnGotFocus(e); if (inner != null && !inner.Focused && inner.CanFocus) inner.Focus(); }

        public string ToolTip { get; set; }
        public ToolTipIconType ToolTipIconType { get; set; }
        public virtual void SelectAll() { (inner as TextBoxBase)?.SelectAll(); }
        public void BeginInit() { }
        public void EndInit() { SyncInner(); OnPropertiesChanged(); }
    }

    /// <summary>A one-line text editor; EditValue is the text unless a value of another type is set.</summary>
    public class TextEdit : BaseEdit
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemTextEdit();
        public new RepositoryItemTextEdit Properties => (RepositoryItemTextEdit)base.Properties;
        protected TextBox TextBox => InnerControl as TextBox;

        protected internal override void OnPropertiesChanged()
        {
            base.OnPropertiesChanged();
            var tb = TextBox;
            if (tb == null) return;
            tb.ReadOnly = Properties.ReadOnly;
            tb.UseSystemPasswordChar = Properties.UseSystemPasswordChar;
            tb.PasswordChar = Properties.PasswordChar;
            tb.MaxLength = Properties.MaxLength > 0 ? Properties.MaxLength : 32767;
            if (Properties.Appearance.UsesTextOptions)
                tb.TextAlign = Properties.Appearance.TextOptions.HAlignment == HorzAlignment.Center ? HorizontalAlignment.Center
                    : Properties.Appearance.TextOptions.HAlignment == HorzAlignment.Far ? HorizontalAlignment.Right : HorizontalAlignment.Left;
        }

        protected override void OnInnerValueChanged()
        {
            var text = InnerControl.Text;
            if (Properties.MaskSettings.IsNumeric)
                SetEditValue(decimal.TryParse(text, NumberStyles.Any, CultureInfo.CurrentCulture, out var d) ? (object)d : text.Length == 0 ? null : text, true);
            else SetEditValue(text, true);
        }

        public int SelectionStart { get => TextBox?.SelectionStart ?? 0; set { if (TextBox != null) TextBox.SelectionStart = value; } }
        public string SelectedText { get => TextBox?.SelectedText ?? ""; set { if (TextBox != null) TextBox.SelectedText = value; } }
        public void Select(int start, int length) => TextBox?.Select(start, length);
    }

    public class MemoEdit : TextEdit
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemMemoEdit();
        public new RepositoryItemMemoEdit Properties => (RepositoryItemMemoEdit)base.Properties;
        protected override Control CreateInnerControl() => new TextBox { Multiline = true, AcceptsReturn = true, ScrollBars = ScrollBars.Vertical };
        protected internal override void OnPropertiesChanged()
        {
            base.OnPropertiesChanged();
            if (TextBox != null) { TextBox.ScrollBars = Properties.ScrollBars; TextBox.WordWrap = Properties.WordWrap; }
        }
    }

    /// <summary>A text editor with buttons (its callers handle no button clicks).</summary>
    public class ButtonEdit : TextEdit
    {
        readonly FlowLayoutPanel buttonPanel = new FlowLayoutPanel { Dock = DockStyle.Right, AutoSize = true, AutoSizeMode = AutoSizeMode.GrowAndShrink, WrapContents = false, Margin = Padding.Empty, Padding = Padding.Empty };

        public ButtonEdit()
        {
            Controls.Add(buttonPanel);
            buttonPanel.SendToBack();
            RebuildButtons();
        }
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemButtonEdit();
        public new RepositoryItemButtonEdit Properties => (RepositoryItemButtonEdit)base.Properties;
        /// <summary>True where the inner control has its own drop-down arrow (combo buttons are then not drawn).</summary>
        protected virtual bool HasOwnDropDown => false;

        protected internal override void OnPropertiesChanged()
        {
            base.OnPropertiesChanged();
            if (TextBox != null)
            {
                TextBox.Visible = Properties.TextEditStyle != TextEditStyles.HideTextEditor;
                if (Properties.TextEditStyle == TextEditStyles.DisableTextEditor) TextBox.ReadOnly = true;
            }
            RebuildButtons();
        }

        void RebuildButtons()
        {
            if (buttonPanel == null) return;
            buttonPanel.Controls.Clear();
            foreach (var b in Properties.ShownButtons)
            {
                if (!b.Visible) continue;
                if (HasOwnDropDown && (b.Kind == ButtonPredefines.Combo || b.Kind == ButtonPredefines.Down)) continue;
                var eb = b;
                var btn = new Button { Text = eb.DisplayText, Image = eb.ImageOptions.Image, Enabled = eb.Enabled, Margin = Padding.Empty, Width = eb.Width > 0 ? eb.Width : 22, Dock = DockStyle.Fill, Tag = eb };
                buttonPanel.Controls.Add(btn);
            }
            buttonPanel.Visible = buttonPanel.Controls.Count > 0;
            if (TextBox != null && !TextBox.Visible && buttonPanel.Visible) buttonPanel.Dock = DockStyle.Fill;
        }
    }

    /// <summary>An editor with a drop-down: raises QueryPopUp, Popup and CloseUp.</summary>
    public class PopupBaseEdit : ButtonEdit
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemPopupBase();
        public new RepositoryItemPopupBase Properties => (RepositoryItemPopupBase)base.Properties;
        protected override bool HasOwnDropDown => true;
        public event EventHandler Popup;
        public event CancelEventHandler QueryPopUp;
        internal bool IsPopupOpen { get; private set; }

        /// <summary>Asks QueryPopUp; false when a handler cancelled.</summary>
        protected bool RaiseQueryPopUp()
        {
            var e = new CancelEventArgs();
            QueryPopUp?.Invoke(this, e);
            Properties.RaiseQueryPopUp(this, e);
            return !e.Cancel;
        }
        protected void RaisePopup() { IsPopupOpen = true; Popup?.Invoke(this, EventArgs.Empty); Properties.RaisePopup(this, EventArgs.Empty); }
        protected void RaiseCloseUp() { IsPopupOpen = false; }
        internal virtual void ShowPopup() { if (RaiseQueryPopUp()) RaisePopup(); }
        internal virtual void ClosePopup() { if (IsPopupOpen) RaiseCloseUp(); }
    }

    /// <summary>A date editor over a DateTimePicker; EditValue is a DateTime or null.</summary>
    public class DateEdit : PopupBaseEdit
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemDateEdit();
        public new RepositoryItemDateEdit Properties => (RepositoryItemDateEdit)base.Properties;
        protected override Control CreateInnerControl()
        {
            var p = new DateTimePicker { Format = DateTimePickerFormat.Custom, CustomFormat = " " };
            p.ValueChanged += (s, e) => { if (!Syncing) SetEditValue(p.Value, true); };
            p.DropDown += (s, e) => { if (RaiseQueryPopUp()) RaisePopup(); };
            p.CloseUp += (s, e) => RaiseCloseUp();
            return p;
        }
        DateTimePicker Picker => (DateTimePicker)InnerControl;

        protected override object ConvertEditValue(object value)
        {
            switch (value)
            {
                case null: return null;
                case DBNull _: return null;
                case DateTime d: return d;
                case DateTimeOffset o: return o.DateTime;
                case string s:
                    if (s.Trim().Length == 0) return null;
                    if (DateTime.TryParse(s, CultureInfo.CurrentCulture, DateTimeStyles.None, out var p)) return p;
                    if (DateTime.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.None, out p)) return p;
                    return null;
                default:
                    try { return Convert.ToDateTime(value, CultureInfo.CurrentCulture); } catch { return null; }
            }
        }

        /// <summary>The .NET format the date is shown with (display format, else the mask, else the short date).</summary>
        string DisplayPattern
        {
            get
            {
                var f = Properties.DisplayFormat.FormatString;
                if (string.IsNullOrEmpty(f)) f = Properties.MaskSettings.MaskExpression;
                var dtf = CultureInfo.CurrentCulture.DateTimeFormat;
                switch (f)
                {
                    case null: case "": case "d": return dtf.ShortDatePattern;
                    case "D": return dtf.LongDatePattern;
                    case "g": return dtf.ShortDatePattern + " " + dtf.ShortTimePattern;
                    case "G": return dtf.ShortDatePattern + " " + dtf.LongTimePattern;
                    case "t": return dtf.ShortTimePattern;
                    case "T": return dtf.LongTimePattern;
                    case "Y": case "y": return dtf.YearMonthPattern;
                    case "M": case "m": return dtf.MonthDayPattern;
                    case "f": return dtf.LongDatePattern + " " + dtf.ShortTimePattern;
                    case "F": return dtf.FullDateTimePattern;
                    default: return f.Replace("{0:", "").Replace("}", "");
                }
            }
        }

        protected override void UpdateInner()
        {
            var p = Picker;
            if (EditValue is DateTime d && d >= DateTimePicker.MinimumDateTime && d <= DateTimePicker.MaximumDateTime)
            {
                p.CustomFormat = DisplayPattern;
                p.Value = d;
            }
            else p.CustomFormat = " ";
        }
        protected override void OnInnerValueChanged() { }
        protected internal override void OnPropertiesChanged()
        {
            base.OnPropertiesChanged();
            if (InnerControl is DateTimePicker p)
            {
                p.Enabled = !Properties.ReadOnly;
                if (EditValue is DateTime) p.CustomFormat = DisplayPattern;
                // The picker draws its field and calendar in the window colour whatever its BackColor, so an
                // appearance's fore colour meant for its back colour (white on green) would not show: the date
                // keeps the window's text colour.
                p.ForeColor = SystemColors.WindowText;
            }
        }

        public override string Text
        {
            get => EditValue is DateTime d ? d.ToString(DisplayPattern, CultureInfo.CurrentCulture) : "";
            set => EditValue = value;
        }

        public DateTime DateTime
        {
            get => EditValue is DateTime d ? d : DateTime.MinValue;
            set => EditValue = value;
        }
    }

    /// <summary>A time editor over a DateTimePicker in time format; EditValue is a DateTime.</summary>
    public class TimeEdit : BaseEdit
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemTimeEdit();
        public new RepositoryItemTimeEdit Properties => (RepositoryItemTimeEdit)base.Properties;
        protected override Control CreateInnerControl()
        {
            var p = new DateTimePicker { Format = DateTimePickerFormat.Time, ShowUpDown = true };
            p.ValueChanged += (s, e) => { if (!Syncing) SetEditValue(p.Value, true); };
            return p;
        }
        protected override object ConvertEditValue(object value)
        {
            if (value == null || value is DBNull) return null;
            if (value is DateTime) return value;
            if (value is TimeSpan ts) return DateTime.Today.Add(ts);
            if (value is string s) return DateTime.TryParse(s, out var d) ? (object)d : null;
            return value;
        }
        protected override void UpdateInner()
        {
            if (EditValue is DateTime d && d >= DateTimePicker.MinimumDateTime) ((DateTimePicker)InnerControl).Value = d;
        }
        protected override void OnInnerValueChanged() { }
        public override string Text { get => EditValue is DateTime d ? d.ToString("T", CultureInfo.CurrentCulture) : ""; set => EditValue = value; }
    }

    /// <summary>A number editor over a text box; EditValue and Value are decimals; Up/Down keys step.</summary>
    public class SpinEdit : ButtonEdit
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemSpinEdit();
        public new RepositoryItemSpinEdit Properties => (RepositoryItemSpinEdit)base.Properties;
        protected override bool HasOwnDropDown => true;

        public SpinEdit()
        {
            base.EditValue = 0m;
            InnerControl.KeyDown += (s, e) =>
            {
                if (Properties.ReadOnly) return;
                if (e.KeyCode == Keys.Up) { Value += Properties.Increment; e.Handled = true; }
                else if (e.KeyCode == Keys.Down) { Value -= Properties.Increment; e.Handled = true; }
            };
        }

        protected override object ConvertEditValue(object value)
        {
            if (value == null || value is DBNull) return null;
            if (value is decimal) return Clamp((decimal)value);
            if (value is string s)
                return decimal.TryParse(s, NumberStyles.Any, CultureInfo.CurrentCulture, out var d) ? (object)Clamp(d) : s.Trim().Length == 0 ? null : (object)0m;
            try { return Clamp(Convert.ToDecimal(value, CultureInfo.CurrentCulture)); } catch { return 0m; }
        }

        decimal Clamp(decimal d)
        {
            return d;
        }

        protected override void OnInnerValueChanged() { SetEditValue(InnerControl.Text, true); }

        public decimal Value
        {
            get => EditValue == null ? 0m : (decimal)EditValue;
            set => EditValue = value;
        }
    }

    /// <summary>A combo box editor over a ComboBox; EditValue is the selected item or the typed text.</summary>
    public class ComboBoxEdit : PopupBaseEdit
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemComboBox();
        public new RepositoryItemComboBox Properties => (RepositoryItemComboBox)base.Properties;
        protected override Control CreateInnerControl()
        {
            var c = new ComboBox { DropDownStyle = ComboBoxStyle.DropDown };
            c.SelectedIndexChanged += (s, e) =>
            {
                if (Syncing || updatingList) return;
                SetEditValue(c.SelectedIndex >= 0 ? c.SelectedItem : c.Text, true);
            };
            c.DropDown += (s, e) => { if (RaiseQueryPopUp()) RaisePopup(); };
            c.DropDownClosed += (s, e) => RaiseCloseUp();
            return c;
        }
        ComboBox Combo => (ComboBox)InnerControl;
        bool updatingList;
        int lastIndex = -1;

        public event EventHandler SelectedIndexChanged;
        public event EventHandler SelectedValueChanged;
        protected virtual void OnSelectedIndexChanged()
        {
            SelectedIndexChanged?.Invoke(this, EventArgs.Empty);
            SelectedValueChanged?.Invoke(this, EventArgs.Empty);
            Properties.RaiseSelectedIndexChanged(this, EventArgs.Empty);
        }

        protected override void OnEditValueChanged()
        {
            base.OnEditValueChanged();
            int idx = SelectedIndex;
            if (idx != lastIndex) { lastIndex = idx; OnSelectedIndexChanged(); }
        }

        protected internal override void OnPropertiesChanged()
        {
            base.OnPropertiesChanged();
            var c = Combo;
            if (c == null) return;
            updatingList = true;
            try
            {
                c.BeginUpdate();
                c.Items.Clear();
                foreach (var i in Properties.Items) c.Items.Add(i ?? "");
                c.EndUpdate();
                c.DropDownStyle = Properties.TextEditStyle == TextEditStyles.Standard ? ComboBoxStyle.DropDown : ComboBoxStyle.DropDownList;
                c.Enabled = !Properties.ReadOnly;
            }
            finally { updatingList = false; }
            SyncSelection();
        }

        void SyncSelection()
        {
            var c = Combo;
            int idx = IndexOfValue(EditValue);
            updatingList = true;
            try
            {
                if (c.SelectedIndex != idx) c.SelectedIndex = idx;
                if (idx < 0 && c.DropDownStyle == ComboBoxStyle.DropDown) c.Text = EditValue == null || EditValue is DBNull ? "" : Convert.ToString(EditValue);
            }
            finally { updatingList = false; }
        }

        int IndexOfValue(object v)
        {
            if (v == null) return -1;
            for (int i = 0; i < Properties.Items.Count; i++) if (DataHelper.ValuesEqual(Properties.Items[i], v)) return i;
            return -1;
        }

        protected override void UpdateInner() => SyncSelection();
        protected override void OnInnerValueChanged() { if (!updatingList && Combo.SelectedIndex < 0) SetEditValue(Combo.Text, true); }

        public int SelectedIndex
        {
            get => IndexOfValue(EditValue);
            set
            {
                EditValue = value >= 0 && value < Properties.Items.Count ? Properties.Items[value] : null;
            }
        }
        public object SelectedItem { get { int i = SelectedIndex; return i >= 0 ? Properties.Items[i] : null; } set => SelectedIndex = IndexOfValue(value); }
        public override string Text
        {
            get => EditValue == null || EditValue is DBNull ? "" : Convert.ToString(EditValue);
            set => EditValue = value;
        }
    }

    /// <summary>The base of lookups: a drop-down list of the data source rows; EditValue is the ValueMember value.</summary>
    public class LookUpEditBase : PopupBaseEdit
    {
        readonly List<object> rows = new List<object>();
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemLookUpEditBase();
        public new RepositoryItemLookUpEditBase Properties => (RepositoryItemLookUpEditBase)base.Properties;
        protected override Control CreateInnerControl()
        {
            var c = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList };
            c.SelectedIndexChanged += (s, e) =>
            {
                if (Syncing || updatingList) return;
                SetEditValue(c.SelectedIndex >= 0 && c.SelectedIndex < rows.Count ? Properties.GetRowValue(rows[c.SelectedIndex]) : null, true);
            };
            c.DropDown += (s, e) => { if (RaiseQueryPopUp()) { RefreshRows(); RaisePopup(); } };
            c.DropDownClosed += (s, e) => RaiseCloseUp();
            return c;
        }
        ComboBox Combo => (ComboBox)InnerControl;

        bool updatingList;

        /// <summary>Reads the data source rows again into the list.</summary>
        void RefreshRows()
        {
            var c = Combo;
            rows.Clear();
            foreach (var r in Properties.GetRows()) rows.Add(r);
            updatingList = true;
            try
            {
                c.BeginUpdate();
                c.Items.Clear();
                foreach (var r in rows) c.Items.Add(Properties.GetRowText(r));
                c.EndUpdate();
            }
            finally { updatingList = false; }
            SyncSelection();
        }

        /// <summary>Selects the row of EditValue in the list without changing EditValue.</summary>
        void SyncSelection()
        {
            int idx = IndexOfValue(EditValue);
            if (Combo.SelectedIndex != idx)
            {
                updatingList = true;
                try { Combo.SelectedIndex = idx; } finally { updatingList = false; }
            }
            OnSelectionSynced(idx);
        }

        protected virtual void OnSelectionSynced(int index) { }

        int IndexOfValue(object v)
        {
            if (v == null || v is DBNull) return -1;
            for (int i = 0; i < rows.Count; i++) if (DataHelper.ValuesEqual(Properties.GetRowValue(rows[i]), v)) return i;
            return -1;
        }

        protected internal override void OnPropertiesChanged()
        {
            base.OnPropertiesChanged();
            if (InnerControl is ComboBox c) { c.Enabled = !Properties.ReadOnly; RefreshRows(); }
        }

        protected override void UpdateInner() => SyncSelection();
        protected override void OnInnerValueChanged() { }

        public override string Text
        {
            get { var row = EditValue == null ? null : Properties.GetRowByKeyValue(EditValue); return row == null ? "" : Properties.GetRowText(row); }
            set { var key = Properties.GetKeyValueByDisplayText(value); EditValue = key; }
        }

    }

    public class LookUpEdit : LookUpEditBase
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemLookUpEdit();
        public new RepositoryItemLookUpEdit Properties => (RepositoryItemLookUpEdit)base.Properties;
    }

    /// <summary>A lookup whose popup view (Properties.View) follows the selected row.</summary>
    public class GridLookUpEditBase : LookUpEditBase
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemGridLookUpEditBase();
        public new RepositoryItemGridLookUpEditBase Properties => (RepositoryItemGridLookUpEditBase)base.Properties;
        protected override void OnSelectionSynced(int index)
        {
            var view = Properties.PopupView;
            if (view != null && index >= 0) view.FocusedRowHandle = index;
        }
    }

    public class GridLookUpEdit : GridLookUpEditBase
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemGridLookUpEdit();
        public new RepositoryItemGridLookUpEdit Properties => (RepositoryItemGridLookUpEdit)base.Properties;
    }

    public class SearchLookUpEdit : GridLookUpEditBase
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemSearchLookUpEdit();
        public new RepositoryItemSearchLookUpEdit Properties => (RepositoryItemSearchLookUpEdit)base.Properties;
    }

    /// <summary>A check box editor; EditValue is True/False (or the item's ValueChecked/ValueUnchecked).</summary>
    public class CheckEdit : BaseEdit
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemCheckEdit();
        public new RepositoryItemCheckEdit Properties => (RepositoryItemCheckEdit)base.Properties;
        protected override Control CreateInnerControl()
        {
            var c = new CheckBox { AutoSize = false, Text = "" };
            c.CheckStateChanged += (s, e) =>
            {
                if (Syncing) return;
                var p = Properties;
                SetEditValue(c.CheckState == CheckState.Checked ? p.ValueChecked : c.CheckState == CheckState.Unchecked ? p.ValueUnchecked : p.ValueGrayed, true);
            };
            return c;
        }
        CheckBox Box => (CheckBox)InnerControl;

        public CheckEdit() { base.EditValue = false; }

        public event EventHandler CheckedChanged;

        CheckState StateOf(object v)
        {
            var p = Properties;
            if (v == null || v is DBNull) return p.AllowGrayed ? CheckState.Indeterminate : CheckState.Unchecked;
            if (DataHelper.ValuesEqual(v, p.ValueChecked)) return CheckState.Checked;
            if (DataHelper.ValuesEqual(v, p.ValueUnchecked)) return CheckState.Unchecked;
            if (v is bool b) return b ? CheckState.Checked : CheckState.Unchecked;
            if (v is string s && bool.TryParse(s, out var sb)) return sb ? CheckState.Checked : CheckState.Unchecked;
            var d = DataHelper.ToDecimal(v);
            if (d.HasValue) return d.Value != 0 ? CheckState.Checked : CheckState.Unchecked;
            return p.AllowGrayed ? CheckState.Indeterminate : CheckState.Unchecked;
        }

        protected override void UpdateInner() { Box.CheckState = StateOf(EditValue); }
        protected override void OnInnerValueChanged() { }
        protected override void OnEditValueChanged()
        {
            base.OnEditValueChanged();
            CheckedChanged?.Invoke(this, EventArgs.Empty);
            Properties.RaiseCheckedChanged(this, EventArgs.Empty);
        }
        protected internal override void OnPropertiesChanged()
        {
            base.OnPropertiesChanged();
            if (InnerControl is CheckBox c)
            {
                c.Text = Properties.Caption;
                c.AutoCheck = !Properties.ReadOnly;
                c.ThreeState = Properties.AllowGrayed;
            }
        }

        public bool Checked
        {
            get => StateOf(EditValue) == CheckState.Checked;
            set => EditValue = value ? Properties.ValueChecked : Properties.ValueUnchecked;
        }
        public CheckState CheckState
        {
            get => StateOf(EditValue);
            set => EditValue = value == CheckState.Checked ? Properties.ValueChecked : value == CheckState.Unchecked ? Properties.ValueUnchecked : Properties.ValueGrayed;
        }
        public override string Text { get => Properties.Caption; set => Properties.Caption = value; }
    }

    /// <summary>A drop-down of check boxes; EditValue is the checked values joined by ", ".</summary>
    public class CheckedComboBoxEdit : PopupBaseEdit
    {
        Popup.CheckedPopupContainerForm popupForm;
        readonly Button dropButton = new Button { Text = "v", Dock = DockStyle.Right, Width = 22 };

        public CheckedComboBoxEdit()
        {
            TextBox.ReadOnly = true;
            Controls.Add(dropButton);
            dropButton.SendToBack();
            dropButton.Click += (s, e) => ShowPopup();
            TextBox.Click += (s, e) => ShowPopup();
        }
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemCheckedComboBoxEdit();
        public new RepositoryItemCheckedComboBoxEdit Properties => (RepositoryItemCheckedComboBoxEdit)base.Properties;

        /// <summary>The popup form (made once, kept for later openings).</summary>
        public Popup.CheckedPopupContainerForm GetPopupEditForm()
        {
            if (popupForm == null || popupForm.IsDisposed)
            {
                popupForm = new Popup.CheckedPopupContainerForm(this);
                popupForm.OkButton.Click += (s, e) => ApplyPopup();
                popupForm.CloseButton.Click += (s, e) => ClosePopup();
                popupForm.Deactivate += (s, e) => { if (popupForm.Visible) ClosePopup(); };
            }
            return popupForm;
        }

        internal override void ShowPopup()
        {
            if (Properties.ReadOnly || !RaiseQueryPopUp()) return;
            var f = GetPopupEditForm();
            f.Fill(Properties.Items);
            RaisePopup();
            var screen = PointToScreen(new Point(0, Height));
            f.Location = screen;
            f.Width = Math.Max(Width, 180);
            if (!f.Visible) f.Show(FindForm());
        }

        internal override void ClosePopup()
        {
            if (popupForm != null && popupForm.Visible) popupForm.Hide();
            base.ClosePopup();
        }

        void ApplyPopup()
        {
            if (popupForm == null) return;
            popupForm.ReadChecks(Properties.Items);
            if (popupForm.Visible) popupForm.Hide();
            RefreshEditValue();
            RaiseCloseUp();
        }

        /// <summary>Sets EditValue from the items' check states.</summary>
        internal void RefreshEditValue()
        {
            var text = Properties.GetCheckedValuesText();
            SetEditValue(text, false);
        }


        protected override void UpdateInner()
        {
            // check the items named in EditValue, show their descriptions
            var wanted = new List<string>();
            if (EditValue != null && !(EditValue is DBNull))
                foreach (var part in Convert.ToString(EditValue).Split(Properties.SeparatorChar)) if (part.Trim().Length > 0) wanted.Add(part.Trim());
            var texts = new List<string>();
            foreach (var i in Properties.Items)
            {
                bool on = wanted.Exists(w => DataHelper.ValuesEqual(i.Value, w));
                i.CheckState = on ? CheckState.Checked : CheckState.Unchecked;
                if (on) texts.Add(i.ToString());
            }
            InnerControl.Text = string.Join(Properties.SeparatorChar + " ", texts);
        }
        protected override void OnInnerValueChanged() { }
        protected internal override void OnPropertiesChanged()
        {
            base.OnPropertiesChanged();
            if (TextBox == null) return;
            TextBox.ReadOnly = true;
            UpdateInner();
        }
        public override string Text { get => InnerControl.Text; set => EditValue = value; }
    }

    /// <summary>An image editor over a PictureBox; EditValue is the image bytes or an Image.</summary>
    public class PictureEdit : BaseEdit
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemPictureEdit();
        public new RepositoryItemPictureEdit Properties => (RepositoryItemPictureEdit)base.Properties;
        protected override Control CreateInnerControl() => new PictureBox { SizeMode = PictureBoxSizeMode.Zoom };
        PictureBox Box => (PictureBox)InnerControl;
        protected override void UpdateInner()
        {
            switch (EditValue)
            {
                case Image img: Box.Image = img; break;
                case byte[] bytes when bytes.Length > 0:
                    try { Box.Image = Image.FromStream(new MemoryStream(bytes)); } catch (ArgumentException) { Box.Image = null; }
                    break;
                default: Box.Image = null; break;
            }
        }
        protected override void OnInnerValueChanged() { }
        protected internal override void OnPropertiesChanged()
        {
            base.OnPropertiesChanged();
        }
    }

    /// <summary>A progress bar; Position is the value.</summary>
    public class ProgressBarControl : BaseEdit
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemProgressBar();
        public new RepositoryItemProgressBar Properties => (RepositoryItemProgressBar)base.Properties;
        protected override Control CreateInnerControl() => new ProgressBar();
        ProgressBar Bar => (ProgressBar)InnerControl;
        protected override object ConvertEditValue(object value) => value == null || value is DBNull ? 0 : Convert.ToInt32(value, CultureInfo.InvariantCulture);
        protected override void UpdateInner() { var v = (int)EditValue; Bar.Value = Math.Max(Bar.Minimum, Math.Min(Bar.Maximum, v)); }
        protected override void OnInnerValueChanged() { }
        protected internal override void OnPropertiesChanged()
        {
            base.OnPropertiesChanged();
            if (InnerControl is ProgressBar b) { b.Minimum = Properties.Minimum; b.Maximum = Math.Max(Properties.Minimum, Properties.Maximum); b.Step = Properties.Step; }
        }
        public int Position { get => EditValue == null ? 0 : (int)EditValue; set => EditValue = value; }
        public void Increment(int value) => Position += value;
        public void PerformStep() => Position += Properties.Step;
    }
}

namespace DevExpress.XtraEditors.Popup
{
    /// <summary>A popup form with OK and Cancel buttons.</summary>
    public class CustomBlobPopupForm : Form
    {
        public CustomBlobPopupForm(PopupBaseEdit owner)
        {
            FormBorderStyle = FormBorderStyle.FixedToolWindow;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.Manual;
            RightToLeft = owner.RightToLeft;
            Height = 220;
            var buttons = new FlowLayoutPanel { Dock = DockStyle.Bottom, Height = 30, FlowDirection = FlowDirection.RightToLeft };
            OkButton = new SimpleButton { Text = "OK", Width = 70 };
            CloseButton = new SimpleButton { Text = "Cancel", Width = 70 };
            buttons.Controls.Add(CloseButton);
            buttons.Controls.Add(OkButton);
            Controls.Add(buttons);
        }
        public SimpleButton OkButton { get; }
        public SimpleButton CloseButton { get; }
    }

    /// <summary>The popup of a CheckedComboBoxEdit: a checked list with OK and Cancel.</summary>
    public class CheckedPopupContainerForm : CustomBlobPopupForm
    {
        readonly CheckedListBox list = new CheckedListBox { Dock = DockStyle.Fill, CheckOnClick = true };

        public CheckedPopupContainerForm(CheckedComboBoxEdit owner) : base(owner)
        {
            Controls.Add(list);
            list.BringToFront();
        }


        internal void Fill(CheckedListBoxItemCollection items)
        {
            list.Items.Clear();
            foreach (var i in items) list.Items.Add(i, i.CheckState);
        }

        internal void ReadChecks(CheckedListBoxItemCollection items)
        {
            for (int k = 0; k < list.Items.Count; k++)
                if (list.Items[k] is CheckedListBoxItem i) i.CheckState = list.GetItemCheckState(k);
        }
    }
}
