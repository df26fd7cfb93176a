/*
 * Rewrites an RDLC report definition so that each Value under a Textbox- or TextRun-named element
 * is replaced by the resource string keyed by its text, then returns the result as a rewound
 * in-memory stream.
 */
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

            foreach (var element in xdoc.DescendantNodes().OfType<XElement>().Where(element => element.Name.LocalName.Contains("Textbox") || element.Name.LocalName.Contains("TextRun")))
            {
                foreach (var valueElement in element.Elements().Where(child => child.Name.LocalName.Equals("Value")))
                {
                    // An empty or missing resource keeps the original text.
                    var value = Parameters.ResourceManager.GetString(valueElement.Value);
                    valueElement.SetValue(string.IsNullOrEmpty(value) ? valueElement.Value : value);
                }
            }

            var outStream = new MemoryStream();

            xdoc.Save(outStream, SaveOptions.None);
            outStream.Position = 0;
            return outStream;
        }
    }
}
