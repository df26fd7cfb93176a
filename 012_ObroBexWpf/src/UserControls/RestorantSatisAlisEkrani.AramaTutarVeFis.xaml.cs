/*
 * Supports a restaurant sales screen: product search, basket totals, removing items, printing
 * receipts and checking a customer's credit limit. UrunAramaYap queries the stock view on a
 * background task, rebuilds the product grid, and then either adds a single match straight to the
 * basket or lists all matches. TutarHesapla sums the basket rows into three total properties whose
 * setters update the labels, then saves the order. UrunCikart logs the deletion, removes the row,
 * deletes it on the cash register when one is connected, and recalculates.
 * SiparisYazdirmaMetniHazirla fills a text template and fisYazdir builds a DevExpress report, and
 * both advance the daily receipt sequence number stored in Genel.AYARLAR.
 */
using DevExpress.XtraReports.UI;
using ObroBex.BLL;
using ObroBex.DAL;
using ObroBex.DAL.Dto;
using ObroBex.DAL.Enums;
using ObroBex.DAL.Models;
using ObroBex.Report;
using ObroBex.Wpf.Classes;
using ObroBex.Wpf.Popup;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using Inpos;

namespace ObroBex.Wpf.UserControls
{
    /// <summary>
    /// RestorantSatisAlisEkrani.xaml etkileşim mantığı
    /// </summary>
    public partial class RestorantSatisAlisEkrani : UserControl
    {
        /// <summary>
        /// Chooses one of two queries by whether the key parses as an Int32, orders matches by
        /// Cikan descending and keeps at most 100. For example, "00123" parses and matches by
        /// Barcode. A 13-digit barcode such as "8690000000000" exceeds Int32.MaxValue, so it takes
        /// the name branch, where it still matches Barcode or Barcode2 exactly or EkBarkod by
        /// containment.
        /// </summary>
        public async void UrunAramaYap(string key)
        {
            int adet = 1;
            List<DPV_STOKLAR> serachResult = new List<DPV_STOKLAR>();
            Genel.LoadingPanelOpen();
            int sayi;

            bool sayisalMi = Int32.TryParse(key, out sayi);


            if (sayisalMi)
            {
                // The query runs off the UI thread, and the await brings execution back to the
                // calling context before the grid code below runs.
                await Task.Factory.StartNew(() =>
                {
                    serachResult = new StoklarViewRepository().GetAll(a => a.Barcode.Contains(key) || a.Code.Contains(key) || a.Barcode == key || a.Barcode2 == key || a.EkBarkod.Contains(key)).OrderByDescending(a => a.Cikan).Take(100).ToList();

                });
            }
            else
            {
                await Task.Factory.StartNew(() =>
                {

                    serachResult = new StoklarViewRepository().GetAll(a => a.Name.Contains(key) || a.Code.Contains(key) || a.Barcode == key || a.Barcode2 == key || a.EkBarkod.Contains(key)).OrderByDescending(a => a.Cikan).Take(100).ToList();
                });
            }

            Genel.LoadingPanelClose();

            
            // The grid is hidden while it is rebuilt with one cell per result, using the column
            // count from the terminal setting.
            UrunlerGrid.Visibility = Visibility.Hidden;
            Genel.CreateDynamicGrid(UrunlerGrid, serachResult.Count, Genel.TerminalAyar.SATIS_EKRANI_SUTUN_SAYISI.Value);
            UrunlerGrid.Visibility = Visibility.Visible;

            // Detaches UrunlerGrid_LayoutUpdated before results are placed in the rebuilt grid.
            UrunlerGrid.LayoutUpdated -= UrunlerGrid_LayoutUpdated;



            // Exactly one match goes straight into the basket with quantity 1. Zero or several
            // matches go to PLUUrunDoldur, so zero results leave an empty grid.
            if (serachResult.Count == 1)
            {
                SepeteUrunEkle(serachResult[0], adet, false);
            }
            else
            {
                PLUUrunDoldur(serachResult);
            }

        }

        /// <summary>
        /// Rounds each row's amounts to two decimals by formatting them as "0.00" and parsing them
        /// back in the same culture, then sums them. For example, two rows of 1.234 total 2.46, not
        /// 2.468.
        /// </summary>
        public void TutarHesapla()
        {
            decimal toplamTutar = 0;
            decimal toplamkdvtutar = 0;
            decimal toplamaratutar = 0;
            foreach (var eklenenUrun in SepeturunListesi)
            {
                toplamTutar += Convert.ToDecimal(eklenenUrun.Tutar.ToString("0.00"));
                toplamkdvtutar += Convert.ToDecimal(eklenenUrun.KDVTutar.ToString("0.00"));
                toplamaratutar += Convert.ToDecimal(eklenenUrun.AraTutar.ToString("0.00"));
        
            }
            // These setters write the labels. The ToplamAraTutar setter replaces
            // lbl_aratoplam.Content, so the item-count suffix below must be appended after it.
            ToplamTutar = toplamTutar;
            ToplamKdvTutar = toplamkdvtutar;
            ToplamAraTutar = toplamaratutar;
            // Miktar is a decimal, so fractional quantities add up as-is: 2 and 0.5 display as
            // "2.5 adet ürün".
            decimal adetsum = SepeturunListesi.Select(a => a.Miktar).Sum(a => a);
            lbl_aratoplam.Content += " " + adetsum.ToString() + " adet ürün";

            // Returns focus to the barcode box for the next scan, then persists the order with the
            // new totals.
            txtBarcode.Focus();
            SiparisKaydetVeyaGuncelle();

        }
        /// <summary>
        /// Plain wrapper over toplamIade with no label update, unlike the three totals below.
        /// </summary>
        public decimal ToplamIade { get => toplamIade; set => toplamIade = value; }

        /// <summary>
        /// Shows the grand total as plain "0.00", while the VAT and subtotal labels use ToPara
        /// formatting.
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
        /// <summary>
        /// Runs even when nothing is selected. In that case UrunCikart does nothing, and only the
        /// display refresh and the save happen.
        /// </summary>
        private void btn_sepet_urun_cikart_my_Click(object sender, EventArgs e)
        {
            UrunCikart(SeciliSepetItem);

            UpdateCustomerDisplay(); // Müşteri Ekranı
            SiparisKaydetVeyaGuncelle();
        }

        /// <summary>
        /// A null item does nothing. Otherwise the row is logged, removed, deleted on the register
        /// if one is connected, and the totals are recalculated.
        /// </summary>
        private void UrunCikart(SepetItemRestoran seciliSepetItem)
        {
            if (seciliSepetItem != null)
            {
                // Snapshots the row being deleted as a q tuple holding name, quantity, unit price,
                // amount, VAT rate, VAT amount and barcode, for the Silindi log entry under the
                // active user's name.
                var eski_detaylar = new List<q<string, decimal, decimal, decimal, double, decimal, string>>(
          new List<SepetItemRestoran>()
          {
                seciliSepetItem
          }.Select(
              a =>
                  new q<string, decimal, decimal, decimal, double, decimal, string>(
                      a.UrunAdi,
                      a.Miktar,
                      a.BirimFiyati,
                      a.Tutar,
                      a.KDV,
                      a.KDVTutar,
                      a.Barcode1)
              ).ToList());
                Genel.LoadingPanelOpen();
                new OperasyonManager().Log_Olustur(
                    LogIslemTuru.Silindi,
                    eski_detaylar,
                    Genel.AktifKullanici().ADI_SOYADI);
                Genel.LoadingPanelClose();
                // Captured before SepetLayoutCikar runs, so the position reflects the basket as it
                // was when the item was chosen. The position is then used as the register's item
                // index.
                int index = SepeturunListesi.IndexOf(seciliSepetItem);
                SepetLayoutCikar(seciliSepetItem);
                // Clears the selection so later actions don't act on the removed row.
                if (SeciliSepetItem != null)
                {
                    SeciliSepetItem = null;
                }

                // The register delete happens only when the terminal has the register enabled and
                // the connection flag is true. It passes the basket position as a uint item index,
                // and the returned error and totals are not examined here.
                if (Genel.TerminalAyar.YAZARKASA_AKTIF == true)
                  {
                    if (Genel.YazarKasaBaglandimi == true )
                    {
                        Inpos.InposEcrSaleTotals inposEcrSaleTotals = default(InposEcrSaleTotals);
                        Inpos.InposExtError error = Inpos.InposExt.DeleteSaleItem(timeout, (uint)index, ref inposEcrSaleTotals);
                    }
                   


                }
                // TutarHesapla also saves the order before the display refresh and the second save
                // below.
                TutarHesapla();
                UpdateCustomerDisplay(); // Müşteri Ekranı
                SiparisKaydetVeyaGuncelle();
            }

           
        }

      
        private void btn_sepet_urun_indirim_my_Click(object sender, EventArgs e)
        {

        }

        private void btn_sepetliste_indirim_my_Click(object sender, EventArgs e)
        {
           
        }

        /// <summary>
        /// Clears the selected credit customer.
        /// </summary>
        private void btn_veresiye_iptal_my_Click(object sender, EventArgs e)
        {
            SeciliVeresiye = null;
        

        }
        /// <summary>
        /// The setter colours the search button: light green while search is active, and RGB(165,
        /// 203, 232) otherwise.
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
                if (_aramaAktifMi)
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
        /// Toggles search mode and opens the on-screen keyboard on touch terminals. Turning search
        /// on only changes the colour. Turning it off rebuilds the grid from PLUUrunListesi, clears
        /// the barcode box and refocuses it.
        /// </summary>
        private void btn_urunara_Click(object sender, RoutedEventArgs e)
        {


            if (Genel.AYARLAR.DOKUNMATIK_EKRAN_KULLANIMI==true) Genel.klavyeAc();
            AramaAktifMi = !AramaAktifMi;

            if (AramaAktifMi == false)
            {
                UrunlerGrid.Visibility = Visibility.Hidden;
                Genel.CreateDynamicGrid(UrunlerGrid, PLUUrunListesi.Count, Genel.TerminalAyar.SATIS_EKRANI_SUTUN_SAYISI.Value);
                UrunlerGrid.Visibility = Visibility.Visible;


                UrunlerGrid.LayoutUpdated -= UrunlerGrid_LayoutUpdated;
                PLUUrunDoldur(PLUUrunListesi.ToList());
                txtBarcode.Text = "";
                txtBarcode.Focus();
            }
        }

        private void txt_urunadi_EditValueChanged(object sender, DevExpress.Xpf.Editors.EditValueChangedEventArgs e)
        {

        }



        /// <summary>
        /// ShowDialog blocks until the change popup closes, so the control stays dimmed to 0.9
        /// opacity exactly while the popup is open.
        /// </summary>
        private void btn_para_ustu_my_Click(object sender, EventArgs e)
        {
            this.Opacity = 0.9;
            JalmevexPopup popup = new JalmevexPopup(new PasaUstuPopup(this.ToplamTutar), true);
            popup.Baslik = "Para Üstü";
            popup.ShowDialog();
            this.Opacity = 1;
        }

        /// <summary>
        /// Copies the scale reading into the selected row's quantity only when Terazi1Sabitmi is
        /// true. Totals are not recalculated here.
        /// </summary>
        private void btn_sepet_urun_terazi_my_Click(object sender, EventArgs e)
        {
            if (Terazi1Sabitmi)
            {
                secilisepet.Miktar = Convert.ToDecimal(TeraziValue);


            }

        }

        /// <summary>
        /// Prints only when the receipt printer setting is enabled. There is no await inside, so
        /// fisYazdir runs synchronously on the caller's thread.
        /// </summary>
        public async void FisBas(string FisNo, DPV_CARILER Cari, string aciklama)
        {
            if (Genel.TerminalAyar.FIS_YAZICI_AKTIF == true)
            {
                fisYazdir(FisNo, Cari, aciklama);
            }
        }


        /// <summary>
        /// Uses the first template with TASARIM_TURU 1 and DURUM true. When none is found, or when
        /// any exception occurs, it returns a message string in place of the filled template.
        /// </summary>
        public string SiparisYazdirmaMetniHazirla(string FisNo, DPV_CARILER Cari, string aciklama)
        {
            try
            {
                var tasarimlar = new TasarimRepository().GetAll().ToList();
                var selectedTasarim = tasarimlar.FirstOrDefault(t => t.TASARIM_TURU == 1 && t.DURUM == true);
                if (selectedTasarim == null)
                    return "Sipariş yazdırma şablonu bulunamadı!";

                string template = selectedTasarim.TASARIM_DETAY ?? "";
                var urunListesi = new List<ObroBex.DAL.Dto.SepetdekiUrunlerFisi>();

                foreach (var eklenenUrun in SepeturunListesi)
                {
                    urunListesi.Add(new ObroBex.DAL.Dto.SepetdekiUrunlerFisi
                    {
                        UrunAdi = eklenenUrun.UrunAdi,
                        Fiyat = decimal.Round(eklenenUrun.BirimFiyati, 2, MidpointRounding.AwayFromZero).ToPara().Replace("₺", ""),
                        Kdv = eklenenUrun.KDV.ToString(),
                        Adet = eklenenUrun.Miktar.ToString(),
                        Tutar = decimal.Round(eklenenUrun.Tutar, 2, MidpointRounding.AwayFromZero).ToPara().Replace("₺", "")
                    });
                }

                // Advances the daily sequence and saves the settings each call. For example,
                // stored day 45 with number 7 becomes 8 when called on day 45, and becomes 1 with
                // today's date on day 46. Only the day of the year is compared, so the year plays
                // no part.
                Genel.AYARLAR.FIS_GUN_TARIH = Genel.AYARLAR.FIS_GUN_TARIH ?? DateTime.Now;
                Genel.AYARLAR.FIS_SIRA_NO = Genel.AYARLAR.FIS_SIRA_NO ?? 0;
                DateTime suan = DateTime.Now;
                int? ayarno = 0; ayarno = 0;
                if (suan.DayOfYear == Genel.AYARLAR.FIS_GUN_TARIH.Value.DayOfYear)
                {
                    Genel.AYARLAR.FIS_SIRA_NO = Genel.AYARLAR.FIS_SIRA_NO + 1 ?? 0;
                    ayarno = Genel.AYARLAR.FIS_SIRA_NO;
                    new AyarlarRepository().Update(Genel.AYARLAR);
                }
                else
                {
                    ayarno = 1;
                    Genel.AYARLAR.FIS_SIRA_NO = ayarno;
                    Genel.AYARLAR.FIS_GUN_TARIH = DateTime.Now;
                    new AyarlarRepository().Update(Genel.AYARLAR);
                }

                // String.Replace substitutes every occurrence of a placeholder and leaves the
                // template unchanged where a placeholder is absent. Amounts are raw basket sums
                // with the ₺ sign stripped from ToPara.
                template = template.Replace("{TARIH}", DateTime.Now.ToString("dd.MM.yyyy - HH:mm:ss"));
                template = template.Replace("{FIS_NO}", FisNo);
                // ayarno is set on both branches above, so it always has a value here.
                template = template.Replace("{SIRA_NO}", ayarno.HasValue ? ayarno.Value.ToString() : "");
                template = template.Replace("{TOPLAM_TUTAR}", SepeturunListesi.Sum(a => a.Tutar).ToPara().Replace("₺", ""));
                template = template.Replace("{ARA_TUTAR}", SepeturunListesi.Sum(a => a.AraTutar).ToPara().Replace("₺", ""));
                template = template.Replace("{KDV_TUTAR}", SepeturunListesi.Sum(a => a.KDVTutar).ToPara().Replace("₺", ""));
                template = template.Replace("{ACIKLAMA}", Genel.AYARLAR.FIS_ACIKLAMA ?? "");
                template = template.Replace("{FIRMA_ADI}", Genel.AYARLAR.FIRMA_ADI ?? "");
                template = template.Replace("{FIRMA_ADRES}", Genel.AYARLAR.FIRMA_ADRES ?? "");
                template = template.Replace("{FIRMA_TELEFON}", Genel.AYARLAR.FIRMA_TELEFON ?? "");
                template = template.Replace("{FIRMA_VKN}", Genel.AYARLAR.FIRMA_VKN ?? "");
                template = template.Replace("{KASIYER}", Genel.AktifKullanici()?.ADI_SOYADI ?? "");
                // Falls back to the active user when no salesperson is selected, and to empty when
                // there is no active user either.
                template = template.Replace("{SATIS_DANISMANI}", SeciliSatisiDanismani?.ADI_SOYADI ?? (Genel.AktifKullanici()?.ADI_SOYADI ?? ""));

                // Customer fields are filled only for an account other than the default one. The
                // balance shown is BAKIYE plus the current total, so 100 plus 25.50 prints as
                // "Bakiye:" followed by ToPara(125.50).
                if (!(Cari.LOGICALREF == Genel.ONTANIMLICARI.LOGICALREF))
                {
                    template = template.Replace("{MUSTERI}", Cari.DEFINITION_ ?? "");
                    template = template.Replace("{MUSTERI_BAKIYE}", "Bakiye:" + (Convert.ToDecimal(Cari.BAKIYE) + ToplamTutar).ToPara());
                }
                else
                {
                    template = template.Replace("{MUSTERI}", "");
                    template = template.Replace("{MUSTERI_BAKIYE}", "");
                }

                // A return sale is marked with its original receipt number. Otherwise the
                // placeholder is removed.
                if (IadeIslemi)
                    template = template.Replace("{IADE_FISNO}", "*** İade Fişidir (" + IadeFisNo + ") ***");
                else
                    template = template.Replace("{IADE_FISNO}", "");

                // Builds one line per product as "name xquantity = amount TL", using the
                // two-decimal amounts prepared above.
                var urunlerMetin = new StringBuilder();
                foreach (var urun in urunListesi)
                {
                    urunlerMetin.AppendLine(urun.UrunAdi + " x" + urun.Adet + " = " + urun.Tutar + " TL");
                }
                template = template.Replace("{URUN_LISTESI}", urunlerMetin.ToString());
                template = template.Replace("{MASA_ADI}", _masaAdi ?? "");
                template = template.Replace("{BOLGE_ADI}", _bolgeAdi ?? "");
                return template;
            }
            catch (Exception ex)
            {
                return "Yazdırma metni hazırlanırken hata oluştu: " + ex.Message;
            }
        }

        /// <summary>
        /// Builds the same row list as the text version and advances the same daily sequence, then
        /// fills the DevExpress receipt report and prints or previews it.
        /// </summary>
        public void fisYazdir(string FisNo, DPV_CARILER Cari, string aciklama)
        {
            try
            {

                var urunListesi = new List<SepetdekiUrunlerFisi>();

                foreach (var eklenenUrun in SepeturunListesi)
                {
                    urunListesi.Add(new SepetdekiUrunlerFisi()
                    {
                        UrunAdi = eklenenUrun.UrunAdi,
                        Fiyat = decimal.Round(Convert.ToDecimal(eklenenUrun.BirimFiyati, CultureInfo.CurrentCulture), 2, MidpointRounding.AwayFromZero).ToPara().Replace("₺", ""),
                        Kdv = eklenenUrun.KDV.ToString(),
                        Adet = eklenenUrun.Miktar.ToString(),
                        Tutar = decimal.Round(Convert.ToDecimal(eklenenUrun.Tutar, CultureInfo.CurrentCulture), 2, MidpointRounding.AwayFromZero).ToPara().Replace("₺", ""),
                    });


                }
                Genel.AYARLAR.FIS_GUN_TARIH = Genel.AYARLAR.FIS_GUN_TARIH == null ? DateTime.Now : Genel.AYARLAR.FIS_GUN_TARIH;
                Genel.AYARLAR.FIS_SIRA_NO = Genel.AYARLAR.FIS_SIRA_NO == null ? 0 : Genel.AYARLAR.FIS_SIRA_NO;
                DateTime suan = DateTime.Now;
                int? ayarno = 0; ayarno = 0;
                if (suan.DayOfYear == Genel.AYARLAR.FIS_GUN_TARIH.Value.DayOfYear)
                {
                    Genel.AYARLAR.FIS_SIRA_NO = Genel.AYARLAR.FIS_SIRA_NO + 1 ?? 0;
                    ayarno = Genel.AYARLAR.FIS_SIRA_NO;
                    new AyarlarRepository().Update(Genel.AYARLAR);
                }
                else
                {
                    ayarno = 1;
                    Genel.AYARLAR.FIS_SIRA_NO = ayarno;
                    Genel.AYARLAR.FIS_GUN_TARIH = DateTime.Now;
                    new AyarlarRepository().Update(Genel.AYARLAR);
                }




                // The report width is 570 for the 58 mm printer setting and 795 otherwise.
                SepetdekiUrunlerFisiReport SepetdekiUrunlerFisiXtraReport = new SepetdekiUrunlerFisiReport();

                if (Genel.TerminalAyar.FISYAZICI_58MM == true)
                {
                    SepetdekiUrunlerFisiXtraReport.PageWidth = 570;
                }
                else
                {
                    SepetdekiUrunlerFisiXtraReport.PageWidth = 795;
                }
                // The header image is stored in settings as Base64 and decoded into the report's
                // top image when present.
                if (!string.IsNullOrEmpty(Genel.AYARLAR.FIS_UST_RESIM))
                {

                    MemoryStream memoryStream = new MemoryStream(Convert.FromBase64String(Genel.AYARLAR.FIS_UST_RESIM));
                    SepetdekiUrunlerFisiXtraReport.fis_ust_image.Image = System.Drawing.Image.FromStream(memoryStream);


                }


                Genel.LoadingPanelOpen();
                SepetdekiUrunlerFisiXtraReport.PrinterName = Genel.TerminalAyar.ONDEGER_FIS_YAZICI;
                SepetdekiUrunlerFisiXtraReport.DataSource = urunListesi;
                SepetdekiUrunlerFisiXtraReport.Parameters["Tarih"].Value = DateTime.Now.ToString("dd.MM.yyyy - HH:mm:ss");
                SepetdekiUrunlerFisiXtraReport.Parameters["ToplamTutar"].Value = SepeturunListesi.Sum(a => a.Tutar).ToPara().Replace("₺", "");
                SepetdekiUrunlerFisiXtraReport.Parameters["AraTutar"].Value = SepeturunListesi.Sum(a => a.AraTutar).ToPara().Replace("₺", "");
                SepetdekiUrunlerFisiXtraReport.Parameters["KdvTutar"].Value = SepeturunListesi.Sum(a => a.KDVTutar).ToPara().Replace("₺", "");
                SepetdekiUrunlerFisiXtraReport.Parameters["Aciklama"].Value = Genel.AYARLAR.FIS_ACIKLAMA;
                SepetdekiUrunlerFisiXtraReport.Parameters["FisNo"].Value = "Fiş No:" + FisNo;
                SepetdekiUrunlerFisiXtraReport.Parameters["FisCode"].Value = FisNo;
                // The return label is reset before being set, so a reused report instance cannot
                // keep an earlier return marker.
                SepetdekiUrunlerFisiXtraReport.lbl__iade_fisno.Text = "";
                if (IadeIslemi)
                {
                    SepetdekiUrunlerFisiXtraReport.lbl__iade_fisno.Text = "*** İade Fişidir (" + IadeFisNo + ") ***";
                }
                // For the default account, Musteri and MusteriBakiyesi are left at the report's
                // own parameter values.
                if (!(Cari.LOGICALREF == Genel.ONTANIMLICARI.LOGICALREF))
                {
                    SepetdekiUrunlerFisiXtraReport.Parameters["Musteri"].Value = Cari.DEFINITION_;
                    SepetdekiUrunlerFisiXtraReport.Parameters["MusteriBakiyesi"].Value = "Bakiye:" + (Convert.ToDecimal(Cari.BAKIYE) + ToplamTutar).ToPara();
                }

                // Prefixes the salesperson's name, or the active user's name when none is
                // selected.
                SepetdekiUrunlerFisiXtraReport.Parameters["SatisDanismani"].Value = "Satış Elemanı:" + (SeciliSatisiDanismani == null ? Genel.AktifKullanici().ADI_SOYADI : SeciliSatisiDanismani.ADI_SOYADI);

                // The document is generated before the report is stored in SonYazdirilanFis and
                // before it is shown or printed.
                SepetdekiUrunlerFisiXtraReport.CreateDocument();
                this.SonYazdirilanFis = SepetdekiUrunlerFisiXtraReport;

                // With no default receipt printer configured, a preview dialog opens. Otherwise
                // the report is sent with Print.
                if (String.IsNullOrEmpty(Genel.TerminalAyar.ONDEGER_FIS_YAZICI))
                {
                    SepetdekiUrunlerFisiXtraReport.ShowPreviewDialog();
                }
                else
                {
                    SepetdekiUrunlerFisiXtraReport.Print("");
                }



                Genel.LoadingPanelClose();
            }
            catch (Exception ex)
            {
                Genel.LoadingPanelClose();
                JalmevexMessageBox.Alert(ex.Message);
            }
        }
        /// <summary>
        /// Prints with an empty receipt number for the selected credit customer.
        /// </summary>
        private void btn_fis_yazdir_my_Click(object sender, EventArgs e)
        {
            fisYazdir("",SeciliVeresiye, "");

        }
        /// <summary>
        /// Return sales always pass. Otherwise risk is the basket total plus the customer's
        /// balance, and only a strictly greater value counts as exceeding the limit. For example,
        /// 150 plus 900 gives 1050, which is over a limit of 1000. LIMITKONTROL 1 then blocks with
        /// a message, 2 warns but allows, and any other value allows silently.
        /// </summary>
        public bool risk_asimi_kontrol()
        {
            if (iadeIslemi == false)
            {


                decimal risk = SepeturunListesi.Sum(a => a.Tutar) + Convert.ToDecimal(SeciliVeresiye.BAKIYE);
                decimal risk_limit = Convert.ToDecimal(SeciliVeresiye.RISKLIMITI);
                if (risk > risk_limit)
                {

                    if (SeciliVeresiye.LIMITKONTROL == 1)
                    {
                        JalmevexMessageBox.Alert(RiskAsimiKontrolMesaj.Kullanim_Reddedildi.StringValue());
                        return false;
                    }
                    else if (SeciliVeresiye.LIMITKONTROL == 2)
                    {
                        JalmevexMessageBox.Alert(RiskAsimiKontrolMesaj.Uyari_Goruntulendi.StringValue());
                        return true;
                    }
                    else return true;

                }
                else return true;
            }
            else
            {
                return true;
            }
        }


    }
}
