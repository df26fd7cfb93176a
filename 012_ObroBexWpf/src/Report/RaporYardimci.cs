using DevExpress.XtraReports.Parameters;
using DevExpress.XtraReports.UI;
using System.Drawing;

namespace ObroBex.Report
{
    /// <summary>Builds the plain bands, labels and parameters of the program's receipts and labels.</summary>
    internal static class RaporYardimci
    {
        /// <summary>A label at (x, y) of the given width whose text is the expression ([Field], ?Parameter or a literal).</summary>
        public static XRLabel Etiket(string ifade, float x, float y, float genislik, float yukseklik = 20F)
        {
            var label = new XRLabel
            {
                LocationFloat = new DevExpress.Utils.PointFloat(x, y),
                SizeF = new SizeF(genislik, yukseklik),
            };
            if (ifade.StartsWith("[") || ifade.StartsWith("?"))
                label.ExpressionBindings.Add(new ExpressionBinding("BeforePrint", "Text", ifade));
            else
                label.Text = ifade;
            return label;
        }

        /// <summary>Adds a string parameter (hidden: the caller sets its value) and returns it.</summary>
        public static Parameter Parametre(XtraReport rapor, string ad)
        {
            var p = new Parameter { Name = ad, Type = typeof(string), Visible = false, Value = "" };
            rapor.Parameters.Add(p);
            return p;
        }

        /// <summary>The report's bands: margins, a report header, a detail band (one per data row) and a report footer.</summary>
        public static void Bantlar(XtraReport rapor, Band ustBilgi, Band detay, Band altBilgi)
        {
            rapor.Bands.AddRange(new Band[] { new TopMarginBand { HeightF = 10F }, ustBilgi, detay, altBilgi, new BottomMarginBand { HeightF = 10F } });
            rapor.RequestParameters = false;
        }
    }
}
