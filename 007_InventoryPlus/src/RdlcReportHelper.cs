using System.IO;
using System.Linq;
using System.Xml.Linq;

namespace InventoryPlus
{
    public static class RdlcReportHelper
    {
        public static Stream TranslateReport(Stream reportStream)
        {
            var xdoc = XDocument.Load(reportStream);

            foreach (var element in xdoc.DescendantNodes().OfType<XElement>().Where(element => element.Name.LocalName.Contains("Textbox") || element.Name.LocalName.Contains("Textrun")))
            {
                foreach (var attribute in element.Attributes().Where(attribute => attribute.Name.LocalName.Equals("Value")))
                {
                    var value = Parameters.ResourceManager.GetString(attribute.Value);
                    element.SetValue(string.IsNullOrEmpty(value) ? element.Value : value);
                }
            }

            var outStream = new MemoryStream();

            xdoc.Save(outStream, SaveOptions.None);
            outStream.Position = 0;
            return outStream;
        }
    }
}
