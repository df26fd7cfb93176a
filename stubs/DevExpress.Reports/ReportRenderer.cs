// Part of the DevExpress XtraReports stand-in: the plain renderer. It walks a report's bands in print order
// (margins, page header, report header, one detail band per data row with its detail reports, report footer,
// page footer), evaluates every control's expression bindings against the current row and the parameters,
// and writes each band as plain text lines (no layout fidelity).
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Reflection;
using System.Text.RegularExpressions;
using DevExpress.XtraPrinting;
using DevExpress.XtraReports.UI;

namespace DevExpress.XtraReports.Native
{
    internal static class ReportRenderer
    {
        public static List<string> Render(XtraReport report)
        {
            var lines = new List<string>();
            if (report.RaiseBeforePrint()) return lines;
            var rows = DataRows.Resolve(report.DataSource, report.DataMember, report.DataAdapter, report);
            new Run(report).RenderReportBase(report, rows, lines);
            return lines;
        }

        sealed class Run
        {
            readonly XtraReport root;
            readonly HashSet<string> calcInProgress = new HashSet<string>();
            IList<object> allRows = new object[0];
            public Run(XtraReport root) { this.root = root; }

            object Param(string name)
            {
                var p = root.Parameters[name];
                return p?.Value;
            }

            object Field(object row, string name)
            {
                var calc = root.CalculatedFields[name] ?? (name.Contains(".") ? root.CalculatedFields[name.Substring(name.LastIndexOf('.') + 1)] : null);
                if (calc != null && calcInProgress.Add(calc.Name))
                {
                    try
                    {
                        return ReportExpression.Evaluate(calc.Expression, BaseContext(row, -1, new[] { row }));
                    }
                    catch (Exception) { return null; }
                    finally { calcInProgress.Remove(calc.Name); }
                }
                return DataRows.GetValue(row, name);
            }

            EvalContext BaseContext(object row, int index, IList<object> scope) => new EvalContext
            {
                Row = row,
                RowIndex = index,
                Rows = scope,
                AllRows = allRows,
                Field = Field,
                Parameter = Param
            };

            public void RenderReportBase(XtraReportBase rb, IList<object> rows, List<string> lines)
            {
                bool isRoot = rb is XtraReport;
                if (!string.IsNullOrWhiteSpace(rb.FilterString))
                    rows = rows.Where(r => ReportExpression.Truth(Safe(() => ReportExpression.Evaluate(rb.FilterString, BaseContext(r, -1, rows))))).ToList();

                var bands = rb.Bands.Where(b => b.Visible).ToList();
                var detail = bands.OfType<DetailBand>().FirstOrDefault();
                var detailReports = bands.OfType<DetailReportBand>().ToList();

                var outerRows = allRows;
                allRows = rows;
                var first = rows.FirstOrDefault();
                var last = rows.LastOrDefault();
                if (isRoot) RenderBand(rb, Kind(bands, BandKind.TopMargin), first, -1, rows, lines);
                if (isRoot) RenderBand(rb, Kind(bands, BandKind.PageHeader), first, -1, rows, lines);   // the page header tops the page, above the report header
                RenderBand(rb, Kind(bands, BandKind.ReportHeader), first, -1, rows, lines);

                IList<object> detailRows = rows;
                bool noData = rb.DataSource == null && rb.DataAdapter == null && (rb is XtraReport || string.IsNullOrEmpty(rb.DataMember));
                if (noData && rows.Count == 0) detailRows = new object[] { null };
                for (int i = 0; i < detailRows.Count; i++)
                {
                    RenderBand(rb, detail, detailRows[i], i, detailRows, lines);
                    foreach (var dr in detailReports)
                    {
                        if (!dr.Visible) continue;
                        var child = DataRows.Children(dr, rb, detailRows[i], root);
                        RenderReportBase(dr, child, lines);
                    }
                }

                RenderBand(rb, Kind(bands, BandKind.ReportFooter), last, -1, rows, lines);
                if (isRoot)
                {
                    RenderBand(rb, Kind(bands, BandKind.PageFooter), last, -1, rows, lines);
                    RenderBand(rb, Kind(bands, BandKind.BottomMargin), last, -1, rows, lines);
                }
                allRows = outerRows;
            }

            static Band Kind(List<Band> bands, BandKind kind) => bands.FirstOrDefault(b => b.BandKind == kind);

            void RenderBand(XtraReportBase rb, Band band, object row, int index, IList<object> scope, List<string> lines)
            {
                if (band == null || !band.Visible) return;
                var ctx = BaseContext(row, index, scope);
                Apply(band, ctx);
                if (!band.Visible || band.RaiseBeforePrint()) { band.Visible = true; return; }
                lines.AddRange(RenderChildren(band, ctx));
            }

            /// <summary>Lines of a container's controls: controls at about the same height share a line.</summary>
            List<string> RenderChildren(XRControl container, EvalContext ctx)
            {
                var result = new List<string>();
                var controls = container.Controls.Cast<XRControl>().Where(c => !(c is Band)).OrderBy(c => c.TopF).ThenBy(c => c.LeftF).ToList();
                var current = new List<string>();
                float lineTop = float.NaN, lineTol = 0;
                foreach (var c in controls)
                {
                    var parts = RenderControl(c, ctx);
                    if (parts == null) continue;
                    bool single = parts.Count == 1 && !(c is XRTable) && !(c is XRPanel);
                    if (single && !float.IsNaN(lineTop) && Math.Abs(c.TopF - lineTop) <= lineTol)
                    {
                        if (parts[0].Length > 0) current.Add(parts[0]);
                        continue;
                    }
                    Flush(current, result);
                    if (single)
                    {
                        lineTop = c.TopF; lineTol = Math.Max(1f, c.HeightF / 2);
                        if (parts[0].Length > 0) current.Add(parts[0]);
                    }
                    else
                    {
                        lineTop = float.NaN;
                        result.AddRange(parts);
                    }
                }
                Flush(current, result);
                return result;
            }

            static void Flush(List<string> current, List<string> result)
            {
                if (current.Count > 0) result.Add(string.Join("\t", current));
                current.Clear();
            }

            /// <summary>The text lines one control prints, or null when it prints nothing.</summary>
            List<string> RenderControl(XRControl c, EvalContext ctx)
            {
                bool wasVisible = c.Visible;
                try
                {
                    if (!c.Visible) return null;
                    Apply(c, ctx);
                    if (!c.Visible || c.RaiseBeforePrint()) return null;
                    List<string> parts;
                    switch (c)
                    {
                        case XRTable t:
                            parts = t.Rows.Select(r => RenderControl(r, ctx)).Where(p => p != null).SelectMany(p => p).ToList();
                            break;
                        case XRTableRow r:
                            parts = new List<string> { string.Join(" | ", r.Cells.Select(cell => { var p = RenderControl(cell, ctx); return p == null ? "" : string.Join(" ", p); })) };
                            break;
                        case XRPanel _:
                            parts = RenderChildren(c, ctx);
                            break;
                        case XRLine _:
                            parts = new List<string> { new string('-', 40) };
                            break;
                        case XRPictureBox _:
                        case XRTableOfContents _:
                        case WinControlContainer _:
                            return null;
                        default:
                            parts = (c.Text ?? "").Replace("\r\n", "\n").Split('\n').ToList();
                            break;
                    }
                    return parts;
                }
                finally { c.Visible = wasVisible; }
            }

            /// <summary>Evaluates a control's expression bindings and sets the bound properties.</summary>
            void Apply(XRControl c, EvalContext ctx)
            {
                var label = c as XRLabel;
                var summary = label?.Summary;
                var sctx = ctx;
                if (summary != null && (summary.Running == SummaryRunning.Page || summary.Running == SummaryRunning.Report))
                {
                    // Page and report summaries run over all rows of the report (one page here), not just the group.
                    sctx = ctx.WithRow(ctx.Row, ctx.RowIndex >= 0 ? ctx.AllRows.IndexOf(ctx.Row) : -1);
                    sctx.Rows = ctx.AllRows;
                }

                foreach (var b in c.ExpressionBindings)
                {
                    if (string.IsNullOrEmpty(b.Expression) || string.IsNullOrEmpty(b.PropertyName)) continue;
                    object value;
                    try { value = ReportExpression.Evaluate(b.Expression, sctx); }
                    catch (Exception) { value = null; }
                    SetProperty(c, b.PropertyName, value, c.TextFormatString);
                }
            }

            static void SetProperty(XRControl c, string property, object value, string format)
            {
                value = ReportExpression.Norm(value);
                switch (property)
                {
                    case "Text":
                        c.Text = Format(value, format);
                        return;
                    case "Visible":
                        c.Visible = ReportExpression.Truth(value);
                        return;
                    case "BackColor": c.BackColor = (Color)ReportExpression.ToColor(value); return;
                    case "ForeColor": c.ForeColor = (Color)ReportExpression.ToColor(value); return;
                    case "BorderColor": c.BorderColor = (Color)ReportExpression.ToColor(value); return;
                    case "Image":
                    case "ImageSource":
                        if (c is XRPictureBox pb) pb.Image = ToImage(value);
                        return;
                }
                var prop = c.GetType().GetProperty(property, BindingFlags.Public | BindingFlags.Instance);
                if (prop == null || !prop.CanWrite) return;
                try
                {
                    if (value == null) { if (!prop.PropertyType.IsValueType) prop.SetValue(c, null); return; }
                    if (prop.PropertyType.IsInstanceOfType(value)) prop.SetValue(c, value);
                    else if (prop.PropertyType == typeof(string)) prop.SetValue(c, Format(value, format));
                    else if (prop.PropertyType.IsEnum) prop.SetValue(c, Enum.Parse(prop.PropertyType, ReportExpression.Str(value), true));
                    else prop.SetValue(c, Convert.ChangeType(value, prop.PropertyType, CultureInfo.CurrentCulture));
                }
                catch (Exception) { }
            }

            static Image ToImage(object value)
            {
                if (value is Image img) return img;
                if (value is byte[] bytes && bytes.Length > 0)
                {
                    try { return Image.FromStream(new System.IO.MemoryStream(bytes)); } catch (Exception) { return null; }
                }
                return null;
            }

            internal static string Format(object value, string format)
            {
                if (value == null) return "";
                if (!string.IsNullOrEmpty(format))
                {
                    try
                    {
                        if (format.Contains("{0")) return string.Format(CultureInfo.CurrentCulture, format, value);
                        if (value is IFormattable f) return f.ToString(format, CultureInfo.CurrentCulture);
                    }
                    catch (FormatException) { }
                }
                return ReportExpression.Str(value);
            }

            static object Safe(Func<object> f) { try { return f(); } catch (Exception) { return null; } }
        }
    }

    /// <summary>Turns a report's data source into the rows it prints and reads fields from them.</summary>
    internal static class DataRows
    {
        public static IList<object> Resolve(object dataSource, string dataMember, object dataAdapter, XtraReport report)
        {
            if (dataSource == null && dataAdapter is IDataAdapter da0)
            {
                var ds = new DataSet();
                da0.Fill(ds);
                dataSource = ds;
            }
            if (dataSource == null) return new List<object>();
            if (dataSource is DevExpress.DataAccess.Sql.SqlDataSource sql)
                dataSource = sql.FillForReport(report);
            if (dataSource is DataSet set)
            {
                if (set.Tables.Count == 0 && dataAdapter is IDataAdapter da) da.Fill(set);
                var table = TableFor(set, dataMember);
                return table == null ? new List<object>() : table.DefaultView.Cast<object>().ToList();
            }
            if (dataSource is DataTable dt) return dt.DefaultView.Cast<object>().ToList();
            if (dataSource is DataView dv) return dv.Cast<object>().ToList();
            if (dataSource is IListSource ls) return Resolve(ls.GetList(), dataMember, null, report);
            if (dataSource is string) return new List<object> { dataSource };
            if (dataSource is IEnumerable en)
            {
                var items = en.Cast<object>().ToList();
                return items;
            }
            if (!string.IsNullOrEmpty(dataMember))
            {
                var member = GetValue(dataSource, dataMember);
                if (member is IEnumerable me && !(member is string)) return me.Cast<object>().ToList();
            }
            return new List<object> { dataSource };
        }

        static DataTable TableFor(DataSet set, string member)
        {
            if (set.Tables.Count == 0) return null;
            if (string.IsNullOrEmpty(member)) return set.Tables[0];
            var name = member.Split('.')[0];
            return set.Tables.Contains(name) ? set.Tables[name] : set.Tables[0];
        }

        /// <summary>Rows of a detail report band for one row of its master.</summary>
        public static IList<object> Children(DetailReportBand band, XtraReportBase master, object masterRow, XtraReport report)
        {
            if (band.DataSource != null && !ReferenceEquals(band.DataSource, master.DataSource))
                return Resolve(band.DataSource, band.DataMember, band.DataAdapter, report);
            var member = band.DataMember ?? "";
            var last = member.Contains(".") ? member.Substring(member.LastIndexOf('.') + 1) : member;
            if (masterRow is DataRowView drv)
            {
                var rel = drv.Row.Table.ChildRelations.Cast<DataRelation>().FirstOrDefault(r => r.RelationName == last);
                if (rel != null) return drv.CreateChildView(rel).Cast<object>().ToList();
                var set = drv.Row.Table.DataSet;
                if (set != null && set.Tables.Contains(last)) return set.Tables[last].DefaultView.Cast<object>().ToList();
                return new List<object>();
            }
            if (masterRow != null && last.Length > 0)
            {
                var v = GetValue(masterRow, last);
                if (v is IEnumerable e && !(v is string)) return e.Cast<object>().ToList();
                return v == null ? new List<object>() : new List<object> { v };
            }
            return Resolve(master.DataSource, member, null, report);
        }

        public static object GetValue(object row, string name)
        {
            if (row == null || string.IsNullOrEmpty(name)) return null;
            if (TryGet(row, name, out var v)) return v;
            // "Table.Field" / "Query.Field": drop leading data-member parts.
            var n = name;
            while (n.Contains("."))
            {
                n = n.Substring(n.IndexOf('.') + 1);
                if (TryGet(row, n, out v)) return v;
            }
            return null;
        }

        static bool TryGet(object row, string name, out object value)
        {
            value = null;
            switch (row)
            {
                case DataRowView drv:
                    if (drv.Row.Table.Columns.Contains(name)) { value = drv[name]; return true; }
                    return false;
                case DataRow dr:
                    if (dr.Table.Columns.Contains(name)) { value = dr[name]; return true; }
                    return false;
                case IDictionary dict:
                    if (dict.Contains(name)) { value = dict[name]; return true; }
                    return false;
            }
            object cur = row;
            foreach (var part in name.Split('.'))
            {
                if (cur == null) return false;
                var pd = TypeDescriptor.GetProperties(cur).Find(part, true);
                if (pd == null) return false;
                cur = pd.GetValue(cur);
            }
            value = cur;
            return true;
        }
    }
}
