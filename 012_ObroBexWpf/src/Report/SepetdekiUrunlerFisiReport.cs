using DevExpress.XtraReports.UI;
using static ObroBex.Report.RaporYardimci;

namespace ObroBex.Report
{
    /// <summary>
    /// Sales receipt: header image, date/time, receipt number, cashier, customer and balance, one line per basket item
    /// (DataSource: List of ObroBex.DAL.Dto.SepetdekiUrunlerFisi), totals and the receipt note. lbl__iade_fisno carries
    /// the return-receipt banner; fis_ust_image the header image of the settings.
    /// </summary>
    public class SepetdekiUrunlerFisiReport : XtraReport
    {
        public XRPictureBox fis_ust_image;
        public XRLabel lbl__iade_fisno;

        public SepetdekiUrunlerFisiReport()
        {
            foreach (var ad in new[] { "Tarih", "Saat", "FisNo", "FisCode", "Kasiyer", "SatisDanismani", "Musteri", "MusteriBakiyesi", "AraTutar", "KdvTutar", "ToplamTutar", "Aciklama" })
                Parametre(this, ad);

            fis_ust_image = new XRPictureBox { LocationFloat = new DevExpress.Utils.PointFloat(0F, 0F), SizeF = new System.Drawing.SizeF(250F, 60F) };
            lbl__iade_fisno = Etiket("", 0F, 200F, 270F);
            var ust = new ReportHeaderBand { HeightF = 225F };
            ust.Controls.AddRange(new XRControl[]
            {
                fis_ust_image,
                Etiket("?Tarih", 0F, 65F, 135F), Etiket("?Saat", 135F, 65F, 135F),
                Etiket("?FisNo", 0F, 85F, 135F), Etiket("?FisCode", 135F, 85F, 135F),
                Etiket("?Kasiyer", 0F, 105F, 135F), Etiket("?SatisDanismani", 135F, 105F, 135F),
                Etiket("?Musteri", 0F, 125F, 270F),
                Etiket("?MusteriBakiyesi", 0F, 145F, 270F),
                Etiket("Ürün", 0F, 175F, 110F), Etiket("Adet", 110F, 175F, 40F), Etiket("Fiyat", 150F, 175F, 60F), Etiket("Tutar", 210F, 175F, 60F),
                lbl__iade_fisno,
            });
            var detay = new DetailBand { HeightF = 20F };
            detay.Controls.AddRange(new XRControl[]
            {
                Etiket("[UrunAdi]", 0F, 0F, 110F), Etiket("[Adet]", 110F, 0F, 40F), Etiket("[Fiyat]", 150F, 0F, 60F), Etiket("[Tutar]", 210F, 0F, 60F),
            });
            var alt = new ReportFooterBand { HeightF = 100F };
            alt.Controls.AddRange(new XRControl[]
            {
                Etiket("Ara Toplam", 0F, 0F, 135F), Etiket("?AraTutar", 135F, 0F, 135F),
                Etiket("KDV", 0F, 20F, 135F), Etiket("?KdvTutar", 135F, 20F, 135F),
                Etiket("TOPLAM", 0F, 40F, 135F), Etiket("?ToplamTutar", 135F, 40F, 135F),
                Etiket("?Aciklama", 0F, 70F, 270F),
            });
            Bantlar(this, ust, detay, alt);
        }
    }
}
