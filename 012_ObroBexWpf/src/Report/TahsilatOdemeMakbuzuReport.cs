using DevExpress.XtraReports.UI;
using static ObroBex.Report.RaporYardimci;

namespace ObroBex.Report
{
    /// <summary>
    /// Payment / collection receipt: title, receipt number, date, customer, amount taken, balances, note and who did it,
    /// all from parameters; xrPictureBox1 carries the header image of the settings.
    /// </summary>
    public class TahsilatOdemeMakbuzuReport : XtraReport
    {
        public XRPictureBox xrPictureBox1;

        public TahsilatOdemeMakbuzuReport()
        {
            foreach (var ad in new[] { "Baslik", "FisNo", "Tarih", "Musteri", "TahsilEdilen", "SonBakiye", "KalanBakiye", "Aciklama", "IslemYapanLabel", "Kasiyer" })
                Parametre(this, ad);
            xrPictureBox1 = new XRPictureBox { LocationFloat = new DevExpress.Utils.PointFloat(0F, 0F), SizeF = new System.Drawing.SizeF(250F, 60F) };
            var ust = new ReportHeaderBand { HeightF = 90F };
            ust.Controls.AddRange(new XRControl[] { xrPictureBox1, Etiket("?Baslik", 0F, 65F, 270F) });
            var detay = new DetailBand { HeightF = 150F };
            detay.Controls.AddRange(new XRControl[]
            {
                Etiket("?FisNo", 0F, 0F, 135F), Etiket("?Tarih", 135F, 0F, 135F),
                Etiket("?Musteri", 0F, 20F, 270F),
                Etiket("Tutar", 0F, 40F, 135F), Etiket("?TahsilEdilen", 135F, 40F, 135F),
                Etiket("Önceki Bakiye", 0F, 60F, 135F), Etiket("?SonBakiye", 135F, 60F, 135F),
                Etiket("Kalan Bakiye", 0F, 80F, 135F), Etiket("?KalanBakiye", 135F, 80F, 135F),
                Etiket("?Aciklama", 0F, 100F, 270F),
                Etiket("?IslemYapanLabel", 0F, 120F, 135F), Etiket("?Kasiyer", 135F, 120F, 135F),
            });
            Bantlar(this, ust, detay, new ReportFooterBand { HeightF = 10F });
        }
    }
}
