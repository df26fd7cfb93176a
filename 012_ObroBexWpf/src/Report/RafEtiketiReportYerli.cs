using DevExpress.XtraReports.UI;
using static ObroBex.Report.RaporYardimci;

namespace ObroBex.Report
{
    /// <summary>
    /// Shelf label of one product (DataSource: the DPV_STOKLAR row): company, name, barcode, unit price (NETPRICE, per
    /// unit of weight for weighed products), unit, origin and the price-change date.
    /// </summary>
    public class RafEtiketiReportYerli : XtraReport
    {
        public RafEtiketiReportYerli()
        {
            Parametre(this, "FirmaAdi");
            Parametre(this, "FiyatDegisimTarihi");
            var ust = new ReportHeaderBand { HeightF = 20F };
            ust.Controls.Add(Etiket("?FirmaAdi", 0F, 0F, 270F));
            var detay = new DetailBand { HeightF = 100F };
            detay.Controls.AddRange(new XRControl[]
            {
                Etiket("[Name]", 0F, 0F, 270F),
                Etiket("[Barcode]", 0F, 20F, 270F),
                Etiket("[NETPRICE]", 0F, 40F, 135F), Etiket("[Unitname]", 135F, 40F, 135F),
                Etiket("[COUNTRYNAME]", 0F, 60F, 135F), Etiket("?FiyatDegisimTarihi", 135F, 60F, 135F),
            });
            Bantlar(this, ust, detay, new ReportFooterBand { HeightF = 10F });
        }
    }
}
