// Stand-in for DevExpress.Xpf.PivotGrid (PivotGridControl, PivotGridField and their enums) of DevExpress WPF, written
// from the XAML and code of 007_InventoryPlus and 012_ObroBexWpf: a plain pivot engine. The rows of DataSource pass the
// fields' filter values, are grouped by the row- and column-area fields (dates by their group interval, top values kept
// per SortByField), and the data-area fields are summarised per group; the result is shown (print preview) or written to
// an xlsx file as a flat table.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Globalization;
using System.Linq;
using System.Text;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Markup;
using System.Xml.Linq;
using ClosedXML.Excel;

namespace DevExpress.Xpf.PivotGrid
{
    public enum FieldArea { RowArea, ColumnArea, FilterArea, DataArea }

    public enum FieldGroupInterval { Default, DateDay, DateMonth, DateQuarter, DateYear }

    public enum FieldSummaryType { Count, Sum, Min, Max, Average }

    public enum FieldSortOrder { Ascending, Descending }

    public enum FieldFilterType { Excluded, Included }

    public enum FieldTotalsVisibility { AutomaticTotals, CustomTotals, None }

    /// <summary>The values a field lets through (Included) or holds back (Excluded).</summary>
    public class PivotGridFieldFilterValues
    {
        readonly List<object> values = new List<object>();

        public FieldFilterType FilterType { get; set; } = FieldFilterType.Excluded;

        public void Add(object value) => values.Add(value);

        public void Clear() => values.Clear();

        internal bool Passes(object value)
        {
            bool listed = values.Any(v => Equals(Convert.ToString(v, CultureInfo.InvariantCulture), Convert.ToString(value, CultureInfo.InvariantCulture)));
            return FilterType == FieldFilterType.Included ? listed : !listed;
        }
    }

    public class PivotGridCustomTotal
    {
        public PivotGridCustomTotal(FieldSummaryType summaryType) { SummaryType = summaryType; }
        public FieldSummaryType SummaryType { get; }
    }

    public class PivotGridCustomTotalCollection : Collection<PivotGridCustomTotal>
    {
        public PivotGridCustomTotal Add(FieldSummaryType summaryType)
        {
            var total = new PivotGridCustomTotal(summaryType);
            Add(total);
            return total;
        }
    }

    public class PivotGridField : DependencyObject
    {
        public PivotGridField() { }
        public PivotGridField(string fieldName, FieldArea area) { FieldName = fieldName; Area = area; }

        internal PivotGridControl Owner { get; set; }

        public string Name { get; set; }
        public string FieldName { get; set; }
        public string Caption { get; set; }
        public FieldArea Area { get; set; } = FieldArea.FilterArea;
        public int AreaIndex { get; set; } = -1;
        public bool Visible { get; set; } = true;
        public FieldGroupInterval GroupInterval { get; set; }
        public FieldSummaryType SummaryType { get; set; } = FieldSummaryType.Sum;
        public FieldSortOrder SortOrder { get; set; }
        public FieldTotalsVisibility TotalsVisibility { get; set; }
        public PivotGridFieldFilterValues FilterValues { get; } = new PivotGridFieldFilterValues();
        public PivotGridCustomTotalCollection CustomTotals { get; } = new PivotGridCustomTotalCollection();

        /// <summary>With TopValueCount, the data field whose totals rank this field's values.</summary>
        public PivotGridField SortByField { get; set; }

        /// <summary>Only this many of the field's values (the top ones by SortByField) are kept; 0 keeps all.</summary>
        public int TopValueCount { get; set; }

        public void SetAreaPosition(FieldArea area, int areaIndex)
        {
            Area = area;
            AreaIndex = areaIndex;
        }

        /// <summary>The distinct values of the field in the data source, sorted.</summary>
        public object[] GetUniqueValues() =>
            Owner == null ? new object[0] : Owner.SourceRows().Select(RawValue).Where(v => v != null).Distinct().OrderBy(v => v, Comparer<object>.Default).ToArray();

        internal object RawValue(object row) => Editors.MemberValue.Get(row, FieldName);

        /// <summary>The value the field groups by (a date by its interval).</summary>
        internal object GroupValue(object row)
        {
            object value = RawValue(row);
            if (!(value is DateTime date)) return value;
            switch (GroupInterval)
            {
                case FieldGroupInterval.DateYear: return date.Year;
                case FieldGroupInterval.DateQuarter: return (date.Month - 1) / 3 + 1;
                case FieldGroupInterval.DateMonth: return date.Month;
                case FieldGroupInterval.DateDay: return date.Date;
                default: return date;
            }
        }

        internal object Summarise(IEnumerable<object> rows)
        {
            List<decimal> numbers = rows.Select(RawValue).Where(v => v != null && !(v is DBNull) && !(v is string))
                .Select(v => Convert.ToDecimal(v, CultureInfo.InvariantCulture)).ToList();
            switch (SummaryType)
            {
                case FieldSummaryType.Count: return rows.Count();
                case FieldSummaryType.Min: return numbers.Count == 0 ? (object)null : numbers.Min();
                case FieldSummaryType.Max: return numbers.Count == 0 ? (object)null : numbers.Max();
                case FieldSummaryType.Average: return numbers.Count == 0 ? (object)null : numbers.Average();
                default: return numbers.Sum();
            }
        }

        internal string Title => Caption ?? FieldName;
    }

    public class PivotGridFieldCollection : ObservableCollection<PivotGridField>
    {
        readonly PivotGridControl owner;
        internal PivotGridFieldCollection(PivotGridControl owner) { this.owner = owner; }

        protected override void InsertItem(int index, PivotGridField item)
        {
            item.Owner = owner;
            base.InsertItem(index, item);
        }
    }

    [ContentProperty("Fields")]
    public class PivotGridControl : Control
    {
        public static readonly DependencyProperty DataSourceProperty =
            DependencyProperty.Register(nameof(DataSource), typeof(object), typeof(PivotGridControl));

        int updateLocks;

        public PivotGridControl()
        {
            Fields = new PivotGridFieldCollection(this);
        }

        public PivotGridFieldCollection Fields { get; }

        public object DataSource
        {
            get { return GetValue(DataSourceProperty); }
            set { SetValue(DataSourceProperty, value); }
        }

        public void BeginUpdate() => updateLocks++;

        public void EndUpdate()
        {
            if (updateLocks > 0) updateLocks--;
        }

        /// <summary>Reads the data source again (the summary is computed whenever it is shown or exported).</summary>
        public void RefreshData() { }

        /// <summary>Sizes the columns to their content (there are no drawn columns in this stand-in).</summary>
        public void BestFit(bool fitRowArea, bool fitDataArea) { }

        internal IEnumerable<object> SourceRows() => DataSource is IEnumerable rows && !(DataSource is string) ? rows.Cast<object>() : Enumerable.Empty<object>();

        IEnumerable<PivotGridField> InArea(FieldArea area) =>
            Fields.Where(f => f.Visible && f.Area == area).Select((f, i) => new { f, i }).OrderBy(x => x.f.AreaIndex < 0 ? int.MaxValue : x.f.AreaIndex).ThenBy(x => x.i).Select(x => x.f);

        /// <summary>The summary as a flat table: a title row, then one row per group.</summary>
        internal List<object[]> CreateSummaryTable()
        {
            List<PivotGridField> groupFields = InArea(FieldArea.RowArea).Concat(InArea(FieldArea.ColumnArea)).ToList();
            List<PivotGridField> dataFields = InArea(FieldArea.DataArea).ToList();
            List<object> rows = SourceRows().Where(r => Fields.All(f => f.FilterValues.Passes(f.RawValue(r)))).ToList();
            foreach (PivotGridField field in groupFields.Where(f => f.TopValueCount > 0))
            {
                PivotGridField rank = field.SortByField ?? dataFields.FirstOrDefault();
                if (rank == null) continue;
                var kept = new HashSet<object>(rows.GroupBy(field.GroupValue)
                    .OrderByDescending(g => rank.Summarise(g), Comparer<object>.Default)
                    .Take(field.TopValueCount).Select(g => g.Key));
                rows = rows.Where(r => kept.Contains(field.GroupValue(r))).ToList();
            }
            var table = new List<object[]> { groupFields.Concat(dataFields).Select(f => (object)f.Title).ToArray() };
            var groups = rows.GroupBy(r => string.Join("\u001f", groupFields.Select(f => Convert.ToString(f.GroupValue(r), CultureInfo.InvariantCulture))));
            foreach (var group in groups)
            {
                object first = group.First();
                table.Add(groupFields.Select(f => f.GroupValue(first)).Concat(dataFields.Select(f => f.Summarise(group))).ToArray());
            }
            return table;
        }

        /// <summary>Shows the summary table as text in a window.</summary>
        public void ShowPrintPreview(Window owner)
        {
            var text = new StringBuilder();
            foreach (object[] row in CreateSummaryTable())
                text.AppendLine(string.Join("\t", row.Select(v => Convert.ToString(v, CultureInfo.CurrentCulture))));
            var window = new Window
            {
                Title = "Print Preview",
                Owner = owner,
                Width = 800,
                Height = 600,
                Content = new TextBox { Text = text.ToString(), IsReadOnly = true, FontFamily = new System.Windows.Media.FontFamily("Consolas"), HorizontalScrollBarVisibility = ScrollBarVisibility.Auto, VerticalScrollBarVisibility = ScrollBarVisibility.Auto }
            };
            window.Show();
        }

        /// <summary>Writes the summary table to an xlsx workbook (the options, formatting hints, are not needed for it).</summary>
        public void ExportToXlsx(string filePath, object options = null)
        {
            using (var workbook = new XLWorkbook())
            {
                IXLWorksheet sheet = workbook.Worksheets.Add("Sheet1");
                List<object[]> table = CreateSummaryTable();
                for (int r = 0; r < table.Count; r++)
                    for (int c = 0; c < table[r].Length; c++)
                        sheet.Cell(r + 1, c + 1).Value = XLCellValue.FromObject(table[r][c]);
                workbook.SaveAs(filePath);
            }
        }

        /// <summary>Writes each field's place and summary (area, index, visibility, summary type, group interval) as XML.</summary>
        public void SaveLayoutToXml(string filePath)
        {
            new XElement("PivotLayout", Fields.Select(f => new XElement("Field",
                new XAttribute("FieldName", f.FieldName ?? string.Empty),
                new XAttribute("Area", f.Area),
                new XAttribute("AreaIndex", f.AreaIndex),
                new XAttribute("Visible", f.Visible),
                new XAttribute("SummaryType", f.SummaryType),
                new XAttribute("GroupInterval", f.GroupInterval)))).Save(filePath);
        }

        /// <summary>Applies a layout written by SaveLayoutToXml to the fields with the same names.</summary>
        public void RestoreLayoutFromXml(string filePath)
        {
            foreach (XElement saved in XElement.Load(filePath).Elements("Field"))
            {
                PivotGridField field = Fields.FirstOrDefault(f => f.FieldName == (string)saved.Attribute("FieldName"));
                if (field == null) continue;
                field.Area = (FieldArea)Enum.Parse(typeof(FieldArea), (string)saved.Attribute("Area"));
                field.AreaIndex = (int)saved.Attribute("AreaIndex");
                field.Visible = (bool)saved.Attribute("Visible");
                field.SummaryType = (FieldSummaryType)Enum.Parse(typeof(FieldSummaryType), (string)saved.Attribute("SummaryType"));
                field.GroupInterval = (FieldGroupInterval)Enum.Parse(typeof(FieldGroupInterval), (string)saved.Attribute("GroupInterval"));
            }
        }
    }
}
