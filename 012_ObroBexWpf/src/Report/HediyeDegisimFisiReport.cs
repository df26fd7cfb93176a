using DevExpress.XtraReports.UI;
using static ObroBex.Report.RaporYardimci;

namespace ObroBex.Report
{
    /// <summary>Exchange receipt of one sold item (no price; restaurant and order screens): product, barcode, date/time and cashier, from parameters.</summary>
    public class HediyeDegisimFisiReport : XtraReport
    {
        public HediyeDegisimFisiReport()
        {
            foreach (var ad in new[] { "UrunAdi", "Barcode1", "Tarih", "Saat", "Kasiyer" }) Parametre(this, ad);
            var ust = new ReportHeaderBand { HeightF = 30F };
            ust.Controls.Add(Etiket("DEĞİŞİM FİŞİ", 0F, 0F, 270F));
            var detay = new DetailBand { HeightF = 100F };
            detay.Controls.AddRange(new XRControl[]
            {
                Etiket("?UrunAdi", 0F, 0F, 270F), Etiket("?Barcode1", 0F, 20F, 270F),
                Etiket("?Tarih", 0F, 40F, 135F), Etiket("?Saat", 135F, 40F, 135F), Etiket("?Kasiyer", 0F, 60F, 270F),
            });
            Bantlar(this, ust, detay, new ReportFooterBand { HeightF = 10F });
        }
    }
}
