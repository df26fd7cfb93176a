// Stand-in for DevExpress.XtraGrid.Views.Grid (GridView, its options, appearances, event
// arguments, hit info and menus), Views.BandedGrid, Views.Card and Views.Tile, written from
// SelvaVan's callers. GridView and CardView are shown by the GridControl as a table; TileView as
// a panel of clickable tiles, one per row.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.Utils.Menu;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views.Base;
using DevExpress.XtraGrid.Views.Grid.ViewInfo;

namespace DevExpress.XtraGrid.Views.Grid
{
    public enum GridMultiSelectMode { RowSelect = 0, CellSelect = 1, CheckBoxRowSelect = 2 }
    public enum GridBestFitMode { Default = 0, Fast = 1, Full = 2 }
    public enum DrawFocusRectStyle { None = 0, CellFocus = 1, RowFocus = 2, RowFullFocus = 3 }
    public enum GridMenuType { User = 0, Summary = 1, Column = 2, Group = 3, Row = 4 }
    public enum GridInHeaderSearchMode { Default = 0, Disabled = 1, TextSearch = 2, TextFilter = 3 }
    public enum ShowInHeaderSearchResultsMode { Default = 0, None = 1, Highlight = 2 }

    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class GridOptionsView
    {
        public bool ShowFooter { get; set; }
        public bool ShowGroupPanel { get; set; } = true;
        public bool ShowColumnHeaders { get; set; } = true;
        public bool ShowIndicator { get; set; } = true;
        public bool ColumnAutoWidth { get; set; } = true;
        public bool EnableAppearanceOddRow { get; set; }
        public bool EnableAppearanceEvenRow { get; set; }
        public bool AllowHtmlDrawHeaders { get; set; }
        public bool AllowHtmlDrawGroups { get; set; }
        public bool ShowQuickCustomizeButton { get; set; }
        public bool ShowLines { get; set; } = true;
        public bool ShowCardCaption { get; set; } = true;
        public bool ShowCardExpandButton { get; set; } = true;
        public GridBestFitMode BestFitMode { get; set; }
        public ShowFilterPanelMode ShowFilterPanelMode { get; set; }
        public ShowButtonModeEnum ShowButtonMode { get; set; }
        public DevExpress.XtraGrid.Views.Base.ScrollVisibility ScrollVisibility { get; set; }
    }

    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class GridViewAppearances
    {
        public AppearanceObject HeaderPanel { get; } = new AppearanceObject();
        public AppearanceObject Row { get; } = new AppearanceObject();
        public AppearanceObject OddRow { get; } = new AppearanceObject();
        public AppearanceObject EvenRow { get; } = new AppearanceObject();
        public AppearanceObject SelectedRow { get; } = new AppearanceObject();
        public AppearanceObject FocusedRow { get; } = new AppearanceObject();
        public AppearanceObject ViewCaption { get; } = new AppearanceObject();
        internal AppearanceObject FooterPanel { get; } = new AppearanceObject();
        public AppearanceObject Empty { get; } = new AppearanceObject();
        public AppearanceObject FieldValue { get; } = new AppearanceObject();
    }

    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class GridOptionsMenu
    {
        public bool ShowGroupSortSummaryItems { get; set; } = true;
    }

    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class GridOptionsCustomization
    {
        public bool AllowSort { get; set; } = true;
    }

    public class RowCellStyleEventArgs : EventArgs
    {
        public RowCellStyleEventArgs(int rowHandle, GridColumn column, object cellValue, AppearanceObject appearance) { RowHandle = rowHandle; Column = column; CellValue = cellValue; Appearance = appearance; }
        public int RowHandle { get; }
        public GridColumn Column { get; }
        public object CellValue { get; }
        public AppearanceObject Appearance { get; }
    }
    public delegate void RowCellStyleEventHandler(object sender, RowCellStyleEventArgs e);

    public class RowStyleEventArgs : EventArgs
    {
        public RowStyleEventArgs(int rowHandle, AppearanceObject appearance) { RowHandle = rowHandle; Appearance = appearance; }
        public int RowHandle { get; }
        public AppearanceObject Appearance { get; }
    }
    public delegate void RowStyleEventHandler(object sender, RowStyleEventArgs e);

    public class RowClickEventArgs : MouseEventArgs
    {
        public RowClickEventArgs(MouseEventArgs e, int rowHandle, GridHitInfo hitInfo) : base(e.Button, e.Clicks, e.X, e.Y, e.Delta) { RowHandle = rowHandle; HitInfo = hitInfo; }
        public int RowHandle { get; }
        public GridHitInfo HitInfo { get; }
        public bool Handled { get; set; }
    }
    public delegate void RowClickEventHandler(object sender, RowClickEventArgs e);


    /// <summary>What the footer cell shows; handlers set DisplayText.</summary>
    public class FooterCellInfoArgs
    {
        public FooterCellInfoArgs(GridColumnSummaryItem item, object value, string displayText) { SummaryItem = item; Value = value; DisplayText = displayText; }
        public GridColumnSummaryItem SummaryItem { get; }
        public object Value { get; }
        public string DisplayText { get; set; }
    }

    public class FooterCellCustomDrawEventArgs : EventArgs
    {
        public FooterCellCustomDrawEventArgs(GridColumn column, FooterCellInfoArgs info, AppearanceObject appearance) { Column = column; Info = info; Appearance = appearance; }
        public GridColumn Column { get; }
        public FooterCellInfoArgs Info { get; }
        public AppearanceObject Appearance { get; }
        public bool Handled { get; set; }
        public Graphics Graphics { get; set; }
        public Rectangle Bounds { get; set; }
    }
    public delegate void FooterCellCustomDrawEventHandler(object sender, FooterCellCustomDrawEventArgs e);

    /// <summary>A menu the grid is about to show; handlers add items to Menu.Items.</summary>
    public class PopupMenuShowingEventArgs : EventArgs
    {
        public PopupMenuShowingEventArgs(GridMenuType menuType, GridViewMenu menu, GridHitInfo hitInfo, Point point) { MenuType = menuType; Menu = menu; HitInfo = hitInfo; Point = point; }
        public GridMenuType MenuType { get; }
        public GridViewMenu Menu { get; set; }
        public GridHitInfo HitInfo { get; }
        public Point Point { get; }
    }
    public delegate void PopupMenuShowingEventHandler(object sender, PopupMenuShowingEventArgs e);

    public class GridViewMenu : DXPopupMenu
    {
        public GridViewMenu(GridView view) { View = view; }
        public GridView View { get; }
    }

    public class MasterRowGetRelationNameEventArgs : EventArgs
    {
        public MasterRowGetRelationNameEventArgs(int rowHandle, int relationIndex, string relationName) { RowHandle = rowHandle; RelationIndex = relationIndex; RelationName = relationName; }
        public int RowHandle { get; }
        public int RelationIndex { get; }
        public string RelationName { get; set; }
    }
    public delegate void MasterRowGetRelationNameEventHandler(object sender, MasterRowGetRelationNameEventArgs e);

    public class CustomMasterRowEventArgs : EventArgs
    {
        public CustomMasterRowEventArgs(int rowHandle, int relationIndex) { RowHandle = rowHandle; RelationIndex = relationIndex; }
        public int RowHandle { get; }
        public int RelationIndex { get; }
    }
    public delegate void CustomMasterRowEventHandler(object sender, CustomMasterRowEventArgs e);

    /// <summary>The table view.</summary>
    public class GridView : ColumnView
    {
        public GridView() { }
        public GridView(GridControl grid) : base(grid) { }
        public GridOptionsView OptionsView { get; } = new GridOptionsView();
        public GridViewAppearances Appearance { get; } = new GridViewAppearances();
        public GridViewAppearances AppearancePrint { get; } = new GridViewAppearances();
        public GridOptionsMenu OptionsMenu { get; } = new GridOptionsMenu();
        public GridOptionsCustomization OptionsCustomization { get; } = new GridOptionsCustomization();
        public DrawFocusRectStyle FocusRectStyle { get; set; }
        public DevExpress.XtraGrid.Views.Base.ScrollVisibility HorzScrollVisibility { get; set; }
        public DevExpress.XtraEditors.Controls.BorderStyles BorderStyle { get; set; }
        public string LevelName { get; set; } = "";
        public int RowHeight { get; set; } = -1;
        public int DetailHeight { get; set; } = 350;

        public event RowCellStyleEventHandler RowCellStyle;
        public event RowStyleEventHandler RowStyle;
        public event RowCellCustomDrawEventHandler CustomDrawCell;
        public event FooterCellCustomDrawEventHandler CustomDrawFooterCell;
        public event FooterCellCustomDrawEventHandler CustomDrawRowFooterCell;
        public event PopupMenuShowingEventHandler PopupMenuShowing;
        public event RowClickEventHandler RowClick;
        public event MasterRowGetRelationNameEventHandler MasterRowGetRelationDisplayCaption;
        public event CustomMasterRowEventHandler MasterRowExpanded;

        internal bool HasRowStyle => RowStyle != null || RowCellStyle != null;
        internal void RaiseRowStyle(RowStyleEventArgs e) => RowStyle?.Invoke(this, e);
        internal void RaiseRowCellStyle(RowCellStyleEventArgs e) => RowCellStyle?.Invoke(this, e);
        internal bool HasCustomDrawCell => CustomDrawCell != null;
        internal void RaiseCustomDrawCell(RowCellCustomDrawEventArgs e) => CustomDrawCell?.Invoke(this, e);
        internal bool HasCustomDrawFooterCell => CustomDrawFooterCell != null;
        internal void RaiseCustomDrawFooterCell(FooterCellCustomDrawEventArgs e) => CustomDrawFooterCell?.Invoke(this, e);
        internal void RaisePopupMenuShowing(PopupMenuShowingEventArgs e) => PopupMenuShowing?.Invoke(this, e);
        internal void RaiseRowClick(RowClickEventArgs e) => RowClick?.Invoke(this, e);

        /// <summary>What is at a point of the grid control.</summary>
        public GridHitInfo CalcHitInfo(Point point) => GridControl?.CalcHitInfo(this, point) ?? new GridHitInfo();
        public GridHitInfo CalcHitInfo(int x, int y) => CalcHitInfo(new Point(x, y));

        // master-detail: no detail views are shown
        public void SetMasterRowExpanded(int rowHandle, bool expand) { }
        public void SetMasterRowExpanded(int rowHandle, int relationIndex, bool expand) { }
        public BaseView GetDetailView(int rowHandle, int relationIndex) => null;
    }
}

namespace DevExpress.XtraGrid.Views.Grid.ViewInfo
{
    internal enum GridHitTest { None = 0, Row = 1, RowCell = 2, Column = 3, ColumnPanel = 4, Footer = 5, RowIndicator = 6, EmptyRow = 7 }

    /// <summary>The footer cell under the mouse.</summary>
    public class GridFooterCellInfoArgs
    {
        public GridFooterCellInfoArgs(GridColumn column, GridColumnSummaryItem item) { Column = column; SummaryItem = item; }
        public GridColumn Column { get; }
        public GridSummaryItem SummaryItem { get; }
        public object Value => SummaryItem?.SummaryValue;
    }

    /// <summary>What is at a point of a grid: a row, a cell, a column header or a footer cell.</summary>
    public class GridHitInfo
    {
        public GridHitInfo() { }
        internal GridHitTest HitTest { get; set; }
        public int RowHandle { get; set; } = GridControl.InvalidRowHandle;
        public GridColumn Column { get; set; }
        public GridFooterCellInfoArgs FooterCell { get; set; }
        public BaseView View { get; set; }
        public bool InRowCell => HitTest == GridHitTest.RowCell;
        public bool IsValid => HitTest != GridHitTest.None;
    }
}

namespace DevExpress.XtraGrid.Views.BandedGrid
{
    /// <summary>A band: a header over a group of columns.</summary>
    public class GridBand : Component
    {
        public GridBand() { }
        public string Caption { get; set; } = "";
        public string Name { get; set; } = "";
        public bool Visible { get; set; } = true;
        public int VisibleIndex { get; set; }
        public int Width { get; set; }
        public object Tag { get; set; }
        public AppearanceObject AppearanceHeader { get; } = new AppearanceObject();
        public BandedGridColumnCollection Columns { get; } = new BandedGridColumnCollection();
        public GridBandCollection Children { get; } = new GridBandCollection();
    }


    public class GridBandCollection : Collection<GridBand>
    {
        public void AddRange(GridBand[] bands) { foreach (var b in bands) Add(b); }
    }

    public class BandedGridColumnCollection : Collection<BandedGridColumn> { }

    public class BandedGridColumn : GridColumn
    {
        public int RowIndex { get; set; }
    }

    /// <summary>A grid view with bands over its columns (shown as a plain table).</summary>
    public class BandedGridView : DevExpress.XtraGrid.Views.Grid.GridView
    {
        public BandedGridView() { }
        public BandedGridView(GridControl grid) : base(grid) { }
        public GridBandCollection Bands { get; } = new GridBandCollection();
        internal override GridColumn CreateColumn() => new BandedGridColumn();
    }

}

namespace DevExpress.XtraGrid.Views.Card
{
    /// <summary>A card view (shown as a table).</summary>
    public class CardView : DevExpress.XtraGrid.Views.Grid.GridView
    {
        public CardView() { }
        public CardView(GridControl grid) : base(grid) { }
        public int CardWidth { get; set; }
        public int MaximumCardRows { get; set; }
    }
}

namespace DevExpress.XtraGrid.Views.Tile
{

    /// <summary>A tile for one row of a TileView.</summary>
    public class TileViewItem : DevExpress.XtraEditors.TileItem
    {
        public TileViewItem(TileView view, int rowHandle) { View = view; RowHandle = rowHandle; }
        public TileView View { get; }
        public int RowHandle { get; }
    }

    /// <summary>An element of the tile template: the text of a column, or a fixed text.</summary>
    public class TileViewItemElement : DevExpress.XtraEditors.TileItemElement
    {
        public GridColumn Column { get; set; }
    }

    public class TileViewItemCustomizeEventArgs : EventArgs
    {
        public TileViewItemCustomizeEventArgs(TileViewItem item) { Item = item; }
        public TileViewItem Item { get; }
        public int RowHandle => Item.RowHandle;
    }
    public delegate void TileViewItemCustomizeEventHandler(object sender, TileViewItemCustomizeEventArgs e);

    public class TileViewItemClickEventArgs : EventArgs
    {
        public TileViewItemClickEventArgs(TileViewItem item) { Item = item; }
        public TileViewItem Item { get; }
    }
    public delegate void TileViewItemClickEventHandler(object sender, TileViewItemClickEventArgs e);

    [TypeConverter(typeof(ExpandableObjectConverter))]
    public class TileViewOptionsTiles
    {
        public Size ItemSize { get; set; } = new Size(248, 120);
    }


    /// <summary>The tile view: one clickable tile per row, its texts from TileTemplate.</summary>
    public class TileView : ColumnView
    {
        public TileView() { }
        public TileView(GridControl grid) : base(grid) { }
        internal override GridColumn CreateColumn() => new TileViewColumn();
        public Collection<TileViewItemElement> TileTemplate { get; } = new Collection<TileViewItemElement>();
        public TileViewOptionsTiles OptionsTiles { get; } = new TileViewOptionsTiles();
        public event TileViewItemCustomizeEventHandler ItemCustomize;
        public event TileViewItemClickEventHandler ItemClick;
        public event TileViewItemClickEventHandler ItemRightClick;

        /// <summary>Builds the tile of a row: template elements filled from the row, then ItemCustomize.</summary>
        internal TileViewItem CreateItem(int rowHandle)
        {
            var item = new TileViewItem(this, rowHandle);
            foreach (var t in TileTemplate)
            {
                var el = new DevExpress.XtraEditors.TileItemElement
                {
                    Text = t.Column != null ? GetRowCellDisplayText(rowHandle, t.Column) : t.Text,
                    TextAlignment = t.TextAlignment,
                    ImageAlignment = t.ImageAlignment,
                };
                el.Appearance.Normal.Assign(t.Appearance.Normal);
                item.Elements.Add(el);
            }
            ItemCustomize?.Invoke(this, new TileViewItemCustomizeEventArgs(item));
            return item;
        }

        internal void RaiseItemClick(TileViewItem item) { FocusedRowHandle = item.RowHandle; ItemClick?.Invoke(this, new TileViewItemClickEventArgs(item)); }
        internal void RaiseItemRightClick(TileViewItem item) { FocusedRowHandle = item.RowHandle; ItemRightClick?.Invoke(this, new TileViewItemClickEventArgs(item)); }
    }
}
