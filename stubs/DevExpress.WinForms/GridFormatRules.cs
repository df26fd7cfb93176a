// Stand-in for DevExpress XtraGrid format rules (GridFormatRule; the view's FormatRules collection is in GridViews.cs).
// Written from SelvaVan's grid designers (GridView.FormatRules.Add(GridFormatRule)).
// The rules hold their settings; their conditions name no appearance, so they change nothing on screen.

namespace DevExpress.XtraGrid
{
    using DevExpress.XtraEditors;

    public class GridFormatRule : FormatRuleBase
    {
        public DevExpress.XtraGrid.Columns.GridColumn Column { get; set; }
        public DevExpress.XtraGrid.Columns.GridColumn ColumnApplyTo { get; set; }
        public bool ApplyToRow { get; set; }
        public override string ColumnFieldName => Column?.FieldName;
    }
}
