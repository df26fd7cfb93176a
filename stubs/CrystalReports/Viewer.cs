// Stand-in for Crystal Reports' CrystalDecisions.Windows.Forms namespace (CrystalReportViewer): a plain control that
// hands its parameter values to the report it shows and shows the report as plain text.
using System.Windows.Forms;
using CrystalDecisions.CrystalReports.Engine;
using CrystalDecisions.Shared;

namespace CrystalDecisions.Windows.Forms
{
    public enum ToolPanelViewType { None = 0, GroupTree = 1, ParameterPanel = 2 }

    public class CrystalReportViewer : UserControl
    {
        readonly TextBox text = new TextBox { Multiline = true, ReadOnly = true, Dock = DockStyle.Fill, ScrollBars = ScrollBars.Both };
        object reportSource;
        ParameterFields parameterFieldInfo;

        public CrystalReportViewer() { Controls.Add(text); }

        public int ActiveViewIndex { get; set; }
        public bool ShowGroupTreeButton { get; set; } = true;
        public bool ShowParameterPanelButton { get; set; } = true;
        public bool ShowRefreshButton { get; set; } = true;
        public bool ShowExportButton { get; set; } = true;
        public ToolPanelViewType ToolPanelView { get; set; }
        public TableLogOnInfos LogOnInfo { get; set; } = new TableLogOnInfos();

        /// <summary>Parameter values for the report shown; a report set later takes them too.</summary>
        public ParameterFields ParameterFieldInfo
        {
            get => parameterFieldInfo;
            set { parameterFieldInfo = value; ShowReport(); }
        }

        /// <summary>The report shown (a ReportDocument).</summary>
        public object ReportSource
        {
            get => reportSource;
            set { reportSource = value; ShowReport(); }
        }

        void ShowReport()
        {
            var doc = reportSource as ReportDocument;
            doc?.ApplyParameters(parameterFieldInfo);
            text.Lines = doc?.PlainLines() ?? new string[0];
        }
    }
}
