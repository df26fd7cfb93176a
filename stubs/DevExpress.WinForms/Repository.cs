// Stand-in for DevExpress.XtraEditors.Repository (the editors' Properties objects and the grid's
// in-place editors) and DevExpress.XtraEditors.Controls (editor buttons, list items, enums),
// written from SelvaVan's callers. A repository item holds an editor's settings; when it belongs
// to an editor, the settings that matter (ReadOnly, items, data source, buttons) reach it.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.Data;
using DevExpress.XtraEditors.Controls;

namespace DevExpress.XtraEditors.Controls
{
    public enum BorderStyles { Default = 0, NoBorder = 1, Simple = 2, Flat = 3, HotFlat = 4, UltraFlat = 5, Style3D = 6, Office2003 = 7 }
    public enum TextEditStyles { Standard = 0, HideTextEditor = 1, DisableTextEditor = 2 }
    public enum ButtonPredefines { Glyph = -5, Close = 0, Right = 1, Left = 2, Up = 3, Down = 4, Ellipsis = 5, Combo = 6, OK = 7, Plus = 8, Minus = 9, Redo = 10, Undo = 11, Delete = 12, Search = 13, Clear = 14, Separator = 15 }
    public enum EditValueChangedFiringMode { Default = 0, Buffered = 1 }
    public enum ShowDropDown { Never = 0, SingleClick = 1, DoubleClick = 2 }
    public enum StyleIndeterminate { Unchecked = 0, Checked = 1, Grayed = 2, Inactive = 3, False = 4 }
    public enum PaintStyles { Default = 0, Light = 1 }
    public enum AutoSlide { None = 0, Forward = 1, Backward = 2 }

    /// <summary>Image settings of an editor button.</summary>
    public class EditorButtonImageOptions
    {
        public Image Image { get; set; }
        public DevExpress.Utils.Svg.SvgImage SvgImage { get; set; }
        public Size SvgImageSize { get; set; }
        public object ImageList { get; set; }
        public int ImageIndex { get; set; } = -1;
    }

    /// <summary>One button of a ButtonEdit-like editor.</summary>
    public class EditorButton
    {
        public EditorButton() : this(ButtonPredefines.Ellipsis) { }
        public EditorButton(ButtonPredefines kind) { Kind = kind; }
        public EditorButton(ButtonPredefines kind, string caption, int width, bool enabled, bool visible, bool isLeft,
            EditorButtonImageOptions imageOptions, KeyShortcut shortcut, AppearanceObject appearance, AppearanceObject appearanceHovered,
            AppearanceObject appearancePressed, AppearanceObject appearanceDisabled, string toolTip, object tag,
            object superTip, ToolTipAnchor toolTipAnchor)
        {
            Kind = kind; Caption = caption; Width = width; Enabled = enabled; Visible = visible;
            ImageOptions = imageOptions ?? new EditorButtonImageOptions(); ToolTip = toolTip; Tag = tag;
            if (appearance != null) Appearance = appearance;
        }
        public ButtonPredefines Kind { get; set; }
        public string Caption { get; set; } = "";
        public int Width { get; set; } = -1;
        public bool Enabled { get; set; } = true;
        public bool Visible { get; set; } = true;
        public EditorButtonImageOptions ImageOptions { get; private set; } = new EditorButtonImageOptions();
        public AppearanceObject Appearance { get; private set; } = new AppearanceObject();
        public string ToolTip { get; set; }
        public object Tag { get; set; }
        public int Index { get; internal set; }

        /// <summary>The text a plain button shows for this kind.</summary>
        public string DisplayText
        {
            get
            {
                if (!string.IsNullOrEmpty(Caption)) return Caption;
                switch (Kind)
                {
                    case ButtonPredefines.Combo: case ButtonPredefines.Down: return "v";
                    case ButtonPredefines.Close: case ButtonPredefines.Delete: case ButtonPredefines.Clear: return "×";
                    case ButtonPredefines.Plus: return "+";
                    case ButtonPredefines.Minus: return "-";
                    case ButtonPredefines.OK: return "OK";
                    case ButtonPredefines.Search: return "?";
                    case ButtonPredefines.Glyph: return "";
                    default: return "…";
                }
            }
        }
    }

    public class EditorButtonCollection : Collection<EditorButton>
    {
        internal event EventHandler Changed;
        public void AddRange(EditorButton[] buttons) { foreach (var b in buttons) Add(b); }
        protected override void InsertItem(int index, EditorButton item) { base.InsertItem(index, item); Renumber(); }
        protected override void RemoveItem(int index) { base.RemoveItem(index); Renumber(); }
        protected override void ClearItems() { base.ClearItems(); Renumber(); }
        protected override void SetItem(int index, EditorButton item) { base.SetItem(index, item); Renumber(); }
        void Renumber() { for (int i = 0; i < Count; i++) this[i].Index = i; Changed?.Invoke(this, EventArgs.Empty); }
    }


    /// <summary>Items of a combo box editor.</summary>
    public class ComboBoxItemCollection : Collection<object>
    {
        internal event EventHandler Changed;
        public void AddRange(object[] items) { foreach (var i in items) Add(i); }
        public void AddRange(ICollection items) { foreach (var i in items) Add(i); }
        public void BeginUpdate() { }
        public void EndUpdate() { }
        protected override void InsertItem(int index, object item) { base.InsertItem(index, item); Changed?.Invoke(this, EventArgs.Empty); }
        protected override void RemoveItem(int index) { base.RemoveItem(index); Changed?.Invoke(this, EventArgs.Empty); }
        protected override void ClearItems() { base.ClearItems(); Changed?.Invoke(this, EventArgs.Empty); }
        protected override void SetItem(int index, object item) { base.SetItem(index, item); Changed?.Invoke(this, EventArgs.Empty); }
    }

    /// <summary>One item of a checked list: a value, its description and its check state.</summary>
    public class CheckedListBoxItem
    {
        public CheckedListBoxItem() { }
        public CheckedListBoxItem(object value) { Value = value; }
        public CheckedListBoxItem(object value, string description) { Value = value; Description = description; }
        public CheckedListBoxItem(object value, string description, CheckState checkState) : this(value, description) { CheckState = checkState; }
        public CheckedListBoxItem(object value, string description, CheckState checkState, bool enabled) : this(value, description, checkState) { Enabled = enabled; }
        public CheckedListBoxItem(object value, CheckState checkState) : this(value) { CheckState = checkState; }
        public CheckedListBoxItem(object value, bool isChecked) : this(value) { CheckState = isChecked ? CheckState.Checked : CheckState.Unchecked; }
        public object Value { get; set; }
        public string Description { get; set; }
        public CheckState CheckState { get; set; }
        public bool Enabled { get; set; } = true;
        public object Tag { get; set; }
        public override string ToString() => Description ?? Convert.ToString(Value);
    }

    public class CheckedListBoxItemCollection : Collection<CheckedListBoxItem>
    {
        internal event EventHandler Changed;
        public CheckedListBoxItem Add(object value) { var i = value as CheckedListBoxItem ?? new CheckedListBoxItem(value); base.Add(i); return i; }
        public CheckedListBoxItem Add(object value, string description) { var i = new CheckedListBoxItem(value, description); base.Add(i); return i; }
        public CheckedListBoxItem Add(object value, bool isChecked) { var i = new CheckedListBoxItem(value, isChecked); base.Add(i); return i; }
        public CheckedListBoxItem Add(object value, string description, CheckState checkState, bool enabled) { var i = new CheckedListBoxItem(value, description, checkState, enabled); base.Add(i); return i; }
        public void AddRange(CheckedListBoxItem[] items) { foreach (var i in items) base.Add(i); }
        public void BeginUpdate() { }
        public void EndUpdate() { }
        protected override void InsertItem(int index, CheckedListBoxItem item) { base.InsertItem(index, item); Changed?.Invoke(this, EventArgs.Empty); }
        protected override void RemoveItem(int index) { base.RemoveItem(index); Changed?.Invoke(this, EventArgs.Empty); }
        protected override void ClearItems() { base.ClearItems(); Changed?.Invoke(this, EventArgs.Empty); }
    }
}

namespace DevExpress.XtraEditors.Repository
{
    public enum CalendarView { Default = 0, Classic = 1, Vista = 2, TouchUI = 3, Fluent = 4 }

    /// <summary>Mask settings as name/value pairs (MaskSettings.Set("mask", "d")).</summary>
    public class MaskSettings
    {
        readonly Dictionary<string, object> values = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
        public void Set(string name, object value) { values[name] = value; }
        internal object Get(string name) => values.TryGetValue(name, out var v) ? v : null;
        internal string MaskExpression => Get("mask") as string;
        internal Type MaskManagerType => Get("MaskManagerType") as Type;
        internal bool IsNumeric => MaskManagerType == typeof(DevExpress.Data.Mask.NumericMaskManager);
    }

    /// <summary>The settings of an editor, shared by a stand-alone editor and a grid column's in-place editor.</summary>
    public class RepositoryItem : Component, ISupportInitialize
    {
        bool readOnly;
        internal BaseEdit OwnerEdit;
        public RepositoryItem()
        {
            Appearance.Changed += (s, e) => OnPropertiesChanged();
        }
        public string Name { get; set; }
        public bool AutoHeight { get; set; } = true;
        public bool ReadOnly { get => readOnly; set { readOnly = value; OnPropertiesChanged(); } }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public AppearanceObject AppearanceFocused { get; } = new AppearanceObject();
        public BorderStyles BorderStyle { get; set; }
        public bool UseReadOnlyAppearance { get; set; } = true;
        public bool AllowFocused { get; set; } = true;
        public bool AllowMouseWheel { get; set; } = true;
        public DefaultBoolean AllowHtmlDraw { get; set; }
        public DefaultBoolean AllowGlyphSkinning { get; set; }
        public object Tag { get; set; }
        public event EventHandler Click;
        public event EventHandler EditValueChanged;
        public event KeyEventHandler KeyDown;
        public virtual void BeginInit() { }
        public virtual void EndInit() { OnPropertiesChanged(); }
        public void BeginUpdate() { }
        public void EndUpdate() { OnPropertiesChanged(); }
        protected internal virtual void OnPropertiesChanged() { OwnerEdit?.OnPropertiesChanged(); }
        protected internal virtual void RaiseClick(object sender, EventArgs e) => Click?.Invoke(sender, e);
        protected internal virtual void RaiseEditValueChanged(object sender, EventArgs e) => EditValueChanged?.Invoke(sender, e);
        protected internal virtual void RaiseKeyDown(object sender, KeyEventArgs e) => KeyDown?.Invoke(sender, e);
        /// <summary>The text the item shows for a value (display format applied).</summary>
        internal virtual string GetDisplayText(object value) => value == null || value is DBNull ? "" : Convert.ToString(value);
    }

    public class RepositoryItemTextEdit : RepositoryItem
    {
        char passwordChar; bool useSystemPasswordChar; int maxLength;
        public FormatInfo DisplayFormat { get; } = new FormatInfo();
        public FormatInfo EditFormat { get; } = new FormatInfo();
        public MaskSettings MaskSettings { get; } = new MaskSettings();
        public bool UseMaskAsDisplayFormat { get; set; }
        public bool BeepOnError { get; set; }
        public EditValueChangedFiringMode EditValueChangedFiringMode { get; set; }
        public DefaultBoolean AllowNullInput { get; set; } = DefaultBoolean.Default;
        public string NullText { get; set; } = "";
        public char PasswordChar { get => passwordChar; set { passwordChar = value; OnPropertiesChanged(); } }
        public bool UseSystemPasswordChar { get => useSystemPasswordChar; set { useSystemPasswordChar = value; OnPropertiesChanged(); } }
        public int MaxLength { get => maxLength; set { maxLength = value; OnPropertiesChanged(); } }
        public ContextImageOptions ContextImageOptions { get; } = new ContextImageOptions();
        internal override string GetDisplayText(object value)
        {
            if (value == null || value is DBNull) return "";
            return DisplayFormat.IsEmpty ? Convert.ToString(value) : DisplayFormat.GetDisplayText(value);
        }
    }

    public class ContextImageOptions
    {
        public DefaultBoolean AllowGlyphSkinning { get; set; }
        public DevExpress.XtraEditors.ImageUri ImageUri { get; } = new DevExpress.XtraEditors.ImageUri();
        public Image Image { get; set; }
        public DevExpress.Utils.Svg.SvgImage SvgImage { get; set; }
    }

    public class RepositoryItemMemoEdit : RepositoryItemTextEdit
    {
        public ScrollBars ScrollBars { get; set; } = ScrollBars.Vertical;
        public bool WordWrap { get; set; } = true;
    }

    public class RepositoryItemButtonEdit : RepositoryItemTextEdit
    {
        TextEditStyles textEditStyle;
        public RepositoryItemButtonEdit()
        {
            Buttons.Changed += (s, e) => OnPropertiesChanged();
        }
        /// <summary>The buttons shown: the Buttons, or one ellipsis button when there are none.</summary>
        internal IList<EditorButton> ShownButtons => Buttons.Count > 0 ? (IList<EditorButton>)Buttons : new[] { new EditorButton(ButtonPredefines.Ellipsis) };
        public EditorButtonCollection Buttons { get; } = new EditorButtonCollection();
        public TextEditStyles TextEditStyle { get => textEditStyle; set { textEditStyle = value; OnPropertiesChanged(); } }
        public BorderStyles ButtonsStyle { get; set; }
    }

    public class RepositoryItemPopupBase : RepositoryItemButtonEdit
    {
        public AppearanceObject AppearanceDropDown { get; } = new AppearanceObject();
        public bool PopupSizeable { get; set; } = true;
        public ShowDropDown ShowDropDown { get; set; } = ShowDropDown.SingleClick;
        public bool AllowDropDownWhenReadOnly { get; set; }
        public int DropDownRows { get; set; } = 7;
        public event EventHandler Popup;
        public event CancelEventHandler QueryPopUp;
        protected internal virtual void RaisePopup(object sender, EventArgs e) => Popup?.Invoke(sender, e);
        protected internal virtual void RaiseQueryPopUp(object sender, CancelEventArgs e) => QueryPopUp?.Invoke(sender, e);
    }

    public class RepositoryItemDateEdit : RepositoryItemPopupBase
    {
        public RepositoryItemTimeEdit CalendarTimeProperties { get; } = new RepositoryItemTimeEdit();
        public CalendarView CalendarView { get; set; }
        public DefaultBoolean VistaDisplayMode { get; set; }
        public DateTime NullDate { get; set; } = DateTime.MinValue;
        public DateTime? NullDateCalendarValue { get; set; }
        public bool DrawCellLines { get; set; }
    }

    public class RepositoryItemTimeEdit : RepositoryItemButtonEdit
    {
    }

    public class RepositoryItemSpinEdit : RepositoryItemButtonEdit
    {
        internal decimal Increment => 1;
    }

    public class RepositoryItemComboBox : RepositoryItemPopupBase
    {
        public RepositoryItemComboBox() { Items.Changed += (s, e) => OnPropertiesChanged(); }
        public ComboBoxItemCollection Items { get; } = new ComboBoxItemCollection();
        public event EventHandler SelectedIndexChanged;
        protected internal void RaiseSelectedIndexChanged(object sender, EventArgs e) => SelectedIndexChanged?.Invoke(sender, e);
    }

    public class RepositoryItemCheckEdit : RepositoryItem
    {
        string caption = "";
        public string Caption { get => caption; set { caption = value ?? ""; OnPropertiesChanged(); } }
        public bool AllowGrayed { get; set; }
        public StyleIndeterminate NullStyle { get; set; }
        public object ValueChecked { get; set; } = true;
        public object ValueUnchecked { get; set; } = false;
        internal object ValueGrayed => null;
        public event EventHandler CheckedChanged;
        protected internal void RaiseCheckedChanged(object sender, EventArgs e) => CheckedChanged?.Invoke(sender, e);
    }

    public class RepositoryItemPictureEdit : RepositoryItem { }

    /// <summary>Common settings of lookups: a data source with display and value members.</summary>
    public class RepositoryItemLookUpEditBase : RepositoryItemPopupBase
    {
        object dataSource; string displayMember = "", valueMember = "";
        public object DataSource { get => dataSource; set { dataSource = value; OnPropertiesChanged(); } }
        public string DisplayMember { get => displayMember; set { displayMember = value ?? ""; OnPropertiesChanged(); } }
        public string ValueMember { get => valueMember; set { valueMember = value ?? ""; OnPropertiesChanged(); } }
        public bool ShowFooter { get; set; }
        public bool ShowHeader { get; set; } = true;
        public bool ShowLines { get; set; } = true;
        public bool ShowClearButton { get; set; } = true;
        public DefaultBoolean SelectFirstRowOnEnterKey { get; set; }
        public PopupFilterMode PopupFilterMode { get; set; }

        /// <summary>The rows of the data source, in order.</summary>
        internal IList GetRows() => DataHelper.GetList(dataSource);
        internal object GetRowValue(object row) => DataHelper.GetValue(row, string.IsNullOrEmpty(valueMember) ? null : valueMember);
        internal string GetRowText(object row)
        {
            var member = !string.IsNullOrEmpty(displayMember) ? displayMember : valueMember;
            var v = DataHelper.GetValue(row, string.IsNullOrEmpty(member) ? null : member);
            return v == null || v is DBNull ? "" : Convert.ToString(v);
        }
        internal object GetRowByKeyValue(object keyValue)
        {
            foreach (var row in GetRows()) if (DataHelper.ValuesEqual(GetRowValue(row), keyValue)) return row;
            return null;
        }
        internal object GetDisplayValueByKeyValue(object keyValue)
        {
            var row = GetRowByKeyValue(keyValue);
            return row == null ? null : GetRowText(row);
        }
        internal object GetKeyValueByDisplayText(string text)
        {
            foreach (var row in GetRows()) if (GetRowText(row) == text) return GetRowValue(row);
            return null;
        }
        internal override string GetDisplayText(object value)
        {
            if (value == null || value is DBNull) return "";
            var row = GetRowByKeyValue(value);
            return row == null ? "" : GetRowText(row);
        }
    }

    /// <summary>Column of a LookUpEdit drop-down.</summary>
    public class LookUpColumnInfo
    {
        public LookUpColumnInfo() { }
        public LookUpColumnInfo(string fieldName) { FieldName = fieldName; }
        public LookUpColumnInfo(string fieldName, string caption) { FieldName = fieldName; Caption = caption; }
        public LookUpColumnInfo(string fieldName, string caption, int width) : this(fieldName, caption) { Width = width; }
        public string FieldName { get; set; }
        public string Caption { get; set; }
        public int Width { get; set; }
        public bool Visible { get; set; } = true;
    }

    public class LookUpColumnInfoCollection : Collection<LookUpColumnInfo>
    {
        public void AddRange(LookUpColumnInfo[] columns) { foreach (var c in columns) Add(c); }
        public LookUpColumnInfo this[string fieldName] { get { foreach (var c in this) if (c.FieldName == fieldName) return c; return null; } }
    }

    public class RepositoryItemLookUpEdit : RepositoryItemLookUpEditBase
    {
        public LookUpColumnInfoCollection Columns { get; } = new LookUpColumnInfoCollection();
        public void PopulateColumns()
        {
            Columns.Clear();
            foreach (var name in DataHelper.GetFieldNames(DataSource)) Columns.Add(new LookUpColumnInfo(name, name));
        }
    }

    /// <summary>A lookup whose drop-down is a grid view; the view holds the same rows.</summary>
    public class RepositoryItemGridLookUpEditBase : RepositoryItemLookUpEditBase
    {
        DevExpress.XtraGrid.Views.Base.ColumnView view;
        public DevExpress.XtraGrid.Views.Base.ColumnView PopupView
        {
            get => view ?? (view = new DevExpress.XtraGrid.Views.Grid.GridView());
            set { view = value; OnPropertiesChanged(); }
        }
        protected internal override void OnPropertiesChanged()
        {
            view?.SetDataSource(DataSource);
            base.OnPropertiesChanged();
        }
    }

    public class RepositoryItemGridLookUpEdit : RepositoryItemGridLookUpEditBase
    {
        public DevExpress.XtraGrid.Views.Grid.GridView View { get => (DevExpress.XtraGrid.Views.Grid.GridView)PopupView; set => PopupView = value; }
    }

    public class RepositoryItemSearchLookUpEdit : RepositoryItemGridLookUpEditBase
    {
        public DevExpress.XtraGrid.Views.Grid.GridView View { get => (DevExpress.XtraGrid.Views.Grid.GridView)PopupView; set => PopupView = value; }
    }

    public class RepositoryItemCheckedComboBoxEdit : RepositoryItemPopupBase
    {
        object dataSource; string displayMember = "", valueMember = "";
        public RepositoryItemCheckedComboBoxEdit() { Items.Changed += (s, e) => OnPropertiesChanged(); }
        public CheckedListBoxItemCollection Items { get; } = new CheckedListBoxItemCollection();
        public object DataSource { get => dataSource; set { dataSource = value; FillItems(); } }
        public string DisplayMember { get => displayMember; set { displayMember = value ?? ""; FillItems(); } }
        public string ValueMember { get => valueMember; set { valueMember = value ?? ""; FillItems(); } }
        internal char SeparatorChar => ',';
        public bool AllowMultiSelect { get; set; }

        /// <summary>Items come from the data source: one an entry, value and description from the members.</summary>
        void FillItems()
        {
            if (dataSource == null) { OnPropertiesChanged(); return; }
            Items.Clear();
            foreach (var row in DataHelper.GetList(dataSource))
            {
                var value = DataHelper.GetValue(row, string.IsNullOrEmpty(valueMember) ? null : valueMember);
                var text = DataHelper.GetValue(row, string.IsNullOrEmpty(displayMember) ? (string.IsNullOrEmpty(valueMember) ? null : valueMember) : displayMember);
                Items.Add(new CheckedListBoxItem(value, Convert.ToString(text)));
            }
        }

        /// <summary>The checked values joined by the separator and a space ("17, 91").</summary>
        internal string GetCheckedValuesText()
        {
            var parts = new List<string>();
            foreach (var i in Items) if (i.CheckState == CheckState.Checked) parts.Add(Convert.ToString(i.Value));
            return string.Join(SeparatorChar + " ", parts);
        }
    }

    public class RepositoryItemProgressBar : RepositoryItem
    {
        public int Minimum { get; set; }
        public int Maximum { get; set; } = 100;
        public int Step { get; set; } = 10;
        public bool PercentView { get; set; }
    }

    /// <summary>The grid's list of in-place editors.</summary>
    public class RepositoryItemCollection : Collection<RepositoryItem>
    {
        public void AddRange(RepositoryItem[] items) { foreach (var i in items) Add(i); }
    }
}
