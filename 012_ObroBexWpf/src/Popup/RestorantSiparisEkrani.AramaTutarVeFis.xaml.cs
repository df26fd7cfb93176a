/*
 * Searches products for the sale screen, keeps the basket totals and their labels up to date, and
 * prints order receipts. A search runs on a background task against the stock view: a single hit
 * goes straight into the basket, and any other count rebuilds the product grid. Removing a line,
 * applying a discount popup or any other basket change ends in TutarHesapla. TutarHesapla sums the
 * rounded line amounts, pushes them through the total property setters into the labels, and then
 * saves the table's order. Both print methods share a per-day receipt counter stored in
 * Genel.AYARLAR, build a DevExpress report from the basket lines, and keep the report as
 * SonYazdirilanFis.
 */
using DevExpress.Xpf.Editors;
using DevExpress.Xpf.Grid;
using DevExpress.XtraReports.UI;
using ObroBex.BLL;
using ObroBex.DAL;
using ObroBex.DAL.Dto;
using ObroBex.DAL.Enums;
using ObroBex.DAL.Models;
using ObroBex.Report;
using ObroBex.Report.Etiketler.FisEtiketleri;
using ObroBex.Wpf.Classes;
using ObroBex.Wpf.UserControls;
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;

namespace ObroBex.Wpf.Popup
{
    public partial class RestorantSiparisEkrani : Window
    {
        /// <summary>
        /// Queries at most 100 stock rows, ordered by Cikan descending. A numeric key matches a
        /// Barcode substring, and any other key matches a Name substring. Both kinds also match a
        /// Code substring, an exact Barcode or Barcode2, and an EkBarkod substring. Exactly one hit
        /// is added to the basket with quantity 1, and any other count, including zero, refills the
        /// grid with the results.
        /// </summary>
        public async void UrunAramaYap(string key)
        {
            var adet = 1;
            List<DPV_STOKLAR> serachResult = new List<DPV_STOKLAR>();
            Genel.LoadingPanelOpen();
            int sayi;
            // A key like "0042" parses, so it takes the numeric branch. A 13-digit barcode such as
            // "8690000000000" is beyond int range, fails TryParse and goes to the name branch,
            // where only exact Barcode/Barcode2 or the Code/EkBarkod substrings can still find it.
            bool sayisalMi = int.TryParse(key, out sayi);
            if (sayisalMi == true) // sayisal bir değer integer kestirilebildiği için ilk tespit sayısallık üzerine kuruluyor.
            {
                // The query runs off the UI thread, and the loading panel opened above stays up
                // until the await returns.
                await Task.Factory.StartNew(() =>
                {
                    serachResult = new StoklarViewRepository().GetAll(a => a.Barcode.Contains(key) || a.Code.Contains(key) || a.Barcode == key || a.Barcode2 == key || a.EkBarkod.Contains(key)).OrderByDescending(a => a.Cikan).Take(100).ToList();
                });
            }
            else // arama harf içerdiği için direk isim araması ve barkod araması yapılıyor
            {
                await Task.Factory.StartNew(() =>
                {
                    serachResult = new StoklarViewRepository().GetAll(a => a.Name.Contains(key) || a.Code.Contains(key) || a.Barcode == key || a.Barcode2 == key || a.EkBarkod.Contains(key)).OrderByDescending(a => a.Cikan).Take(100).ToList();
                });
            }

            Genel.LoadingPanelClose();
            UrunlerGrid.Visibility = Visibility.Hidden;
            // The grid is rebuilt for the result count and the terminal's column setting while
            // hidden, then shown again.
            Genel.CreateDynamicGrid(UrunlerGrid, serachResult.Count(), Genel.TerminalAyar.SATIS_EKRANI_SUTUN_SAYISI.Value);

            UrunlerGrid.Visibility = Visibility.Visible;
            // Detaches UrunlerGrid_LayoutUpdated so the layout passes of the rebuilt grid do not
            // run that handler.
            UrunlerGrid.LayoutUpdated -= UrunlerGrid_LayoutUpdated;

            if (serachResult.Count == 1)
            {
                SepeteUrunEkle(serachResult.FirstOrDefault(), adet, false, null, "");
            }
            else
            {
                PLUUrunDoldur(serachResult);
            }

        }


        /// <summary>
        /// Each line's amounts are rounded to two decimals through "0.00" formatting before
        /// summing, so the totals equal the sum of what the lines show. For example, two lines of
        /// 3.333 each give 3.33 + 3.33 = 6.66, not 6.67. The format and Convert.ToDecimal both use
        /// the current culture, so the round trip keeps the value.
        /// </summary>
        public void TutarHesapla()
        {
            decimal tutar = 0;
            decimal kdvtutar = 0;
            decimal anatutar = 0;
            foreach (var item in SepeturunListesi)
            {
                tutar += Convert.ToDecimal(item.Tutar.ToString("0.00"));
                kdvtutar += Convert.ToDecimal(item.KDVTutar.ToString("0.00"));
                anatutar += Convert.ToDecimal(item.AraTutar.ToString("0.00"));
            }

            // Each setter also writes its formatted value into its label.
            this.ToplamTutar = tutar;
            this.ToplamKdvTutar = kdvtutar;
            this.ToplamAraTutar = anatutar;
            // Quantities are summed as decimals, so weighed items add fractions (2 + 0.5 gives 2.5
            // items).
            var adet = SepeturunListesi.Select(a => a.Miktar).Sum(a => a);

            // Must come after the ToplamAraTutar setter, which replaces the label content; placed
            // earlier, the item count would be overwritten.
            lbl_aratoplam.Content += " " + adet.ToString() + " adet ürün";

            txtBarcode.Focus();
            // Every basket change that ends here also writes the open order, so the order follows
            // each recalculation.
            SiparisKaydetVeyaGuncelle();
        }

        private decimal toplamIade;
        public decimal ToplamIade { get => toplamIade; set => toplamIade = value; }

        /// <summary>
        /// Unlike the VAT and subtotal setters, which use ToPara, this one shows the plain "0.00"
        /// form without the currency formatting.
        /// </summary>
        public decimal ToplamTutar
        {
            get
            {
                return toplamtutar;
            }
            set
            {

                toplamtutar = value;
                lbl_TOPLAMTUTAR.Text = toplamtutar.ToString("0.00");
            }
        }
        public decimal ToplamKdvTutar
        {
            get
            {
                return toplamkdvtutar;
            }
            set
            {
                toplamkdvtutar = value;
                lbl_toplamkdvtutar.Content = toplamkdvtutar.ToPara();
            }
        }
        public decimal ToplamAraTutar
        {
            get
            {
                return toplamaratutar;
            }
            set
            {
                toplamaratutar = value;
                lbl_aratoplam.Content = toplamaratutar.ToPara();
            }
        }
        private void btn_sepet_urun_cikart_my_Click(object sender, EventArgs e)
        {
            UrunCikart(SeciliSepetItem);
            UpdateCustomerDisplay();
        }
        /// <summary>
        /// Does nothing for a null line. Otherwise it logs the line, removes it from the layout,
        /// clears the selection, deletes the item on the cash register when connected, and
        /// recalculates the totals.
        /// </summary>
        private void UrunCikart(SepetItemRestoran seciliSepetItem)
        {
            if (seciliSepetItem != null)
            {

                // Only these fields of the removed line go into the FisSilme log entry, recorded
                // under the active user's name.
                var logBody = new List<SepetItemRestoran>() { seciliSepetItem }.Select(a => new
                {
                    a.UrunAdi,
                    a.Miktar,
                    a.BirimFiyati,
                    a.Tutar,
                    a.KDV,
                    a.KDVTutar,
                    a.Barcode1
                }).ToList();
                Genel.LoadingPanelOpen();
                new OperasyonManager().Log_Olustur(LogIslemTuru.FisSilme, logBody, Genel.AktifKullanici().ADI_SOYADI);
                Genel.LoadingPanelClose();
                // Read before SepetLayoutCikar runs; this position is what the cash register
                // receives as the sale item to delete.
                int unwantedSalekey = SepeturunListesi.IndexOf(seciliSepetItem);
                SepetLayoutCikar(seciliSepetItem);


                if (SeciliSepetItem != null)
                {
                    SeciliSepetItem = null;
                }

                // The register call is made only when the register is enabled in the terminal
                // settings and a connection exists.
                if (Genel.TerminalAyar.YAZARKASA_AKTIF == true && Genel.YazarKasaBaglandimi == true)
                {
                    var totals = new Inpos.InposEcrSaleTotals();
                    var result = Inpos.InposExt.DeleteSaleItem(timeout, (uint)unwantedSalekey, ref totals);
                }
                // Recalculates the totals and saves the order without the removed line.
                TutarHesapla();
                UpdateCustomerDisplay();

            }
        }

        /// <summary>
        /// Line and basket discount as in the quick sale (SepetUrunIndirimPopup); TutarHesapla then writes the
        /// changed lines into the table's open order.
        /// </summary>
        private void btn_sepet_urun_indirim_my_Click(object sender, EventArgs e)
        {
            SepetPopupAc(new SepetUrunIndirimPopup(SeciliSepetItem), "İskonto");
            // The selection is cleared once the popup closes, whatever its result.
            SeciliSepetItem = null;
        }
        private void btn_sepetliste_indirim_my_Click(object sender, EventArgs e)
        {
            SepetPopupAc(new SepetUrunIndirimPopup(SepeturunListesi), "İskonto");
        }

        /// <summary>Shows a popup that changes basket lines; on OK the totals are recalculated (and the order written).</summary>
        private void SepetPopupAc(UserControl icerik, string baslik)
        {
            // The window is dimmed while the modal popup is open. Only a true DialogResult
            // triggers TutarHesapla, so a cancelled popup leaves the totals and the order
            // untouched. The customer display is refreshed either way.
            this.Opacity = 0.9;
            JalmevexPopup popup = new JalmevexPopup(icerik);
            popup.Baslik = baslik;
            popup.ShowDialog();
            if (popup.DialogResult.GetValueOrDefault())
            {
                TutarHesapla();
            }
            this.Opacity = 1;
            UpdateCustomerDisplay();
        }

        private void btn_veresiye_iptal_my_Click(object sender, EventArgs e)
        {
            SeciliVeresiye = null;

        }
        /// <summary>
        /// Setting this also recolours the search button: light green while search is on, light
        /// blue while it is off.
        /// </summary>
        public bool AramaAktifMi
        {
            get
            {
                return _aramaAktifMi;
            }
            set
            {
                _aramaAktifMi = value;
                if (_aramaAktifMi == true)
                {
                    btn_urunara.Resources["Background"] = new SolidColorBrush(Colors.LightGreen);
                }
                else
                {
                    btn_urunara.Resources["Background"] = new SolidColorBrush(Color.FromRgb(165, 203, 232));
                }
            }
        }
        /// <summary>
        /// Flips search mode. Turning it off restores the grid to the full PLU list, clears the
        /// barcode box and focuses it. Turning it on only changes the colour, and on touch screens
        /// it opens the keyboard.
        /// </summary>
        private void btn_urunara_Click(object sender, RoutedEventArgs e)
        {

            if (Genel.AYARLAR.DOKUNMATIK_EKRAN_KULLANIMI == true)
                Genel.klavyeAc();
            AramaAktifMi = !AramaAktifMi;
            if (AramaAktifMi == false)
            {
                UrunlerGrid.Visibility = Visibility.Hidden;
                Genel.CreateDynamicGrid(UrunlerGrid, PLUUrunListesi.Count(), Genel.TerminalAyar.SATIS_EKRANI_SUTUN_SAYISI.Value);

                UrunlerGrid.Visibility = Visibility.Visible;
                UrunlerGrid.LayoutUpdated -= UrunlerGrid_LayoutUpdated;

                PLUUrunDoldur(PLUUrunListesi.ToList());
                txtBarcode.Text = "";
                txtBarcode.Focus();
            }
        }

        private void txt_urunadi_EditValueChanged(object sender, EditValueChangedEventArgs e)
        {

        }

        /// <summary>
        /// Opens the change calculator with the current grand total.
        /// </summary>
        private void btn_para_ustu_my_Click(object sender, EventArgs e)
        {
            this.Opacity = 0.9;
            Classes.JalmevexPopup popup = new Classes.JalmevexPopup(new PasaUstuPopup(this.ToplamTutar), true);
            popup.Baslik = "Para Üstü";
            popup.ShowDialog();
            this.Opacity = 1;

        }

        /// <summary>
        /// The scale reading is copied into the selected line's quantity only while Terazi1Sabitmi
        /// reports a stable weight.
        /// </summary>
        private void btn_sepet_urun_terazi_my_Click(object sender, EventArgs e)
        {
            if (Terazi1Sabitmi)
            {
                secilisepet.Miktar = Convert.ToDecimal(TeraziValue);
            }
        }

        #region Fiş Yazdırma İşlemleri

        /// <summary>
        /// Prints only when the receipt printer is enabled for this terminal; otherwise nothing
        /// happens.
        /// </summary>
        public async void FisBas(string FisNo, DPV_CARILER Cari, string aciklama)
        {
            if (Genel.TerminalAyar.FIS_YAZICI_AKTIF == true)
            {
                fisYazdirGelismis(FisNo, Cari, aciklama);
            }
        }

        /// <summary>
        /// Builds one receipt row per basket line, advances the daily receipt counter, fills the
        /// report parameters and prints. When no default printer is set, it shows a preview
        /// instead. Any exception closes the loading panel and is shown as an alert.
        /// </summary>
        public void fisYazdirGelismis(string FisNo, DPV_CARILER Cari, string aciklama)
        {
            try
            {
                var printData = new List<RestorantSiparisFisiDto>();

                foreach (var item in this.SepeturunListesi)
                {
                    printData.Add(new RestorantSiparisFisiDto()
                    {
                        UrunAdi = item.UrunAdi,
                        Fiyat = Math.Round(item.BirimFiyati, 2, MidpointRounding.AwayFromZero).ToPara().Replace("₺", ""),
                        Kdv = item.KDV.ToString(),
                        Adet = item.Miktar.ToString(),
                        Tutar = Math.Round(item.Tutar, 2, MidpointRounding.AwayFromZero).ToPara().Replace("₺", ""),
                    });
                }


                // A missing date or counter starts from now and 0.
                Genel.AYARLAR.FIS_GUN_TARIH = Genel.AYARLAR.FIS_GUN_TARIH ?? DateTime.Now;
                Genel.AYARLAR.FIS_SIRA_NO = Genel.AYARLAR.FIS_SIRA_NO ?? 0;
                var gun = DateTime.Now;
                int? fisgun = 0;
                // Only the day of year is compared. If the stored date is day 15 with counter 7, a
                // receipt on day 15 saves counter 8, and a receipt on day 16 saves counter 1 with
                // today's date. Either way the settings are written back at once.
                if (gun.DayOfYear == Genel.AYARLAR.FIS_GUN_TARIH.Value.DayOfYear)
                {
                    fisgun = Genel.AYARLAR.FIS_SIRA_NO + 1;
                    Genel.AYARLAR.FIS_SIRA_NO = fisgun;
                    new AyarlarRepository().Update(Genel.AYARLAR);
                }
                else  //günler ayrı ise  1. fişten başlaması için 
                {
                    fisgun = 1;
                    Genel.AYARLAR.FIS_SIRA_NO = fisgun;
                    Genel.AYARLAR.FIS_GUN_TARIH = DateTime.Now;
                    new AyarlarRepository().Update(Genel.AYARLAR);
                }

                var printParameterData = new RestorantSiparisFisiParametreDto();
                printParameterData.FisNo = "Fiş No: " + FisNo;
                printParameterData.Tarih = DateTime.Now.ToString("dd.MM.yyyy - HH:mm:ss");
                // Produces text such as "Salon - 5 (2 Kişi)" from the region, the table and the
                // guest count.
                printParameterData.MasaBilgisi = this._bolgeAdi + " - " + this._masaAdi + " (" + this.gelenKisiSayisi + " Kişi)";
                printParameterData.Kasiyer = "Garson: " + (Genel.AktifKullanici() != null ? Genel.AktifKullanici().ADI_SOYADI : "Sistem");
                printParameterData.AraToplam = SepeturunListesi.Sum(a => a.AraTutar).ToPara().Replace("₺", "");
                printParameterData.KdvToplam = SepeturunListesi.Sum(a => a.KDVTutar).ToPara().Replace("₺", "");
                printParameterData.GenelToplam = SepeturunListesi.Sum(a => a.Tutar).ToPara().Replace("₺", "");
                printParameterData.FirmaAdi = Genel.AYARLAR.FIRMA_ADI ?? "Restoran";
                printParameterData.Adres = Genel.AYARLAR.FIRMA_ADRES ?? "";
                printParameterData.Telefon = Genel.AYARLAR.FIRMA_TELEFON ?? "";

                var printParameter = printParameterData;

                if (!string.IsNullOrEmpty(Genel.AYARLAR.FIS_UST_RESIM))
                {
                    // The header image is stored as base64; a malformed value throws here and ends
                    // in the alert below.
                    printParameter.Logo = Convert.FromBase64String(Genel.AYARLAR.FIS_UST_RESIM);
                }

                var report = new RestorantSiparisFisiReport();

                // The 58 mm printer setting selects the narrower page width; any other value uses
                // 300.
                if (Genel.TerminalAyar.FISYAZICI_58MM == true)
                {
                    report.PageWidth = 220;
                }
                else
                {
                    report.PageWidth = 300;
                }
                if (printParameter.Logo != null)
                {
                    MemoryStream logoStrm = new MemoryStream(printParameter.Logo);
                    report.xrPictureBoxLogo.Image = System.Drawing.Image.FromStream(logoStrm);
                }
                Genel.LoadingPanelOpen();
                report.PrinterName = Genel.TerminalAyar.ONDEGER_FIS_YAZICI;
                report.DataSource = printData;
                report.Parameters["paramFisNo"].Value = printParameter.FisNo;
                report.Parameters["paramTarih"].Value = printParameter.Tarih;
                report.Parameters["paramMasaBilgisi"].Value = printParameter.MasaBilgisi;
                report.Parameters["paramKasiyer"].Value = printParameter.Kasiyer;
                report.Parameters["paramAraToplam"].Value = printParameter.AraToplam;
                report.Parameters["paramKdvToplam"].Value = printParameter.KdvToplam;
                report.Parameters["paramGenelToplam"].Value = printParameter.GenelToplam;
                report.Parameters["paramFirmaAdi"].Value = printParameter.FirmaAdi;
                report.Parameters["paramAdres"].Value = printParameter.Adres;
                report.Parameters["paramTelefon"].Value = printParameter.Telefon;

                // Cari is read without a null check, so a null customer throws and is reported by
                // the alert. The customer name is appended to the cashier line only for a customer
                // other than the default one.
                if (Cari.LOGICALREF != Genel.ONTANIMLICARI.LOGICALREF)
                {
                    var kasiyer = report.Parameters["paramKasiyer"];
                    kasiyer.Value = kasiyer.Value?.ToString() + " | Müşteri: " + Cari.DEFINITION_;
                }
                report.CreateDocument();
                // The built report is kept so it can be used again after this call.
                SonYazdirilanFis = report;
                Genel.LoadingPanelClose();
                // An empty default printer name means preview instead of direct printing.
                if (string.IsNullOrEmpty(Genel.TerminalAyar.ONDEGER_FIS_YAZICI))
                {
                    report.ShowPreviewDialog();
                }
                else
                {
                    report.Print("");
                }
            }
            catch (Exception ex)
            {
                Genel.LoadingPanelClose();
                Classes.JalmevexMessageBox.Alert("Fiş yazdırma sırasında hata oluştu: " + ex.Message);
            }
        }

        /// <summary>
        /// Prints the basket with SepetdekiUrunlerFisiReport. It uses the same per-day counter as
        /// fisYazdirGelismis and adds the note, a return marker, the customer balance and the
        /// salesperson. Here the loading panel closes only after printing or preview finishes.
        /// </summary>
        public void fisYazdir(string FisNo, DPV_CARILER Cari, string aciklama)
        {
            try
            {
                var printData = new List<SepetdekiUrunlerFisi>();

                foreach (var item in this.SepeturunListesi)
                {
                    printData.Add(new SepetdekiUrunlerFisi()
                    {
                        UrunAdi = item.UrunAdi,
                        Fiyat = Math.Round(item.BirimFiyati, 2, MidpointRounding.AwayFromZero).ToPara().Replace("₺", ""),
                        Kdv = item.KDV.ToString(),
                        Adet = item.Miktar.ToString(),
                        Tutar = Math.Round(item.Tutar, 2, MidpointRounding.AwayFromZero).ToPara().Replace("₺", ""),
                    });
                }


                Genel.AYARLAR.FIS_GUN_TARIH = Genel.AYARLAR.FIS_GUN_TARIH ?? DateTime.Now;
                Genel.AYARLAR.FIS_SIRA_NO = Genel.AYARLAR.FIS_SIRA_NO ?? 0;
                var gun = DateTime.Now;
                int? fisgun = 0;
                if (gun.DayOfYear == Genel.AYARLAR.FIS_GUN_TARIH.Value.DayOfYear)
                {
                    fisgun = Genel.AYARLAR.FIS_SIRA_NO + 1;
                    Genel.AYARLAR.FIS_SIRA_NO = fisgun;
                    new AyarlarRepository().Update(Genel.AYARLAR);
                }
                else//günler ayrı ise  1. fişten başlaması için 
                {
                    fisgun = 1;
                    Genel.AYARLAR.FIS_SIRA_NO = fisgun;
                    Genel.AYARLAR.FIS_GUN_TARIH = DateTime.Now;
                    new AyarlarRepository().Update(Genel.AYARLAR);
                }

                var report = new SepetdekiUrunlerFisiReport();
                // This report uses its own widths, 570 for 58 mm and 795 otherwise.
                if (Genel.TerminalAyar.FISYAZICI_58MM == true)
                {
                    report.PageWidth = 570;
                }
                else
                {
                    report.PageWidth = 795;

                }



                if (!string.IsNullOrEmpty(Genel.AYARLAR.FIS_UST_RESIM))
                {
                    MemoryStream strm = new MemoryStream(Convert.FromBase64String(Genel.AYARLAR.FIS_UST_RESIM));
                    report.fis_ust_image.Image = System.Drawing.Image.FromStream(strm);
                }
                Genel.LoadingPanelOpen();
                report.PrinterName = Genel.TerminalAyar.ONDEGER_FIS_YAZICI;
                report.DataSource = printData;
                report.Parameters["Tarih"].Value = DateTime.Now.ToString("dd.MM.yyyy - HH:mm:ss");
                report.Parameters["ToplamTutar"].Value = SepeturunListesi.Sum(a => a.Tutar).ToPara().Replace("₺", "");
                report.Parameters["AraTutar"].Value = SepeturunListesi.Sum(a => a.AraTutar).ToPara().Replace("₺", "");
                report.Parameters["KdvTutar"].Value = SepeturunListesi.Sum(a => a.KDVTutar).ToPara().Replace("₺", "");
                report.Parameters["Aciklama"].Value = Genel.AYARLAR.FIS_ACIKLAMA;
                report.Parameters["FisNo"].Value = "Fiş No:" + FisNo;
                report.Parameters["FisCode"].Value = FisNo;
                // Cleared first so that only a return receipt shows the marker with IadeFisNo.
                report.lbl__iade_fisno.Text = "";
                if (this.IadeIslemi == true)
                {
                    report.lbl__iade_fisno.Text = "*** İade Fişidir (" + this.IadeFisNo + ") ***";
                }



                // Null-checked here, so a receipt without a customer prints without customer
                // fields. The balance shown adds this receipt: a balance of 100 plus a total of
                // 45.50 prints 145.50.
                if (Cari != null && Cari.LOGICALREF != Genel.ONTANIMLICARI.LOGICALREF)
                {
                    report.Parameters["Musteri"].Value = Cari.DEFINITION_;
                    report.Parameters["MusteriBakiyesi"].Value = "Bakiye:" + (Convert.ToDecimal(Cari.BAKIYE) + this.ToplamTutar).ToPara();
                }
                // Falls back to the active user when no salesperson is selected.
                report.Parameters["SatisDanismani"].Value = "Satış Elemanı:" + (SeciliSatisiDanismani == null ? Genel.AktifKullanici().ADI_SOYADI : SeciliSatisiDanismani.ADI_SOYADI);

                report.CreateDocument();
                SonYazdirilanFis = report;
                if (string.IsNullOrEmpty(Genel.TerminalAyar.ONDEGER_FIS_YAZICI))
                {
                    report.ShowPreviewDialog();
                }
                else
                {
                    report.Print("");
                }
                Genel.LoadingPanelClose();
            }
            catch (Exception ex)
            {
                Genel.LoadingPanelClose();
                Classes.JalmevexMessageBox.Alert(ex.Message);

            }
        }

        #endregion

        private void btn_fis_yazdir_my_Click(object sender, EventArgs e)
        {
            // Prints with an empty receipt number for the current credit customer, which may be
            // null after btn_veresiye_iptal_my_Click.
            fisYazdir("", SeciliVeresiye, "");
        }
    }
}
