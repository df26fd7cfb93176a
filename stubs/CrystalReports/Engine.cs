// Stand-in for Crystal Reports' CrystalDecisions.CrystalReports.Engine namespace (ReportDocument, ReportClass and the
// report's database, definitions and subreports): a plain report engine. A .rpt template is a format this stand-in
// cannot read, so a loaded report has no tables, sections or subreports of its own; it keeps its file name, the
// parameter values a viewer gives it and its print and export options, and Export writes those as a plain file.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using CrystalDecisions.Shared;

namespace CrystalDecisions.CrystalReports.Engine
{
    /// <summary>A table of a report, with its log-on.</summary>
    public class Table
    {
        public TableLogOnInfo LogOnInfo { get; private set; } = new TableLogOnInfo();
        public void ApplyLogOnInfo(TableLogOnInfo logOnInfo) => LogOnInfo = logOnInfo ?? new TableLogOnInfo();
    }

    public class Tables : IEnumerable
    {
        internal readonly List<Table> Items = new List<Table>();
        public int Count => Items.Count;
        public Table this[int index] => Items[index];
        public IEnumerator GetEnumerator() => Items.GetEnumerator();
    }

    /// <summary>The database side of a report: its tables.</summary>
    public class Database
    {
        public Tables Tables { get; } = new Tables();
    }

    /// <summary>The subreports of a report.</summary>
    public class Subreports : IEnumerable
    {
        internal readonly List<ReportDocument> Items = new List<ReportDocument>();
        public int Count => Items.Count;
        public IEnumerator GetEnumerator() => Items.GetEnumerator();
    }

    /// <summary>A section of a report's layout.</summary>
    public class Section
    {
        public string Name { get; internal set; } = "";
    }

    public class Sections : IEnumerable
    {
        internal readonly List<Section> Items = new List<Section>();
        public int Count => Items.Count;
        public Section this[int index] => Items[index];
        public IEnumerator GetEnumerator() => Items.GetEnumerator();
    }

    /// <summary>The layout of a report.</summary>
    public class ReportDefinition
    {
        public Sections Sections { get; } = new Sections();
    }

    /// <summary>A parameter a report declares, with the values it has been given.</summary>
    public class ParameterFieldDefinition : IParameterField
    {
        public string ParameterFieldName { get; internal set; } = "";
        public ParameterValues CurrentValues { get; internal set; } = new ParameterValues();
    }

    public class ParameterFieldDefinitions : IEnumerable
    {
        internal readonly List<ParameterFieldDefinition> Items = new List<ParameterFieldDefinition>();
        public int Count => Items.Count;
        public ParameterFieldDefinition this[int index] => Items[index];
        public IEnumerator GetEnumerator() => Items.GetEnumerator();
    }

    /// <summary>The data side of a report: its parameters.</summary>
    public class DataDefinition
    {
        public ParameterFieldDefinitions ParameterFields { get; } = new ParameterFieldDefinitions();
    }

    /// <summary>Print settings of a report.</summary>
    public class PrintOptions
    {
        public PaperOrientation PaperOrientation { get; set; }
        public PaperSize PaperSize { get; set; }
    }

    /// <summary>A report: loaded from a template file, given parameters by a viewer, exported to a file.</summary>
    public class ReportDocument : Component
    {
        string fileName;

        public Database Database { get; } = new Database();
        public Subreports Subreports { get; } = new Subreports();
        public ReportDefinition ReportDefinition { get; } = new ReportDefinition();
        public DataDefinition DataDefinition { get; } = new DataDefinition();
        public PrintOptions PrintOptions { get; } = new PrintOptions();
        public ExportOptions ExportOptions { get; } = new ExportOptions();

        /// <summary>Loads a report template. A file that is not there fails as "Load report failed".</summary>
        public void Load(string filename)
        {
            if (string.IsNullOrEmpty(filename) || !File.Exists(filename))
                throw new FileNotFoundException("Load report failed: " + filename, filename);
            fileName = filename;
        }

        /// <summary>Checks that the report is loaded (its tables have nothing further to check here).</summary>
        public void VerifyDatabase() => EnsureLoaded();

        public void Refresh() => EnsureLoaded();

        /// <summary>Unloads the report; it must be loaded again before use.</summary>
        public void Close() => fileName = null;

        /// <summary>Writes the report to the disk file of its export options: a plain PDF for PortableDocFormat,
        /// plain text otherwise.</summary>
        public void Export()
        {
            EnsureLoaded();
            if (ExportOptions.ExportDestinationType != ExportDestinationType.DiskFile)
                throw new InvalidOperationException("Export destination not supported: " + ExportOptions.ExportDestinationType);
            var target = (ExportOptions.DestinationOptions as DiskFileDestinationOptions)?.DiskFileName;
            if (string.IsNullOrEmpty(target)) throw new InvalidOperationException("No export file name given.");
            var lines = PlainLines();
            if (ExportOptions.ExportFormatType == ExportFormatType.PortableDocFormat) PlainPdf.Write(lines, target);
            else File.WriteAllLines(target, lines, Encoding.UTF8);
        }

        /// <summary>Takes the values a viewer holds for this report's parameters.</summary>
        internal void ApplyParameters(ParameterFields fields)
        {
            if (fields == null) return;
            foreach (ParameterField f in fields)
            {
                var def = DataDefinition.ParameterFields.Items.FirstOrDefault(d => string.Equals(d.ParameterFieldName, f.ParameterFieldName, StringComparison.OrdinalIgnoreCase));
                if (def == null) DataDefinition.ParameterFields.Items.Add(def = new ParameterFieldDefinition { ParameterFieldName = f.ParameterFieldName });
                def.CurrentValues = f.CurrentValues;
            }
        }

        /// <summary>The report as plain lines: its name and each parameter with its values.</summary>
        internal string[] PlainLines()
        {
            var lines = new List<string> { Path.GetFileName(fileName ?? "") };
            foreach (var p in DataDefinition.ParameterFields.Items)
            {
                var values = p.CurrentValues.Cast<ParameterValue>().Select(v => v is ParameterDiscreteValue d ? Convert.ToString(d.Value, CultureInfo.CurrentCulture) : "");
                lines.Add(p.ParameterFieldName + ": " + string.Join(", ", values));
            }
            return lines.ToArray();
        }

        void EnsureLoaded()
        {
            if (fileName == null) throw new InvalidOperationException("Load report failed: no report loaded.");
        }
    }

    /// <summary>Base of the typed wrappers generated for embedded reports.</summary>
    public class ReportClass : ReportDocument
    {
        public virtual string ResourceName { get; set; }
        public virtual bool NewGenerator { get; set; }
        public virtual string FullResourceName { get; set; }
    }

    /// <summary>A plain PDF: A4 pages of text lines in Helvetica (characters outside Latin-1 become '?').</summary>
    static class PlainPdf
    {
        public static void Write(string[] lines, string path)
        {
            const int perPage = 60;
            var pages = new List<string[]>();
            for (int i = 0; i < Math.Max(1, lines.Length); i += perPage) pages.Add(lines.Skip(i).Take(perPage).ToArray());
            var objects = new List<string>
            {
                "<< /Type /Catalog /Pages 2 0 R >>",
                "<< /Type /Pages /Kids [" + string.Join(" ", pages.Select((p, i) => (4 + 2 * i) + " 0 R")) + "] /Count " + pages.Count + " >>",
                "<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica /Encoding /WinAnsiEncoding >>",
            };
            var enc = Encoding.GetEncoding(28591);
            for (int i = 0; i < pages.Count; i++)
            {
                var content = new StringBuilder("BT /F1 10 Tf 40 800 Td 12 TL\n");
                foreach (var l in pages[i]) content.Append('(').Append(Escape(l)).Append(") Tj T*\n");
                content.Append("ET");
                objects.Add("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 595 842] /Resources << /Font << /F1 3 0 R >> >> /Contents " + (5 + 2 * i) + " 0 R >>");
                objects.Add("<< /Length " + enc.GetByteCount(content.ToString()) + " >>\nstream\n" + content + "\nendstream");
            }
            using (var output = new MemoryStream())
            {
                void W(string text) { var b = enc.GetBytes(text); output.Write(b, 0, b.Length); }
                W("%PDF-1.4\n");
                var offsets = new List<long>();
                for (int i = 0; i < objects.Count; i++) { offsets.Add(output.Length); W((i + 1) + " 0 obj\n" + objects[i] + "\nendobj\n"); }
                long xref = output.Length;
                W("xref\n0 " + (objects.Count + 1) + "\n0000000000 65535 f \n");
                foreach (var o in offsets) W(o.ToString("D10") + " 00000 n \n");
                W("trailer\n<< /Size " + (objects.Count + 1) + " /Root 1 0 R >>\nstartxref\n" + xref + "\n%%EOF\n");
                File.WriteAllBytes(path, output.ToArray());
            }
        }

        static string Escape(string s)
        {
            var sb = new StringBuilder();
            foreach (var ch in s ?? "")
            {
                if (ch == '(' || ch == ')' || ch == '\\') sb.Append('\\').Append(ch);
                else if (ch >= 32) sb.Append(ch <= 255 ? ch : '?');
            }
            return sb.ToString();
        }
    }
}
