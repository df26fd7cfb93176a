// Part of the DevExpress XtraReports stand-in: report layouts (SaveLayout / LoadLayout). The stand-in keeps a
// layout as its own plain XML: the report's simple settings, parameters, calculated fields and the tree of
// bands and controls with their simple settings, expression bindings and summaries.
// Layouts written by the DevExpress designer itself cannot be read (an error names the file's root).
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Xml.Linq;
using DevExpress.Utils;
using DevExpress.XtraReports.Parameters;
using DevExpress.XtraReports.UI;

namespace DevExpress.XtraReports.Native
{
    internal static class LayoutSerializer
    {
        const string Root = "XtraReportsLayout";
        static readonly string[] Skipped = { "DataSource", "DataAdapter", "Parent", "Site", "Tag", "Report", "Band", "WidthF", "LeftF", "TopF" };

        public static void Save(XtraReport report, Stream stream)
        {
            var root = new XElement(Root);
            WriteSimple(report, root);
            root.Add(new XElement("Parameters", report.Parameters.Select(p => new XElement("Parameter",
                new XAttribute("Name", p.Name ?? ""), new XAttribute("Type", p.Type?.FullName ?? "System.String"),
                new XAttribute("Description", p.Description ?? ""), new XAttribute("Visible", p.Visible),
                p.Value == null ? null : new XAttribute("Value", Convert.ToString(p.Value, CultureInfo.InvariantCulture))))));
            root.Add(new XElement("CalculatedFields", report.CalculatedFields.Select(c => new XElement("Field",
                new XAttribute("Name", c.Name ?? ""), new XAttribute("Expression", c.Expression ?? ""), new XAttribute("DataMember", c.DataMember ?? "")))));
            foreach (var band in report.Bands) root.Add(WriteControl(band));
            new XDocument(root).Save(stream);
        }

        static XElement WriteControl(XRControl c)
        {
            var e = new XElement("Control", new XAttribute("Type", c.GetType().FullName));
            WriteSimple(c, e);
            e.Add(new XAttribute("X", c.LocationFloat.X.ToString(CultureInfo.InvariantCulture)), new XAttribute("Y", c.LocationFloat.Y.ToString(CultureInfo.InvariantCulture)),
                  new XAttribute("W", c.SizeF.Width.ToString(CultureInfo.InvariantCulture)), new XAttribute("H", c.HeightF.ToString(CultureInfo.InvariantCulture)));
            foreach (var b in c.ExpressionBindings)
                e.Add(new XElement("Binding", new XAttribute("Event", b.EventName ?? "BeforePrint"), new XAttribute("Property", b.PropertyName ?? ""), new XAttribute("Expression", b.Expression ?? "")));
            if (c is XRLabel l && l.Summary != null)
                e.Add(new XElement("Summary", new XAttribute("Running", l.Summary.Running)));
            foreach (XRControl child in c.Controls) e.Add(WriteControl(child));
            return e;
        }

        static IEnumerable<PropertyInfo> SimpleProperties(Type t) =>
            t.GetProperties(BindingFlags.Public | BindingFlags.Instance)
             .Where(p => p.CanRead && p.CanWrite && p.GetSetMethod() != null && p.GetIndexParameters().Length == 0 && !Skipped.Contains(p.Name)
                         && (p.PropertyType == typeof(string) || p.PropertyType.IsPrimitive || p.PropertyType == typeof(decimal) || p.PropertyType.IsEnum));

        static void WriteSimple(object o, XElement e)
        {
            foreach (var p in SimpleProperties(o.GetType()))
            {
                var v = p.GetValue(o);
                if (v != null) e.Add(new XAttribute(p.Name, Convert.ToString(v, CultureInfo.InvariantCulture)));
            }
        }

        static void ReadSimple(object o, XElement e)
        {
            foreach (var p in SimpleProperties(o.GetType()))
            {
                var a = e.Attribute(p.Name);
                if (a == null) continue;
                object v = p.PropertyType.IsEnum ? Enum.Parse(p.PropertyType, a.Value) : Convert.ChangeType(a.Value, p.PropertyType, CultureInfo.InvariantCulture);
                p.SetValue(o, v);
            }
        }

        static float F(XElement e, string name) => float.Parse((string)e.Attribute(name) ?? "0", CultureInfo.InvariantCulture);

        public static void Load(XtraReport report, Stream stream)
        {
            var doc = XDocument.Load(stream);
            if (doc.Root == null || doc.Root.Name.LocalName != Root)
                throw new InvalidDataException("Not a report layout of this stand-in (root element '" + doc.Root?.Name.LocalName + "').");
            var root = doc.Root;
            report.Bands.Clear();
            report.Parameters.Clear();
            report.CalculatedFields.Clear();
            ReadSimple(report, root);
            foreach (var p in root.Element("Parameters")?.Elements("Parameter") ?? Enumerable.Empty<XElement>())
            {
                var type = Type.GetType((string)p.Attribute("Type") ?? "System.String") ?? typeof(string);
                var param = new Parameter { Name = (string)p.Attribute("Name"), Type = type, Description = (string)p.Attribute("Description"), Visible = (bool?)p.Attribute("Visible") ?? true };
                if (p.Attribute("Value") != null) param.ValueInfo = (string)p.Attribute("Value");
                report.Parameters.Add(param);
            }
            foreach (var f in root.Element("CalculatedFields")?.Elements("Field") ?? Enumerable.Empty<XElement>())
                report.CalculatedFields.Add(new CalculatedField { Name = (string)f.Attribute("Name"), Expression = (string)f.Attribute("Expression"), DataMember = (string)f.Attribute("DataMember") });
            foreach (var c in root.Elements("Control")) Attach(report, ReadControl(c));
        }

        static XRControl ReadControl(XElement e)
        {
            var type = typeof(XRControl).Assembly.GetType((string)e.Attribute("Type"));
            if (type == null || !typeof(XRControl).IsAssignableFrom(type)) throw new InvalidDataException("Unknown report control type " + (string)e.Attribute("Type"));
            var c = (XRControl)Activator.CreateInstance(type);
            ReadSimple(c, e);
            c.LocationFloat = new PointFloat(F(e, "X"), F(e, "Y"));
            c.SizeF = new System.Drawing.SizeF(F(e, "W"), F(e, "H"));
            c.HeightF = F(e, "H");
            foreach (var b in e.Elements("Binding"))
                c.ExpressionBindings.Add(new ExpressionBinding((string)b.Attribute("Event"), (string)b.Attribute("Property"), (string)b.Attribute("Expression")));
            var s = e.Element("Summary");
            if (s != null && c is XRLabel l)
                l.Summary = new XRSummary { Running = (SummaryRunning)Enum.Parse(typeof(SummaryRunning), (string)s.Attribute("Running")) };
            foreach (var child in e.Elements("Control")) Attach(c, ReadControl(child));
            return c;
        }

        static void Attach(XRControl parent, XRControl child)
        {
            if (parent is XtraReportBase rb && child is Band band) rb.Bands.Add(band);
            else if (parent is XRTable t && child is XRTableRow row) t.Rows.Add(row);
            else if (parent is XRTableRow r && child is XRTableCell cell) r.Cells.Add(cell);
            else parent.Controls.Add(child);
        }
    }
}

namespace DevExpress.XtraReports.UI
{
    using DevExpress.XtraReports.Native;

    public partial class XtraReport
    {
        public void SaveLayout(Stream stream) => LayoutSerializer.Save(this, stream);
        public void SaveLayout(string path) { using (var fs = File.Create(path)) SaveLayout(fs); }
        public void SaveLayoutToXml(Stream stream) => SaveLayout(stream);
        public void SaveLayoutToXml(string path) => SaveLayout(path);
        public void LoadLayout(Stream stream) => LayoutSerializer.Load(this, stream);
        public void LoadLayout(string path) { using (var fs = File.OpenRead(path)) LoadLayout(fs); }
        public void LoadLayoutFromXml(Stream stream) => LoadLayout(stream);
        public void LoadLayoutFromXml(Stream stream, bool ignoreErrors) => LoadLayout(stream);
        public void LoadLayoutFromXml(string path) => LoadLayout(path);
        public static XtraReport FromStream(Stream stream, bool loadState) { var r = new XtraReport(); r.LoadLayout(stream); return r; }
        public static XtraReport FromFile(string path, bool loadState) { var r = new XtraReport(); r.LoadLayout(path); return r; }
    }
}
