// Stand-in for Crystal Reports' CrystalDecisions.Shared namespace (connection and log-on info, parameter fields and
// values, print and export options): plain holders of the values SelvaVan sets.
using System;
using System.Collections;
using System.Collections.Generic;

namespace CrystalDecisions.Shared
{
    /// <summary>Where a report's tables connect to.</summary>
    public class ConnectionInfo
    {
        public string ServerName { get; set; } = "";
        public string DatabaseName { get; set; } = "";
        public string UserID { get; set; } = "";
        public string Password { get; set; } = "";
    }

    /// <summary>The log-on of one table.</summary>
    public class TableLogOnInfo
    {
        public ConnectionInfo ConnectionInfo { get; set; } = new ConnectionInfo();
    }

    /// <summary>The log-ons of a report's tables.</summary>
    public class TableLogOnInfos : IEnumerable
    {
        readonly List<TableLogOnInfo> items = new List<TableLogOnInfo>();
        public void Add(TableLogOnInfo info) => items.Add(info);
        public IEnumerator GetEnumerator() => items.GetEnumerator();
    }

    /// <summary>A parameter field of a report.</summary>
    public interface IParameterField
    {
        string ParameterFieldName { get; }
        ParameterValues CurrentValues { get; }
    }

    /// <summary>A value given to a parameter.</summary>
    public abstract class ParameterValue { }

    /// <summary>A single value given to a parameter.</summary>
    public class ParameterDiscreteValue : ParameterValue
    {
        public object Value { get; set; }
    }

    /// <summary>The values of one parameter.</summary>
    public class ParameterValues : IEnumerable
    {
        readonly List<ParameterValue> items = new List<ParameterValue>();
        public int Count => items.Count;
        public ParameterValue this[int index] => items[index];
        public void Add(ParameterValue value) => items.Add(value);
        public IEnumerator GetEnumerator() => items.GetEnumerator();
    }

    /// <summary>A parameter with its name and current values, as given to a viewer.</summary>
    public class ParameterField : IParameterField
    {
        public string ParameterFieldName { get; set; } = "";
        public ParameterValues CurrentValues { get; } = new ParameterValues();
    }

    /// <summary>The parameters handed to a viewer.</summary>
    public class ParameterFields : IEnumerable
    {
        readonly List<ParameterField> items = new List<ParameterField>();
        public int Count => items.Count;
        public void Add(ParameterField field) => items.Add(field);
        public IEnumerator GetEnumerator() => items.GetEnumerator();
    }

    public enum PaperOrientation { DefaultPaperOrientation = 0, Portrait = 1, Landscape = 2 }

    /// <summary>Paper sizes by their printer paper number (the code casts a printer's raw paper number to it).</summary>
    public enum PaperSize { DefaultPaperSize = 0 }

    public enum ExportDestinationType { NoDestination = 0, DiskFile = 1 }

    public enum ExportFormatType { NoFormat = 0, PortableDocFormat = 5 }

    /// <summary>The file an export goes to.</summary>
    public class DiskFileDestinationOptions
    {
        public string DiskFileName { get; set; } = "";
    }

    /// <summary>PDF, RTF and Word export settings (none are used).</summary>
    public class PdfRtfWordFormatOptions { }

    /// <summary>Where and in which format a report exports.</summary>
    public class ExportOptions
    {
        public ExportDestinationType ExportDestinationType { get; set; }
        public ExportFormatType ExportFormatType { get; set; }
        public object DestinationOptions { get; set; }
        public object FormatOptions { get; set; }
    }

    /// <summary>The request a cached report is made for.</summary>
    public class RequestContext { }
}
