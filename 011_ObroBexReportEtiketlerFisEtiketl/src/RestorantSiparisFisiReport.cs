/*
 * Defines a DevExpress report for a narrow receipt page. The report header shows a logo, shop
 * details, receipt number, date, table and cashier. A page header carries column titles, and the
 * detail band prints one row per data-source record from the fields UrunAdi, Adet, Fiyat and
 * Tutar. A footer shows the subtotal, KDV and grand total. Header and footer texts come from ten
 * string parameters bound through BeforePrint expressions, while detail rows come from the data
 * source the caller assigns.
 */
using DevExpress.XtraReports.UI;
using System;
using System.Drawing;
using System.Drawing.Printing;

namespace ObroBex.Report.Etiketler.FisEtiketleri
{
    /// <summary>
    /// 80mm Restorant Sipariş Fişi Raporu
    /// </summary>
    public class RestorantSiparisFisiReport : DevExpress.XtraReports.UI.XtraReport
    {
        private DevExpress.XtraReports.UI.TopMarginBand TopMargin;
        private DevExpress.XtraReports.UI.BottomMarginBand BottomMargin;
        private DevExpress.XtraReports.UI.DetailBand Detail;
        private DevExpress.XtraReports.UI.ReportHeaderBand ReportHeader;
        private DevExpress.XtraReports.UI.ReportFooterBand ReportFooter;
        private DevExpress.XtraReports.UI.PageHeaderBand PageHeader;
        private DevExpress.XtraReports.UI.PageFooterBand PageFooter;
        /// <summary>
        /// This is the only public control, so callers set the logo image here; ZoomImage scales it
        /// to fit the 60×60 box.
        /// </summary>
        public DevExpress.XtraReports.UI.XRPictureBox xrPictureBoxLogo;
        private DevExpress.XtraReports.UI.XRLabel xrLabelFirmaAdi;
        private DevExpress.XtraReports.UI.XRLabel xrLabelAdres;
        private DevExpress.XtraReports.UI.XRLabel xrLabelTelefon;
        private DevExpress.XtraReports.UI.XRLabel xrLabelFisNo;
        private DevExpress.XtraReports.UI.XRLabel xrLabelTarih;
        private DevExpress.XtraReports.UI.XRLabel xrLabelMasaBilgisi;
        private DevExpress.XtraReports.UI.XRLabel xrLabelKasiyer;
        private DevExpress.XtraReports.UI.XRLabel xrLabelUrunHeader;
        private DevExpress.XtraReports.UI.XRLabel xrLabelMiktarHeader;
        private DevExpress.XtraReports.UI.XRLabel xrLabelFiyatHeader;
        private DevExpress.XtraReports.UI.XRLabel xrLabelTutarHeader;
        private DevExpress.XtraReports.UI.XRLabel xrLabelUrunAdi;
        private DevExpress.XtraReports.UI.XRLabel xrLabelMiktar;
        private DevExpress.XtraReports.UI.XRLabel xrLabelBirimFiyat;
        private DevExpress.XtraReports.UI.XRLabel xrLabelTutar;
        private DevExpress.XtraReports.UI.XRLabel xrLabelAraToplam;
        private DevExpress.XtraReports.UI.XRLabel xrLabelKdvToplam;
        private DevExpress.XtraReports.UI.XRLabel xrLabelGenelToplam;
        private DevExpress.XtraReports.UI.XRLine xrLine1;
        private DevExpress.XtraReports.UI.XRLine xrLine2;
        private DevExpress.XtraReports.UI.XRLine xrLine3;
        /// <summary>
        /// All parameters are typed as string, so totals print exactly as passed in and any number
        /// formatting happens before assignment. Only paramFisNo has a default value ("0001").
        /// </summary>
        private DevExpress.XtraReports.Parameters.Parameter paramFisNo;
        private DevExpress.XtraReports.Parameters.Parameter paramTarih;
        private DevExpress.XtraReports.Parameters.Parameter paramMasaBilgisi;
        private DevExpress.XtraReports.Parameters.Parameter paramKasiyer;
        private DevExpress.XtraReports.Parameters.Parameter paramAraToplam;
        private DevExpress.XtraReports.Parameters.Parameter paramKdvToplam;
        private DevExpress.XtraReports.Parameters.Parameter paramGenelToplam;
        private DevExpress.XtraReports.Parameters.Parameter paramFirmaAdi;
        private DevExpress.XtraReports.Parameters.Parameter paramAdres;
        private DevExpress.XtraReports.Parameters.Parameter paramTelefon;

        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Bands, labels and parameters stay null until InitializeComponent runs here.
        /// </summary>
        public RestorantSiparisFisiReport()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Release unmanaged resources and optionally release managed resources.
        /// </summary>
        /// <param name="disposing">true to release both managed and unmanaged resources; false to release only unmanaged resources.</param>
        protected override void Dispose(bool disposing)
        {
            // The container is disposed only when it was assigned, so a null container is skipped
            // without error.
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Designer generated code

        /// <summary>
        /// Detail labels share their x positions and widths with the matching page-header titles
        /// (10, 135, 180, 235), so the columns line up. Footer expressions prefix a literal to a
        /// parameter, so a paramGenelToplam of "125,50" prints "GENEL TOPLAM: 125,50".
        /// </summary>
        private void InitializeComponent()
        {
            DevExpress.XtraReports.UI.XRSummary xrSummary1 = new DevExpress.XtraReports.UI.XRSummary();
            this.TopMargin = new DevExpress.XtraReports.UI.TopMarginBand();
            this.BottomMargin = new DevExpress.XtraReports.UI.BottomMarginBand();
            this.Detail = new DevExpress.XtraReports.UI.DetailBand();
            this.ReportHeader = new DevExpress.XtraReports.UI.ReportHeaderBand();
            this.ReportFooter = new DevExpress.XtraReports.UI.ReportFooterBand();
            this.PageHeader = new DevExpress.XtraReports.UI.PageHeaderBand();
            this.PageFooter = new DevExpress.XtraReports.UI.PageFooterBand();
            this.xrPictureBoxLogo = new DevExpress.XtraReports.UI.XRPictureBox();
            this.xrLabelFirmaAdi = new DevExpress.XtraReports.UI.XRLabel();
            this.xrLabelAdres = new DevExpress.XtraReports.UI.XRLabel();
            this.xrLabelTelefon = new DevExpress.XtraReports.UI.XRLabel();
            this.xrLabelFisNo = new DevExpress.XtraReports.UI.XRLabel();
            this.xrLabelTarih = new DevExpress.XtraReports.UI.XRLabel();
            this.xrLabelMasaBilgisi = new DevExpress.XtraReports.UI.XRLabel();
            this.xrLabelKasiyer = new DevExpress.XtraReports.UI.XRLabel();
            this.xrLabelUrunHeader = new DevExpress.XtraReports.UI.XRLabel();
            this.xrLabelMiktarHeader = new DevExpress.XtraReports.UI.XRLabel();
            this.xrLabelFiyatHeader = new DevExpress.XtraReports.UI.XRLabel();
            this.xrLabelTutarHeader = new DevExpress.XtraReports.UI.XRLabel();
            this.xrLabelUrunAdi = new DevExpress.XtraReports.UI.XRLabel();
            this.xrLabelMiktar = new DevExpress.XtraReports.UI.XRLabel();
            this.xrLabelBirimFiyat = new DevExpress.XtraReports.UI.XRLabel();
            this.xrLabelTutar = new DevExpress.XtraReports.UI.XRLabel();
            this.xrLabelAraToplam = new DevExpress.XtraReports.UI.XRLabel();
            this.xrLabelKdvToplam = new DevExpress.XtraReports.UI.XRLabel();
            this.xrLabelGenelToplam = new DevExpress.XtraReports.UI.XRLabel();
            this.xrLine1 = new DevExpress.XtraReports.UI.XRLine();
            this.xrLine2 = new DevExpress.XtraReports.UI.XRLine();
            this.xrLine3 = new DevExpress.XtraReports.UI.XRLine();
            this.paramFisNo = new DevExpress.XtraReports.Parameters.Parameter();
            this.paramTarih = new DevExpress.XtraReports.Parameters.Parameter();
            this.paramMasaBilgisi = new DevExpress.XtraReports.Parameters.Parameter();
            this.paramKasiyer = new DevExpress.XtraReports.Parameters.Parameter();
            this.paramAraToplam = new DevExpress.XtraReports.Parameters.Parameter();
            this.paramKdvToplam = new DevExpress.XtraReports.Parameters.Parameter();
            this.paramGenelToplam = new DevExpress.XtraReports.Parameters.Parameter();
            this.paramFirmaAdi = new DevExpress.XtraReports.Parameters.Parameter();
            this.paramAdres = new DevExpress.XtraReports.Parameters.Parameter();
            this.paramTelefon = new DevExpress.XtraReports.Parameters.Parameter();
            ((System.ComponentModel.ISupportInitialize)(this)).BeginInit();
            
            // 
            // TopMargin
            // 
            this.TopMargin.HeightF = 20F;
            this.TopMargin.Name = "TopMargin";

            // 
            // BottomMargin
            // 
            this.BottomMargin.HeightF = 20F;
            this.BottomMargin.Name = "BottomMargin";

            // 
            // Detail
            // 
            this.Detail.Controls.AddRange(new DevExpress.XtraReports.UI.XRControl[] {
            this.xrLabelUrunAdi,
            this.xrLabelMiktar,
            this.xrLabelBirimFiyat,
            this.xrLabelTutar});
            this.Detail.HeightF = 25F;
            this.Detail.Name = "Detail";

            // 
            // ReportHeader
            // 
            this.ReportHeader.Controls.AddRange(new DevExpress.XtraReports.UI.XRControl[] {
            this.xrPictureBoxLogo,
            this.xrLabelFirmaAdi,
            this.xrLabelAdres,
            this.xrLabelTelefon,
            this.xrLine1,
            this.xrLabelFisNo,
            this.xrLabelTarih,
            this.xrLabelMasaBilgisi,
            this.xrLabelKasiyer,
            this.xrLine2});
            this.ReportHeader.HeightF = 180F;
            this.ReportHeader.Name = "ReportHeader";

            // 
            // ReportFooter
            // 
            this.ReportFooter.Controls.AddRange(new DevExpress.XtraReports.UI.XRControl[] {
            this.xrLine3,
            this.xrLabelAraToplam,
            this.xrLabelKdvToplam,
            this.xrLabelGenelToplam});
            this.ReportFooter.HeightF = 100F;
            this.ReportFooter.Name = "ReportFooter";

            // 
            // PageHeader
            // 
            this.PageHeader.Controls.AddRange(new DevExpress.XtraReports.UI.XRControl[] {
            this.xrLabelUrunHeader,
            this.xrLabelMiktarHeader,
            this.xrLabelFiyatHeader,
            this.xrLabelTutarHeader});
            this.PageHeader.HeightF = 30F;
            this.PageHeader.Name = "PageHeader";

            // 
            // PageFooter
            // 
            this.PageFooter.HeightF = 30F;
            this.PageFooter.Name = "PageFooter";

            // 
            // xrPictureBoxLogo
            // 
            this.xrPictureBoxLogo.LocationFloat = new DevExpress.Utils.PointFloat(10F, 10F);
            this.xrPictureBoxLogo.Name = "xrPictureBoxLogo";
            this.xrPictureBoxLogo.SizeF = new System.Drawing.SizeF(60F, 60F);
            this.xrPictureBoxLogo.Sizing = DevExpress.XtraPrinting.ImageSizeMode.ZoomImage;

            // 
            // xrLabelFirmaAdi
            // 
            this.xrLabelFirmaAdi.Font = new Font("Arial", 12F, FontStyle.Bold);
            this.xrLabelFirmaAdi.LocationFloat = new DevExpress.Utils.PointFloat(80F, 10F);
            this.xrLabelFirmaAdi.Name = "xrLabelFirmaAdi";
            this.xrLabelFirmaAdi.SizeF = new System.Drawing.SizeF(200F, 20F);
            this.xrLabelFirmaAdi.Text = "xrLabelFirmaAdi";
            this.xrLabelFirmaAdi.ExpressionBindings.AddRange(new DevExpress.XtraReports.UI.ExpressionBinding[] {
            new DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "?paramFirmaAdi")});

            // 
            // xrLabelAdres
            // 
            this.xrLabelAdres.Font = new Font("Arial", 8F);
            this.xrLabelAdres.LocationFloat = new DevExpress.Utils.PointFloat(80F, 30F);
            this.xrLabelAdres.Name = "xrLabelAdres";
            this.xrLabelAdres.SizeF = new System.Drawing.SizeF(200F, 15F);
            this.xrLabelAdres.Text = "xrLabelAdres";
            this.xrLabelAdres.ExpressionBindings.AddRange(new DevExpress.XtraReports.UI.ExpressionBinding[] {
            new DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "?paramAdres")});

            // 
            // xrLabelTelefon
            // 
            this.xrLabelTelefon.Font = new Font("Arial", 8F);
            this.xrLabelTelefon.LocationFloat = new DevExpress.Utils.PointFloat(80F, 45F);
            this.xrLabelTelefon.Name = "xrLabelTelefon";
            this.xrLabelTelefon.SizeF = new System.Drawing.SizeF(200F, 15F);
            this.xrLabelTelefon.Text = "xrLabelTelefon";
            this.xrLabelTelefon.ExpressionBindings.AddRange(new DevExpress.XtraReports.UI.ExpressionBinding[] {
            new DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "?paramTelefon")});

            // 
            // xrLine1
            // 
            this.xrLine1.LocationFloat = new DevExpress.Utils.PointFloat(10F, 75F);
            this.xrLine1.Name = "xrLine1";
            this.xrLine1.SizeF = new System.Drawing.SizeF(270F, 2F);

            // 
            // xrLabelFisNo
            // 
            this.xrLabelFisNo.Font = new Font("Arial", 9F, FontStyle.Bold);
            this.xrLabelFisNo.LocationFloat = new DevExpress.Utils.PointFloat(10F, 85F);
            this.xrLabelFisNo.Name = "xrLabelFisNo";
            this.xrLabelFisNo.SizeF = new System.Drawing.SizeF(270F, 20F);
            this.xrLabelFisNo.Text = "xrLabelFisNo";
            this.xrLabelFisNo.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter;
            this.xrLabelFisNo.ExpressionBindings.AddRange(new DevExpress.XtraReports.UI.ExpressionBinding[] {
            new DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "?paramFisNo")});

            // 
            // xrLabelTarih
            // 
            this.xrLabelTarih.Font = new Font("Arial", 8F);
            this.xrLabelTarih.LocationFloat = new DevExpress.Utils.PointFloat(10F, 110F);
            this.xrLabelTarih.Name = "xrLabelTarih";
            this.xrLabelTarih.SizeF = new System.Drawing.SizeF(130F, 15F);
            this.xrLabelTarih.Text = "xrLabelTarih";
            this.xrLabelTarih.ExpressionBindings.AddRange(new DevExpress.XtraReports.UI.ExpressionBinding[] {
            new DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "?paramTarih")});

            // 
            // xrLabelMasaBilgisi
            // 
            this.xrLabelMasaBilgisi.Font = new Font("Arial", 8F, FontStyle.Bold);
            this.xrLabelMasaBilgisi.LocationFloat = new DevExpress.Utils.PointFloat(150F, 110F);
            this.xrLabelMasaBilgisi.Name = "xrLabelMasaBilgisi";
            this.xrLabelMasaBilgisi.SizeF = new System.Drawing.SizeF(130F, 15F);
            this.xrLabelMasaBilgisi.Text = "xrLabelMasaBilgisi";
            this.xrLabelMasaBilgisi.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight;
            this.xrLabelMasaBilgisi.ExpressionBindings.AddRange(new DevExpress.XtraReports.UI.ExpressionBinding[] {
            new DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "?paramMasaBilgisi")});

            // 
            // xrLabelKasiyer
            // 
            this.xrLabelKasiyer.Font = new Font("Arial", 8F);
            this.xrLabelKasiyer.LocationFloat = new DevExpress.Utils.PointFloat(10F, 130F);
            this.xrLabelKasiyer.Name = "xrLabelKasiyer";
            this.xrLabelKasiyer.SizeF = new System.Drawing.SizeF(270F, 15F);
            this.xrLabelKasiyer.Text = "xrLabelKasiyer";
            this.xrLabelKasiyer.ExpressionBindings.AddRange(new DevExpress.XtraReports.UI.ExpressionBinding[] {
            new DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "?paramKasiyer")});

            // 
            // xrLine2
            // 
            this.xrLine2.LocationFloat = new DevExpress.Utils.PointFloat(10F, 155F);
            this.xrLine2.Name = "xrLine2";
            this.xrLine2.SizeF = new System.Drawing.SizeF(270F, 2F);

            // 
            // xrLabelUrunHeader
            // 
            this.xrLabelUrunHeader.Font = new Font("Arial", 8F, FontStyle.Bold);
            this.xrLabelUrunHeader.LocationFloat = new DevExpress.Utils.PointFloat(10F, 5F);
            this.xrLabelUrunHeader.Name = "xrLabelUrunHeader";
            this.xrLabelUrunHeader.SizeF = new System.Drawing.SizeF(120F, 20F);
            this.xrLabelUrunHeader.Text = "ÜRÜN";

            // 
            // xrLabelMiktarHeader
            // 
            this.xrLabelMiktarHeader.Font = new Font("Arial", 8F, FontStyle.Bold);
            this.xrLabelMiktarHeader.LocationFloat = new DevExpress.Utils.PointFloat(135F, 5F);
            this.xrLabelMiktarHeader.Name = "xrLabelMiktarHeader";
            this.xrLabelMiktarHeader.SizeF = new System.Drawing.SizeF(40F, 20F);
            this.xrLabelMiktarHeader.Text = "ADET";
            this.xrLabelMiktarHeader.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter;

            // 
            // xrLabelFiyatHeader
            // 
            this.xrLabelFiyatHeader.Font = new Font("Arial", 8F, FontStyle.Bold);
            this.xrLabelFiyatHeader.LocationFloat = new DevExpress.Utils.PointFloat(180F, 5F);
            this.xrLabelFiyatHeader.Name = "xrLabelFiyatHeader";
            this.xrLabelFiyatHeader.SizeF = new System.Drawing.SizeF(50F, 20F);
            this.xrLabelFiyatHeader.Text = "FİYAT";
            this.xrLabelFiyatHeader.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight;

            // 
            // xrLabelTutarHeader
            // 
            this.xrLabelTutarHeader.Font = new Font("Arial", 8F, FontStyle.Bold);
            this.xrLabelTutarHeader.LocationFloat = new DevExpress.Utils.PointFloat(235F, 5F);
            this.xrLabelTutarHeader.Name = "xrLabelTutarHeader";
            this.xrLabelTutarHeader.SizeF = new System.Drawing.SizeF(45F, 20F);
            this.xrLabelTutarHeader.Text = "TUTAR";
            this.xrLabelTutarHeader.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight;

            // 
            // xrLabelUrunAdi
            // 
            this.xrLabelUrunAdi.Font = new Font("Arial", 8F);
            this.xrLabelUrunAdi.LocationFloat = new DevExpress.Utils.PointFloat(10F, 2F);
            this.xrLabelUrunAdi.Name = "xrLabelUrunAdi";
            this.xrLabelUrunAdi.SizeF = new System.Drawing.SizeF(120F, 20F);
            this.xrLabelUrunAdi.Text = "xrLabelUrunAdi";
            this.xrLabelUrunAdi.ExpressionBindings.AddRange(new DevExpress.XtraReports.UI.ExpressionBinding[] {
            new DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[UrunAdi]")});

            // 
            // xrLabelMiktar
            // 
            this.xrLabelMiktar.Font = new Font("Arial", 8F);
            this.xrLabelMiktar.LocationFloat = new DevExpress.Utils.PointFloat(135F, 2F);
            this.xrLabelMiktar.Name = "xrLabelMiktar";
            this.xrLabelMiktar.SizeF = new System.Drawing.SizeF(40F, 20F);
            this.xrLabelMiktar.Text = "xrLabelMiktar";
            this.xrLabelMiktar.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter;
            this.xrLabelMiktar.ExpressionBindings.AddRange(new DevExpress.XtraReports.UI.ExpressionBinding[] {
            new DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Adet]")});

            // 
            // xrLabelBirimFiyat
            // 
            this.xrLabelBirimFiyat.Font = new Font("Arial", 8F);
            this.xrLabelBirimFiyat.LocationFloat = new DevExpress.Utils.PointFloat(180F, 2F);
            this.xrLabelBirimFiyat.Name = "xrLabelBirimFiyat";
            this.xrLabelBirimFiyat.SizeF = new System.Drawing.SizeF(50F, 20F);
            this.xrLabelBirimFiyat.Text = "xrLabelBirimFiyat";
            this.xrLabelBirimFiyat.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight;
            this.xrLabelBirimFiyat.ExpressionBindings.AddRange(new DevExpress.XtraReports.UI.ExpressionBinding[] {
            new DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Fiyat]")});

            // 
            // xrLabelTutar
            // 
            this.xrLabelTutar.Font = new Font("Arial", 8F);
            this.xrLabelTutar.LocationFloat = new DevExpress.Utils.PointFloat(235F, 2F);
            this.xrLabelTutar.Name = "xrLabelTutar";
            this.xrLabelTutar.SizeF = new System.Drawing.SizeF(45F, 20F);
            this.xrLabelTutar.Text = "xrLabelTutar";
            this.xrLabelTutar.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopRight;
            this.xrLabelTutar.ExpressionBindings.AddRange(new DevExpress.XtraReports.UI.ExpressionBinding[] {
            new DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "[Tutar]")});

            // 
            // xrLine3
            // 
            this.xrLine3.LocationFloat = new DevExpress.Utils.PointFloat(10F, 10F);
            this.xrLine3.Name = "xrLine3";
            this.xrLine3.SizeF = new System.Drawing.SizeF(270F, 2F);

            // 
            // xrLabelAraToplam
            // 
            this.xrLabelAraToplam.Font = new Font("Arial", 8F);
            this.xrLabelAraToplam.LocationFloat = new DevExpress.Utils.PointFloat(10F, 20F);
            this.xrLabelAraToplam.Name = "xrLabelAraToplam";
            this.xrLabelAraToplam.SizeF = new System.Drawing.SizeF(270F, 15F);
            this.xrLabelAraToplam.Text = "xrLabelAraToplam";
            this.xrLabelAraToplam.ExpressionBindings.AddRange(new DevExpress.XtraReports.UI.ExpressionBinding[] {
            new DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "'Ara Toplam: ' + ?paramAraToplam")});

            // 
            // xrLabelKdvToplam
            // 
            this.xrLabelKdvToplam.Font = new Font("Arial", 8F);
            this.xrLabelKdvToplam.LocationFloat = new DevExpress.Utils.PointFloat(10F, 40F);
            this.xrLabelKdvToplam.Name = "xrLabelKdvToplam";
            this.xrLabelKdvToplam.SizeF = new System.Drawing.SizeF(270F, 15F);
            this.xrLabelKdvToplam.Text = "xrLabelKdvToplam";
            this.xrLabelKdvToplam.ExpressionBindings.AddRange(new DevExpress.XtraReports.UI.ExpressionBinding[] {
            new DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "'KDV Toplamı: ' + ?paramKdvToplam")});

            // 
            // xrLabelGenelToplam
            // 
            this.xrLabelGenelToplam.Font = new Font("Arial", 10F, FontStyle.Bold);
            this.xrLabelGenelToplam.LocationFloat = new DevExpress.Utils.PointFloat(10F, 60F);
            this.xrLabelGenelToplam.Name = "xrLabelGenelToplam";
            this.xrLabelGenelToplam.SizeF = new System.Drawing.SizeF(270F, 20F);
            this.xrLabelGenelToplam.Text = "xrLabelGenelToplam";
            this.xrLabelGenelToplam.TextAlignment = DevExpress.XtraPrinting.TextAlignment.TopCenter;
            this.xrLabelGenelToplam.ExpressionBindings.AddRange(new DevExpress.XtraReports.UI.ExpressionBinding[] {
            new DevExpress.XtraReports.UI.ExpressionBinding("BeforePrint", "Text", "'GENEL TOPLAM: ' + ?paramGenelToplam")});

            // 
            // paramFisNo
            // 
            this.paramFisNo.Description = "Fiş No";
            this.paramFisNo.Name = "paramFisNo";
            this.paramFisNo.Type = typeof(string);
            this.paramFisNo.ValueInfo = "0001";

            // 
            // paramTarih
            // 
            this.paramTarih.Description = "Tarih";
            this.paramTarih.Name = "paramTarih";
            this.paramTarih.Type = typeof(string);

            // 
            // paramMasaBilgisi
            // 
            this.paramMasaBilgisi.Description = "Masa Bilgisi";
            this.paramMasaBilgisi.Name = "paramMasaBilgisi";
            this.paramMasaBilgisi.Type = typeof(string);

            // 
            // paramKasiyer
            // 
            this.paramKasiyer.Description = "Kasiyer";
            this.paramKasiyer.Name = "paramKasiyer";
            this.paramKasiyer.Type = typeof(string);

            // 
            // paramAraToplam
            // 
            this.paramAraToplam.Description = "Ara Toplam";
            this.paramAraToplam.Name = "paramAraToplam";
            this.paramAraToplam.Type = typeof(string);

            // 
            // paramKdvToplam
            // 
            this.paramKdvToplam.Description = "KDV Toplam";
            this.paramKdvToplam.Name = "paramKdvToplam";
            this.paramKdvToplam.Type = typeof(string);

            // 
            // paramGenelToplam
            // 
            this.paramGenelToplam.Description = "Genel Toplam";
            this.paramGenelToplam.Name = "paramGenelToplam";
            this.paramGenelToplam.Type = typeof(string);

            // 
            // paramFirmaAdi
            // 
            this.paramFirmaAdi.Description = "Firma Adı";
            this.paramFirmaAdi.Name = "paramFirmaAdi";
            this.paramFirmaAdi.Type = typeof(string);

            // 
            // paramAdres
            // 
            this.paramAdres.Description = "Adres";
            this.paramAdres.Name = "paramAdres";
            this.paramAdres.Type = typeof(string);

            // 
            // paramTelefon
            // 
            this.paramTelefon.Description = "Telefon";
            this.paramTelefon.Name = "paramTelefon";
            this.paramTelefon.Type = typeof(string);

            // 
            // RestorantSiparisFisiReport
            // 
            this.Bands.AddRange(new DevExpress.XtraReports.UI.Band[] {
            this.TopMargin,
            this.BottomMargin,
            this.Detail,
            this.ReportHeader,
            this.ReportFooter,
            this.PageHeader,
            this.PageFooter});
            this.Font = new Font("Arial", 9.75F);
            this.Margins = new Margins(0, 0, 20, 20);
            this.PageHeight = 1169;
            this.PageWidth = 300;
            this.PaperKind = DevExpress.Drawing.Printing.DXPaperKind.Custom;
            this.Version = "23.2";
            this.Parameters.AddRange(new DevExpress.XtraReports.Parameters.Parameter[] {
            this.paramFisNo,
            this.paramTarih,
            this.paramMasaBilgisi,
            this.paramKasiyer,
            this.paramAraToplam,
            this.paramKdvToplam,
            this.paramGenelToplam,
            this.paramFirmaAdi,
            this.paramAdres,
            this.paramTelefon});
            ((System.ComponentModel.ISupportInitialize)(this)).EndInit();
        }

        #endregion
    }
}
