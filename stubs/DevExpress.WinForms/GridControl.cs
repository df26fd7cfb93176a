// Stand-in for DevExpress.XtraGrid.GridControl, written from SelvaVan's callers. The control shows
// its main view: a GridView (or banded/card view) as a DataGridView with a footer line for the
// column summaries, a TileView as a panel of clickable tiles. Mouse and keyboard events of the
// table reach the view's events (RowClick, DoubleClick, PopupMenuShowing, KeyDown ...).
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Data;
using DevExpress.Utils;
using DevExpress.Utils.Menu;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views.Base;
using DevExpress.XtraGrid.Views.Grid;
using DevExpress.XtraGrid.Views.Grid.ViewInfo;
using DevExpress.XtraGrid.Views.Tile;

namespace DevExpress.XtraGrid
{
    /// <summary>A node of the grid's level tree: the view (LevelTemplate) that shows the rows of a relation of the master rows.</summary>
    public class GridLevelNode
    {
        internal GridControl Owner;
        public GridLevelNode() { Nodes = new GridLevelNodeCollection(this); }
        public string RelationName { get; set; }
        public BaseView LevelTemplate { get; set; }
        public GridLevelNodeCollection Nodes { get; }
    }

    public class GridLevelNodeCollection : Collection<GridLevelNode>
    {
        readonly GridLevelNode parent;
        public GridLevelNodeCollection() { }
        internal GridLevelNodeCollection(GridLevelNode parent) { this.parent = parent; }
        public GridLevelNode Add(string relationName, BaseView template) { var n = new GridLevelNode { RelationName = relationName, LevelTemplate = template }; Add(n); return n; }
        public void AddRange(GridLevelNode[] nodes) { foreach (var n in nodes) Add(n); }
        protected override void InsertItem(int index, GridLevelNode item) { base.InsertItem(index, item); parent?.Owner?.ShowDetail(); }
    }

    public class ViewRepositoryCollection : Collection<BaseView>
    {
        public void AddRange(BaseView[] views) { foreach (var v in views) if (!Contains(v)) Add(v); }
    }

    /// <summary>The grid's navigator (held only).</summary>
    public class ControlNavigator
    {
        public bool Enabled { get; set; } = true;
        public Padding Margin { get; set; }
    }

    public class GridControl : UserControl, ISupportInitialize
    {
        internal const int InvalidRowHandle = int.MinValue;
        
        readonly DataGridView table;
        readonly FooterPanel footer;
        readonly FlowLayoutPanel tiles;
        BaseView mainView;
        object dataSource;
        string dataMember;
        bool filling, renderPending, reloadPending;
        int initLevel;

        public GridControl()
        {
            LevelTree = new GridLevelNode { Owner = this };
            AutoScaleMode = AutoScaleMode.None;
            table = new DataGridView
            {
                Dock = DockStyle.Fill,
                AllowUserToAddRows = false,
                AllowUserToDeleteRows = false,
                AllowUserToOrderColumns = true,
                AutoGenerateColumns = false,
                SelectionMode = DataGridViewSelectionMode.FullRowSelect,
                MultiSelect = false,
                RowHeadersWidth = 24,
                BackgroundColor = SystemColors.Window,
                EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2,
            };
            footer = new FooterPanel(this) { Dock = DockStyle.Bottom, Height = 24, Visible = false };
            tiles = new FlowLayoutPanel { Dock = DockStyle.Fill, AutoScroll = true, Visible = false, BackColor = SystemColors.Window };
            Controls.Add(table);
            Controls.Add(footer);
            Controls.Add(tiles);
            WireTable();
        }

        internal bool Initializing => initLevel > 0;
        public ViewRepositoryCollection ViewCollection { get; } = new ViewRepositoryCollection();
        public RepositoryItemCollection RepositoryItems { get; } = new RepositoryItemCollection();
        public GridLevelNode LevelTree { get; }

        GridControl detail;
        /// <summary>
        /// Master-detail: the first level's view shows, below the rows, the related rows of the
        /// focused row (DataRowView.CreateChildView of the level's relation), editable in place.
        /// </summary>
        internal void ShowDetail()
        {
            var node = LevelTree.Nodes.FirstOrDefault(n => n.LevelTemplate is ColumnView);
            if (node == null || !(mainView is ColumnView master)) return;
            if (detail == null)
            {
                detail = new GridControl { Dock = DockStyle.Bottom, Height = Math.Max(150, Height / 2) };
                Controls.Add(detail);
                detail.MainView = node.LevelTemplate;
                master.FocusedRowChanged += (s, e) => ShowDetail();
            }
            detail.DataSource = (master.GetRow(master.FocusedRowHandle) as System.Data.DataRowView)?.CreateChildView(node.RelationName);
        }
        public ControlNavigator EmbeddedNavigator { get; } = new ControlNavigator();
        public DevExpress.LookAndFeel.UserLookAndFeel LookAndFeel { get; } = new DevExpress.LookAndFeel.UserLookAndFeel();
        public bool IsPrintingAvailable => true;

        /// <summary>The view the control shows (a GridView is made when none was set).</summary>
        public BaseView MainView
        {
            get { if (mainView == null) MainView = new GridView(); return mainView; }
            set
            {
                mainView = value;
                if (value == null) return;
                if (!ViewCollection.Contains(value)) ViewCollection.Add(value);
                if (value.GridControl != this) value.GridControl = this;
                if (value is ColumnView cv && dataSource != null) cv.SetDataSource(dataSource, dataMember);
                else ScheduleRender(value);
            }
        }
        public BaseView FocusedView { get => MainView; set { } }

        public object DataSource
        {
            get => dataSource;
            set
            {
                dataSource = value;
                if (MainView is ColumnView cv) cv.SetDataSource(value, dataMember);
            }
        }
        public string DataMember
        {
            get => dataMember;
            set { dataMember = value; if (dataSource != null && MainView is ColumnView cv) cv.SetDataSource(dataSource, dataMember); }
        }

        public void ForceInitialize() { if (renderPending) RenderPending(); }
        public void BeginUpdate() { }
        public void EndUpdate() { }
        public void BeginInit() { initLevel++; }
        public void EndInit() { if (initLevel > 0) initLevel--; if (initLevel == 0 && mainView != null) RenderView(mainView); }

        // ---- exports of the main view ----
        ColumnView View => MainView as ColumnView;
        public void ExportToXlsx(string filePath) => View?.ExportToXlsx(filePath);
        public void ExportToPdf(string filePath) => View?.ExportToPdf(filePath);

        /// <summary>A plain preview: the main view's rows as text in a window.</summary>
        public void ShowPrintPreview()
        {
            var text = View?.GetPlainText() ?? "";
            using (var f = new Form { Text = "Print Preview", Width = 800, Height = 600, StartPosition = FormStartPosition.CenterParent })
            {
                f.Controls.Add(new TextBox { Multiline = true, ReadOnly = true, ScrollBars = ScrollBars.Both, WordWrap = false, Dock = DockStyle.Fill, Font = new Font(FontFamily.GenericMonospace, 9), Text = text.Replace("\n", "\r\n") });
                f.ShowDialog(FindForm());
            }
        }
        public void Print() { }

        // ---- rendering ----

        internal void ScheduleRender(BaseView view)
        {
            if (view != mainView || Initializing) return;
            if (renderPending) return;
            renderPending = true;
            if (IsHandleCreated) BeginInvoke((Action)RenderPending);
        }

        internal void ScheduleReload(ColumnView view)
        {
            if (view != mainView || reloadPending) return;
            reloadPending = true;
            if (IsHandleCreated) BeginInvoke((Action)(() => { reloadPending = false; view.EnsureRows(); }));
        }

        void RenderPending() { if (renderPending && mainView != null) RenderView(mainView); }

        protected override void OnHandleCreated(EventArgs e)
        {
            base.OnHandleCreated(e);
            if (renderPending) BeginInvoke((Action)RenderPending);
            if (reloadPending && mainView is ColumnView cv) BeginInvoke((Action)(() => { reloadPending = false; cv.EnsureRows(); }));
        }

        /// <summary>Shows the view's rows: a table for grid views, tiles for a tile view.</summary>
        internal void RenderView(BaseView view)
        {
            if (view != mainView || Initializing) { if (view == mainView) renderPending = true; return; }
            renderPending = false;
            if (view is TileView tv) { RenderTiles(tv); return; }
            if (view is ColumnView cv) RenderTable(cv);
        }

        void RenderTiles(TileView view)
        {
            table.Visible = false; footer.Visible = false; tiles.Visible = true;
            tiles.SuspendLayout();
            foreach (Control c in tiles.Controls.Cast<Control>().ToList()) c.Dispose();
            tiles.Controls.Clear();
            for (int h = 0; h < view.Rows.Count; h++)
            {
                var item = view.CreateItem(h);
                var panel = new DevExpress.XtraEditors.TilePanel(item) { Size = view.OptionsTiles.ItemSize, Margin = new Padding(4) };
                panel.TileClick += (s, e) => view.RaiseItemClick(item);
                panel.TileRightClick += (s, e) => view.RaiseItemRightClick(item);
                tiles.Controls.Add(panel);
            }
            tiles.ResumeLayout();
        }

        void RenderTable(ColumnView view)
        {
            tiles.Visible = false; table.Visible = true;
            var gv = view as GridView;
            filling = true;
            try
            {
                table.SuspendLayout();
                table.Rows.Clear();
                table.Columns.Clear();
                var cols = view.VisibleColumnsInOrder.ToList();
                bool editable = view.OptionsBehavior.Editable && !view.OptionsBehavior.ReadOnly;
                foreach (var col in cols) table.Columns.Add(MakeColumn(view, col, editable));
                // A right-to-left grid starts at the right edge, as DevExpress draws it (Mono's DataGridView does not mirror).
                if (RightToLeft == RightToLeft.Yes) for (int p = 0; p < cols.Count; p++) table.Columns[cols.Count - 1 - p].DisplayIndex = p;
                table.ReadOnly = !editable;
                table.MultiSelect = view.OptionsSelection.MultiSelect;
                if (gv != null)
                {
                    table.ColumnHeadersVisible = gv.OptionsView.ShowColumnHeaders;
                    table.RowHeadersVisible = gv.OptionsView.ShowIndicator;
                    table.AutoSizeColumnsMode = gv.OptionsView.ColumnAutoWidth ? DataGridViewAutoSizeColumnsMode.Fill : DataGridViewAutoSizeColumnsMode.None;
                    if (gv.RowHeight > 0) table.RowTemplate.Height = gv.RowHeight;
                    Apply(gv.Appearance.Row, table.DefaultCellStyle);
                    Apply(gv.Appearance.HeaderPanel, table.ColumnHeadersDefaultCellStyle);
                    if (!gv.Appearance.SelectedRow.BackColor.IsEmpty) table.DefaultCellStyle.SelectionBackColor = gv.Appearance.SelectedRow.BackColor;
                    if (gv.OptionsView.EnableAppearanceOddRow && !gv.Appearance.OddRow.BackColor.IsEmpty) table.AlternatingRowsDefaultCellStyle.BackColor = gv.Appearance.OddRow.BackColor;
                }
                var rows = new List<DataGridViewRow>();
                foreach (var row in view.Rows)
                {
                    var r = new DataGridViewRow { Tag = row };
                    r.CreateCells(table);
                    for (int c = 0; c < cols.Count; c++)
                    {
                        // a button showing its column's text has no value (Mono's button cell cannot take one before its row is in the grid)
                        if (table.Columns[c] is DataGridViewButtonColumn bc && bc.UseColumnTextForButtonValue) continue;
                        r.Cells[c].Value = CellValue(view, row, cols[c], table.Columns[c]);
                    }
                    rows.Add(r);
                }
                table.Rows.AddRange(rows.ToArray());
                table.ResumeLayout();
            }
            finally { filling = false; }
            ShowFocusedRow(view, view.FocusedRowHandle);
            UpdateFooter(view);
            ShowDetail();
        }

        static void Apply(AppearanceObject a, DataGridViewCellStyle style)
        {
            if (a.Font != null) style.Font = a.Font;
            if (!a.ForeColor.IsEmpty) style.ForeColor = a.ForeColor;
            if (!a.BackColor.IsEmpty) style.BackColor = a.BackColor;
            if (a.Options.UseTextOptions && a.TextOptions.HAlignment != HorzAlignment.Default) style.Alignment = ToCellAlignment(a.TextOptions.HAlignment);
        }

        static DataGridViewContentAlignment ToCellAlignment(HorzAlignment h) =>
            h == HorzAlignment.Center ? DataGridViewContentAlignment.MiddleCenter : h == HorzAlignment.Far ? DataGridViewContentAlignment.MiddleRight : DataGridViewContentAlignment.MiddleLeft;

        DataGridViewColumn MakeColumn(ColumnView view, GridColumn col, bool editable)
        {
            DataGridViewColumn dc;
            var fieldType = DataHelper.GetFieldType(view.DataSource, col.FieldName, dataMember);
            var edit = col.ColumnEdit;
            if (edit is RepositoryItemCheckEdit || edit == null && fieldType == typeof(bool)) dc = new DataGridViewCheckBoxColumn();
            else if (edit is RepositoryItemButtonEdit be && IsPlainButtonEdit(be))
            {
                var text = be.ShownButtons[0].DisplayText;
                dc = new DataGridViewButtonColumn { Text = text, UseColumnTextForButtonValue = be.TextEditStyle == DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor };
            }
            else if (edit is RepositoryItemPictureEdit || edit == null && (fieldType == typeof(byte[]) || fieldType != null && typeof(Image).IsAssignableFrom(fieldType)))
                dc = new DataGridViewImageColumn { ImageLayout = DataGridViewImageCellLayout.Zoom };
            else dc = new DataGridViewTextBoxColumn();
            dc.Name = string.IsNullOrEmpty(col.Name) ? col.FieldName : col.Name;
            dc.HeaderText = col.OptionsColumn.ShowCaption ? col.GetCaption() : "";
            dc.Tag = col;
            dc.ReadOnly = !editable || !col.OptionsColumn.AllowEdit || col.OptionsColumn.ReadOnly || dc is DataGridViewButtonColumn;
            dc.SortMode = dc is DataGridViewTextBoxColumn && col.OptionsColumn.AllowSort ? DataGridViewColumnSortMode.Automatic : DataGridViewColumnSortMode.NotSortable;
            if (col.Width > 0) { dc.Width = Math.Max(col.Width, dc.MinimumWidth); dc.FillWeight = col.Width; }
            if (col.MinWidth > 0) dc.MinimumWidth = col.MinWidth;
            Apply(col.AppearanceCell, dc.DefaultCellStyle);
            Apply(col.AppearanceHeader, dc.HeaderCell.Style);
            return dc;
        }

        static bool IsPlainButtonEdit(RepositoryItemButtonEdit be) =>
            !(be is RepositoryItemPopupBase) && !(be is RepositoryItemSpinEdit) && !(be is RepositoryItemTimeEdit);

        object CellValue(ColumnView view, object row, GridColumn col, DataGridViewColumn dc)
        {
            var v = view.GetRowValue(row, col, col.FieldName);
            if (dc is DataGridViewCheckBoxColumn)
            {
                if (v is bool) return v;
                var d = DataHelper.ToDecimal(v);
                return d.HasValue ? d.Value != 0 : (object)false;
            }
            if (dc is DataGridViewImageColumn)
            {
                if (v is byte[] bytes && bytes.Length > 0) { try { return Image.FromStream(new System.IO.MemoryStream(bytes)); } catch (ArgumentException) { return null; } }
                return v as Image;
            }
            if (dc is DataGridViewButtonColumn bc && bc.UseColumnTextForButtonValue) return bc.Text;
            return v;
        }

        /// <summary>Shows one row's values again (after a value was written).</summary>
        internal void RefreshRow(ColumnView view, int handle)
        {
            if (view != mainView || renderPending || !table.Visible || handle < 0 || handle >= table.Rows.Count) return;
            var r = table.Rows[handle];
            filling = true;
            try
            {
                foreach (DataGridViewColumn dc in table.Columns)
                    if (dc.Tag is GridColumn col) r.Cells[dc.Index].Value = CellValue(view, r.Tag, col, dc);
            }
            finally { filling = false; }
            table.InvalidateRow(handle);
        }

        internal void ShowFocusedRow(ColumnView view, int handle)
        {
            if (view != mainView || renderPending || !table.Visible || filling) return;
            if (handle < 0 || handle >= table.Rows.Count) return;
            if (table.CurrentCell != null && table.CurrentCell.RowIndex == handle) return;
            int colIndex = 0;
            var fc = view.FocusedColumn;
            if (fc != null) foreach (DataGridViewColumn dc in table.Columns) if (dc.Tag == fc) colIndex = dc.Index;
            if (table.Columns.Count == 0) return;
            filling = true;
            try { table.CurrentCell = table.Rows[handle].Cells[colIndex]; }
            catch (InvalidOperationException) { }
            finally { filling = false; }
        }

        internal int[] GetSelectedHandles(ColumnView view)
        {
            if (view != mainView || renderPending || !table.Visible || table.Rows.Count != view.Rows.Count) return null;
            var list = table.SelectedRows.Cast<DataGridViewRow>().Select(r => r.Index).OrderBy(i => i).ToList();
            if (list.Count == 0 && table.SelectedCells.Count > 0) list = table.SelectedCells.Cast<DataGridViewCell>().Select(c => c.RowIndex).Distinct().OrderBy(i => i).ToList();
            if (list.Count == 0 && view.FocusedRowHandle >= 0) list.Add(view.FocusedRowHandle);
            return list.ToArray();
        }

        internal void BeginEdit(ColumnView view) { if (view == mainView && table.CurrentCell != null) table.BeginEdit(true); }
        internal void EndEdit(ColumnView view) { if (view == mainView && table.IsCurrentCellInEditMode) table.EndEdit(); }

        // ---- footer ----

        /// <summary>Shows the column summaries in the footer (CustomDrawFooterCell may change their text and look).</summary>
        internal void UpdateFooter(ColumnView view)
        {
            if (view != mainView) return;
            var gv = view as GridView;
            if (gv == null || !gv.OptionsView.ShowFooter) { footer.Visible = false; return; }
            var cells = new List<FooterPanel.Cell>();
            foreach (var col in view.VisibleColumnsInOrder)
                foreach (var item in col.Summary)
                {
                    if (item.SummaryType == SummaryItemType.None) continue;
                    var value = item.SummaryValue;
                    var info = new FooterCellInfoArgs(item, value, item.GetDisplayText(value));
                    var app = new AppearanceObject();
                    app.Assign(gv.Appearance.FooterPanel);
                    if (gv.HasCustomDrawFooterCell)
                    {
                        try { gv.RaiseCustomDrawFooterCell(new FooterCellCustomDrawEventArgs(col, info, app)); }
                        catch (NullReferenceException) { }
                    }
                    cells.Add(new FooterPanel.Cell { Column = col, Item = item, Text = info.DisplayText, Appearance = app });
                }
            footer.SetCells(cells);
            footer.Visible = true;
        }

        /// <summary>Draws the summary texts under their columns; right-click raises PopupMenuShowing (Summary).</summary>
        class FooterPanel : Control
        {
            internal class Cell { public GridColumn Column; public GridColumnSummaryItem Item; public string Text; public AppearanceObject Appearance; }
            readonly GridControl owner;
            List<Cell> cells = new List<Cell>();
            public FooterPanel(GridControl owner)
            {
                this.owner = owner;
                SetStyle(ControlStyles.OptimizedDoubleBuffer | ControlStyles.AllPaintingInWmPaint | ControlStyles.UserPaint | ControlStyles.ResizeRedraw, true);
                BackColor = SystemColors.Control;
            }
            public void SetCells(List<Cell> c) { cells = c; Invalidate(); }

            Rectangle BoundsOf(GridColumn col)
            {
                foreach (DataGridViewColumn dc in owner.table.Columns)
                    if (dc.Tag == col)
                    {
                        var r = owner.table.GetColumnDisplayRectangle(dc.Index, false);
                        if (r.Width > 0) return new Rectangle(r.X, 2, r.Width, Height - 4);
                    }
                return Rectangle.Empty;
            }

            protected override void OnPaint(PaintEventArgs e)
            {
                base.OnPaint(e);
                foreach (var c in cells)
                {
                    var r = BoundsOf(c.Column);
                    if (r.IsEmpty) continue;
                    if (!c.Appearance.BackColor.IsEmpty) using (var b = new SolidBrush(c.Appearance.BackColor)) e.Graphics.FillRectangle(b, r);
                    var flags = TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis | (c.Appearance.TextOptions.HAlignment == HorzAlignment.Center ? TextFormatFlags.HorizontalCenter : c.Appearance.TextOptions.HAlignment == HorzAlignment.Near ? TextFormatFlags.Left : TextFormatFlags.Right);
                    TextRenderer.DrawText(e.Graphics, c.Text, c.Appearance.Font ?? Font, r, c.Appearance.ForeColor.IsEmpty ? ForeColor : c.Appearance.ForeColor, flags);
                    ControlPaint.DrawBorder(e.Graphics, r, SystemColors.ControlDark, ButtonBorderStyle.Solid);
                }
            }

            internal Cell CellAt(Point p) => cells.FirstOrDefault(c => BoundsOf(c.Column).Contains(p));

            protected override void OnMouseUp(MouseEventArgs e)
            {
                base.OnMouseUp(e);
                if (e.Button != MouseButtons.Right || !(owner.mainView is GridView gv)) return;
                var cell = CellAt(e.Location);
                var hit = new GridHitInfo { HitTest = GridHitTest.Footer, View = gv, Column = cell?.Column, FooterCell = new GridFooterCellInfoArgs(cell?.Column, cell?.Item) };
                owner.ShowMenu(gv, GridMenuType.Summary, hit, PointToScreen(e.Location));
            }
        }

        // ---- events of the table ----

        void WireTable()
        {
            table.CurrentCellChanged += (s, e) =>
            {
                if (filling || !(mainView is ColumnView v)) return;
                var cell = table.CurrentCell;
                if (cell == null) return;
                v.OnGridFocusedColumn(table.Columns[cell.ColumnIndex].Tag as GridColumn);
                v.OnGridFocusedRow(cell.RowIndex);
            };
            table.CellFormatting += OnCellFormatting;
            table.CurrentCellDirtyStateChanged += (s, e) => { if (table.IsCurrentCellDirty && table.CurrentCell is DataGridViewCheckBoxCell) table.CommitEdit(DataGridViewDataErrorContexts.Commit); };
            table.CellValueChanged += OnCellValueChanged;
            table.CellContentClick += OnCellContentClick;
            table.DataError += (s, e) => { e.ThrowException = false; };
            table.SortCompare += (s, e) =>
            {
                e.SortResult = ColumnView.CompareValues(e.CellValue1, e.CellValue2);
                e.Handled = true;
            };
            table.Sorted += (s, e) =>
            {
                if (mainView is ColumnView v) v.SetRowOrder(table.Rows.Cast<DataGridViewRow>().Select(r => r.Tag).ToList());
            };
            table.CellMouseClick += (s, e) =>
            {
                if (!(mainView is GridView gv) || e.RowIndex < 0) return;
                var me = new MouseEventArgs(e.Button, e.Clicks, e.X, e.Y, 0);
                var hit = CalcHitInfo(gv, table.PointToClient(Cursor.Position));
                var col = e.ColumnIndex >= 0 ? table.Columns[e.ColumnIndex].Tag as GridColumn : null;
                gv.RaiseRowClick(new RowClickEventArgs(me, e.RowIndex, hit));
            };
            table.MouseUp += (s, e) =>
            {
                if (mainView is BaseView bv) bv.RaiseMouseUp(e);
                if (e.Button != MouseButtons.Right || !(mainView is GridView gv)) return;
                var hit = CalcHitInfo(gv, e.Location);
                bool inRow = hit.HitTest == GridHitTest.RowCell || hit.HitTest == GridHitTest.RowIndicator;
                if (inRow && hit.RowHandle >= 0) gv.FocusedRowHandle = hit.RowHandle;
                var type = hit.HitTest == GridHitTest.Column ? GridMenuType.Column : inRow ? GridMenuType.Row : GridMenuType.User;
                ShowMenu(gv, type, hit, table.PointToScreen(e.Location));
            };
            table.MouseDown += (s, e) => mainView?.RaiseMouseDown(e);
            table.MouseEnter += (s, e) => mainView?.RaiseMouseEnter(e);
            table.Click += (s, e) => mainView?.RaiseClick(e);
            table.DoubleClick += (s, e) => mainView?.RaiseDoubleClick(e);
            table.KeyDown += (s, e) => mainView?.RaiseKeyDown(e);
            table.KeyPress += (s, e) => mainView?.RaiseKeyPress(e);
            table.GotFocus += (s, e) => mainView?.RaiseGotFocus(e);
            table.LostFocus += (s, e) => mainView?.RaiseLostFocus(e);
        }

        void OnCellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
        {
            if (e.RowIndex < 0 || e.ColumnIndex < 0 || !(mainView is ColumnView view)) return;
            var dc = table.Columns[e.ColumnIndex];
            if (!(dc.Tag is GridColumn col)) return;
            var row = table.Rows[e.RowIndex].Tag;
            if (dc is DataGridViewTextBoxColumn)
            {
                e.Value = view.FormatValue(col, e.Value, -1);
                e.FormattingApplied = true;
            }
            if (view is GridView gv && (gv.HasRowStyle || gv.HasCustomDrawCell))
            {
                var app = new AppearanceObject();
                try
                {
                    if (gv.HasRowStyle)
                    {
                        gv.RaiseRowStyle(new RowStyleEventArgs(e.RowIndex, app));
                        gv.RaiseRowCellStyle(new RowCellStyleEventArgs(e.RowIndex, col, view.GetRowValue(row, col, col.FieldName), app));
                    }
                    if (gv.HasCustomDrawCell)
                    {
                        var cd = new RowCellCustomDrawEventArgs(e.RowIndex, col, view.GetRowValue(row, col, col.FieldName), e.Value as string, app);
                        gv.RaiseCustomDrawCell(cd);
                        if (dc is DataGridViewTextBoxColumn && cd.DisplayText != null) e.Value = cd.DisplayText;
                    }
                }
                catch (NullReferenceException) { }
                if (!app.BackColor.IsEmpty) e.CellStyle.BackColor = app.BackColor;
                if (!app.ForeColor.IsEmpty) e.CellStyle.ForeColor = app.ForeColor;
                if (app.Font != null) e.CellStyle.Font = app.Font;
            }
        }

        void OnCellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            if (filling || e.RowIndex < 0 || e.ColumnIndex < 0 || !(mainView is ColumnView view)) return;
            var dc = table.Columns[e.ColumnIndex];
            if (!(dc.Tag is GridColumn col) || dc is DataGridViewButtonColumn) return;
            var value = table.Rows[e.RowIndex].Cells[e.ColumnIndex].Value;
            try { view.SetRowCellValue(e.RowIndex, col, value); }
            catch (Exception ex) when (ex is ArgumentException || ex is FormatException || ex is InvalidCastException || ex is System.Data.DataException)
            {
                // a value the field cannot take: the cell shows the row's value again
                BeginInvoke((Action)(() => RefreshRow(view, e.RowIndex)));
            }
        }

        void OnCellContentClick(object sender, DataGridViewCellEventArgs e)
        {
            if (e.RowIndex < 0 || e.ColumnIndex < 0 || !(mainView is ColumnView view)) return;
            var dc = table.Columns[e.ColumnIndex];
            if (!(dc is DataGridViewButtonColumn) || !(dc.Tag is GridColumn col) || !(col.ColumnEdit is RepositoryItemButtonEdit be)) return;
            view.FocusedRowHandle = e.RowIndex;
            be.RaiseClick(this, EventArgs.Empty);
        }

        /// <summary>Raises PopupMenuShowing and shows the items the handlers added.</summary>
        internal void ShowMenu(GridView view, GridMenuType type, GridHitInfo hit, Point screen)
        {
            var menu = new GridViewMenu(view);
            var args = new PopupMenuShowingEventArgs(type, menu, hit, PointToClient(screen));
            view.RaisePopupMenuShowing(args);
            if (args.Menu == null || args.Menu.Items.Count == 0) return;
            args.Menu.ToContextMenu().Show(screen);
        }

        /// <summary>What is under a point (grid control coordinates).</summary>
        internal GridHitInfo CalcHitInfo(GridView view, Point p)
        {
            var hit = new GridHitInfo { View = view };
            if (view != mainView) return hit;
            if (footer.Visible && footer.Bounds.Contains(p))
            {
                var cell = footer.CellAt(new Point(p.X - footer.Left, p.Y - footer.Top));
                hit.HitTest = GridHitTest.Footer;
                hit.Column = cell?.Column;
                hit.FooterCell = new GridFooterCellInfoArgs(cell?.Column, cell?.Item);
                return hit;
            }
            var tp = new Point(p.X - table.Left, p.Y - table.Top);
            var t = table.HitTest(tp.X, tp.Y);
            switch (t.Type)
            {
                case DataGridViewHitTestType.Cell:
                    hit.HitTest = GridHitTest.RowCell; hit.RowHandle = t.RowIndex; hit.Column = table.Columns[t.ColumnIndex].Tag as GridColumn; break;
                case DataGridViewHitTestType.RowHeader:
                    hit.HitTest = GridHitTest.RowIndicator; hit.RowHandle = t.RowIndex; break;
                case DataGridViewHitTestType.ColumnHeader:
                    hit.HitTest = GridHitTest.Column; hit.Column = t.ColumnIndex >= 0 ? table.Columns[t.ColumnIndex].Tag as GridColumn : null; break;
                case DataGridViewHitTestType.TopLeftHeader:
                    hit.HitTest = GridHitTest.ColumnPanel; break;
                default:
                    hit.HitTest = GridHitTest.EmptyRow; break;
            }
            return hit;
        }
    }
}
