// Stand-in for DevExpress.XtraReports.ReportGeneration.ReportGenerator: a designer component forms hold.
using System.ComponentModel;

namespace DevExpress.XtraReports.ReportGeneration
{
    public class ReportGenerator : Component
    {
        public ReportGenerator() { }
        public ReportGenerator(IContainer container) { container?.Add(this); }
    }
}
