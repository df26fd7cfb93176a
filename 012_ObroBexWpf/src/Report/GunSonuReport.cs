using DevExpress.XtraReports.UI;
using static ObroBex.Report.RaporYardimci;

namespace ObroBex.Report
{
    /// <summary>Day-end report: the date range and one line per payment type with its amount (DataSource: GunSonuReportDto).</summary>
    public class GunSonuReport : XtraReport
    {
        public GunSonuReport()
        {
            Parametre(this, "Tarih1");
            Parametre(this, "Tarih2");
            var ust = new ReportHeaderBand { HeightF = 50F };
            ust.Controls.AddRange(new XRControl[] { Etiket("GÜN SONU RAPORU", 0F, 0F, 270F), Etiket("?Tarih1", 0F, 20F, 135F), Etiket("?Tarih2", 135F, 20F, 135F) });
            var detay = new DetailBand { HeightF = 20F };
            detay.Controls.AddRange(new XRControl[] { Etiket("[OdemeAdi]", 0F, 0F, 170F), Etiket("[TUTAR]", 170F, 0F, 100F) });
            Bantlar(this, ust, detay, new ReportFooterBand { HeightF = 10F });
        }
    }
}
