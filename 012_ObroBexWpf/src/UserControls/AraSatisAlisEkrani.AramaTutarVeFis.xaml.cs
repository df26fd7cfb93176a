/*
 * Runs the product search, basket totals, basket-item actions, receipt printing, credit-sale
 * checks and scale commands of the sales screen. A search fills a result list on a worker thread
 * and then either adds the single match to the basket or lays out the PLU product grid. Every
 * basket change ends in TutarHesapla, which pushes the totals into labels through the property
 * setters, and usually refreshes the customer display when that setting is on. The credit-sale
 * handler picks a customer, checks the risk limit and asks for a salesperson before handing over
 * to KasaButtonIslem. fisYazdir builds the receipt report from the basket, advances the daily
 * receipt counter and either prints it or shows a preview.
 */
using DevExpress.Xpf.Core;
using DevExpress.Xpf.Editors;
using DevExpress.XtraReports.UI;
using ObroBex.BLL;
using ObroBex.DAL.Dto;
using ObroBex.DAL.Enums;
using ObroBex.DAL.Models;
using ObroBex.Wpf.Classes;
using ObroBex.Wpf.Pages;
using ObroBex.Wpf.Popup;
using System;
using System.Collections.Generic;
using System.IO;
using System.IO.Ports;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using Colors = System.Windows.Media.Colors;

namespace ObroBex.Wpf.UserControls
{
    /// <summary>
    /// Interaction logic for AraSatisAlisEkrani.xaml
    /// </summary>
    public partial class AraSatisAlisEkrani : UserControl
    {

        /// <summary>
        /// Searches stock by the typed key and shows the result. A key that parses as int is
        /// matched against barcodes and codes; anything else is matched by name. For example,
        /// "8690" takes the barcode branch, while a 13-digit barcode is beyond int range, fails
        /// TryParse and takes the name branch, where it can still match through Code, the exact
        /// Barcode or Barcode2 checks, or EkBarkod.
        /// </summary>
        public async void UrunAramaYap(string key)
        {
            // Quantity used when the single match goes straight into the basket.
            int x = 1;
            var serachResult = new List<DPV_STOKLAR>();

            // Opened before the query runs so the panel stays up across the await; it is closed at
            // the end of this method.
            Genel.LoadingPanelOpen();

            int sayi;
            bool sayisalMi = int.TryParse(key, out sayi);
            if (sayisalMi)
            {
                // The repository query runs on a worker thread. serachResult is assigned inside
                // the closure and read only after the await, so the UI thread sees the finished
                // list. Results are ordered by Cikan, highest first, and at most 100 are kept.
                await Task.Factory.StartNew(() =>
                {
                    serachResult = new StoklarViewRepository().GetAll(a => (a.Barcode.Contains(key) || a.Code.Contains(key) || a.Barcode == key || a.Barcode2 == key || a.EkBarkod.Contains(key))).OrderByDescending(a => a.Cikan).Take(100).ToList();
                });
            }
            else
            {
                await Task.Factory.StartNew(() =>
                {
                    serachResult = new StoklarViewRepository().GetAll(a => (a.Name.Contains(key) || a.Code.Contains(key) || a.Barcode == key || a.Barcode2 == key || a.EkBarkod.Contains(key))).OrderByDescending(a => a.Cikan).Take(100).ToList();
                });
            }
            Genel.LoadingPanelClose();
            UrunlerGrid.Visibility = Visibility.Visible;
            // The grid is rebuilt for the number of results with the terminal's column count.
            // SATIS_EKRANI_SUTUN_SAYISI must have a value, because Nullable.Value throws
            // InvalidOperationException when it is empty.
            Genel.CreateDynamicGrid(UrunlerGrid, serachResult.Count,Genel.TerminalAyar.SATIS_EKRANI_SUTUN_SAYISI.Value);
           UrunlerGrid.Visibility = Visibility.Hidden;
            // Detaches the layout handler from the grid after it has been rebuilt.
            UrunlerGrid.LayoutUpdated -= UrunlerGrid_LayoutUpdated;
            //Eğer sadece bir ürün bulda ise ona göre ürün işlemleri yapması gerekiyor. Ve ürün bulmuş ise ürüne çift basma işlemi olması gerekiyor.
            if (serachResult.Count == 1)
            {
                // Exactly one hit is added to the basket directly. Zero hits or several hits go to
                // the PLU grid instead, so an empty search leaves an empty grid.
                SepeteUrunEkle(serachResult[0], x, false);
            }
            else
            {
                await PLUUrunDoldur(serachResult);
            }

            //Ürün Sepete Eklenince PLU temizleme
            if (Genel.AYARLAR.PLU_OTOMATIK_TEMIZLE.GetValueOrDefault())
            {
                // With auto-clear on, search mode ends, the key box is emptied and refocused for
                // the next scan, and the grid is filled again from the same results.
                AramaAktifMi = false;
                txtBarcode.Text = "";
                txtBarcode.Focus();
                await PLUUrunDoldur(serachResult);
            }
            SpecodeButonlariOlustur();
        }


        /// <summary>
        /// Backing fields for the total properties below. Their setters write to labels, so assign
        /// through the properties to keep the screen in step.
        /// </summary>
        decimal toplamtutar = 0;
        private decimal toplamIade = 0;
        public decimal ToplamIade { get { return toplamIade; } set { toplamIade = value; } }
        private decimal toplamkdvtutar = 0;
        private decimal toplamaratutar = 0;

        /// <summary>
        /// Sepetdeki Ürünlerin topam tutarı
        /// </summary>
        public void TutarHesapla()
        {
            // Recomputes the basket totals. Each line's amount is formatted to two decimals and
            // parsed back before it is added, so rounding happens per line. For example, lines of
            // 10.004 and 5.004 add up to 15.00, not 15.008. Formatting and parsing both use the
            // current culture, so the round trip matches.
            decimal TOPLAMTUTAR = new decimal();
            decimal TOPLAMKDVTUTAR = new decimal();
            decimal TOPLAMARATUTAR = new decimal();
            foreach (SepetItem p in SepeturunListesi)
            {
                TOPLAMTUTAR = TOPLAMTUTAR + Convert.ToDecimal(p.Tutar.ToString("0.00"));
                TOPLAMKDVTUTAR = TOPLAMKDVTUTAR + Convert.ToDecimal(p.KDVTutar.ToString("0.00"));
                TOPLAMARATUTAR = TOPLAMARATUTAR + Convert.ToDecimal(p.AraTutar.ToString("0.00"));
            }
            this.ToplamTutar = TOPLAMTUTAR;
            this.ToplamKdvTutar = TOPLAMKDVTUTAR;
            this.ToplamAraTutar = TOPLAMARATUTAR;

            // Sums the Miktar quantities rather than counting lines, so weighed items can make the
            // count fractional, such as 2.5.
            decimal TOPLAMURUN = SepeturunListesi.Select(a => a.Miktar).Sum(a => a);
            // Relies on the ToplamAraTutar setter having just reset this label, so the count text
            // is appended once per recalculation.
            lbl_aratoplam.Content += " " + TOPLAMURUN.ToString() + " adet ürün";

            txtBarcode.Focus();

        }

        public decimal ToplamTutar
        {
            get
            {
                return toplamtutar;
            }
            set
            {
                toplamtutar = value;
                // Uses a fixed "0.00" format, while the other two totals use ToPara.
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
            // Does nothing when no basket item is selected, because UrunCikart returns early on
            // null.
            UrunCikart(SeciliSepetItem);
            if(Genel.AYARLAR.MUSTERI_EKRANI_AKTIF.GetValueOrDefault()) UpdateCustomerDisplay();
        }

        private void UrunCikart(SepetItem seciliSepetItem)
        {
            if (seciliSepetItem != null)
            {
                // Logs a small projection of the removed line together with the active user's name
                // before the line is removed.
                var loglist = new List<SepetItem>() { seciliSepetItem }.Select(a => new { a.UrunAdi, a.Miktar, a.BirimFiyati, a.Tutar, a.KDV, a.KDVTutar, a.Barcode1 }).ToList();
                Genel.LoadingPanelOpen();
                new OperasyonManager().Log_Olustur(DAL.Enums.LogIslemTuru.SepettenUrunCikmasi, loglist, Genel.AktifKullanici().ADI_SOYADI);
                Genel.LoadingPanelClose();
                // The position is taken before SepetLayoutCikar runs, so the same index can be
                // passed to the cash register when the sale item is deleted there.
                int index = SepeturunListesi.IndexOf(seciliSepetItem);

                SepetLayoutCikar(seciliSepetItem);
                if (SeciliSepetItem != null)
                {
                    SeciliSepetItem = null;
                }
                // The register line is deleted only when the register is enabled for this terminal
                // and a connection has been made.
                if (Genel.TerminalAyar.YAZARKASA_AKTIF.GetValueOrDefault() && Genel.YazarKasaBaglandimi)
                {
                    Inpos.InposEcrSaleTotals totals = new Inpos.InposEcrSaleTotals();
                    var result = Inpos.InposExt.DeleteSaleItem(timeout, (uint)index, ref totals);
                };
                // Totals are recalculated after the removal so the labels match the remaining
                // lines.
                TutarHesapla();

                //Müşteri ekranı güncelle
                if (Genel.AYARLAR.MUSTERI_EKRANI_AKTIF.GetValueOrDefault())
                {
                    UpdateCustomerDisplay();
                }

            }
        }

        private void btn_sepet_urun_indirim_my_Click(object sender, EventArgs e)
        {
            // Dims the screen while the modal popup is open and restores it afterwards.
            this.Opacity = 0.9;
            JalmevexPopup popup;
            // Discount for the selected line only. Totals are recalculated only when the popup is
            // confirmed, and the selection is cleared either way.
            popup = new JalmevexPopup(new SepetUrunIndirimPopup(SeciliSepetItem));
            popup.Baslik = "İskonto";

            popup.ShowDialog();
            if (popup.DialogResult.GetValueOrDefault())
            {
                TutarHesapla();
            }
            SeciliSepetItem = null;
            this.Opacity = 1;
            //Müşteri ekranı güncelle
            if (Genel.AYARLAR.MUSTERI_EKRANI_AKTIF.GetValueOrDefault())
            {
                UpdateCustomerDisplay();
            }
        }

        private void btn_sepetliste_indirim_my_Click(object sender, EventArgs e)
        {
            this.Opacity = 0.9;
            JalmevexPopup popup;
            // Same discount popup, given the whole basket list instead of one item.
            popup = new JalmevexPopup(new SepetUrunIndirimPopup(SepeturunListesi));
            popup.Baslik = "İskonto";

            popup.ShowDialog();
            if (popup.DialogResult.GetValueOrDefault())
            {
                TutarHesapla();
            }
            this.Opacity = 1;
            //Müşteri ekranı güncelle
            if (Genel.AYARLAR.MUSTERI_EKRANI_AKTIF.GetValueOrDefault())
            {
                UpdateCustomerDisplay();
            }
        }

        private void btn_veresiye_iptal_my_Click(object sender, EventArgs e)
        {
            //Seçili kişidensa onu kaldırıyoruz. Default bir cari hesaba yeni bi satış işlemine geçiyoruz.
            SeciliVeresiye = null;
        }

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
                    // The button colour shows the mode: light green while search is active, RGB
                    // 165/203/232 while it is not.
                    btn_urunara.Resources["Background"] = new SolidColorBrush(Colors.LightGreen);
                }
                else
                {
                    btn_urunara.Resources["Background"] = new SolidColorBrush(Color.FromRgb(165, 203, 232));
                }
            }
        }

        private bool _aramaAktifMi = false;
        /// <summary>
        /// Toggles product search mode and opens the on-screen keyboard on touch setups. Turning
        /// search off restores the grid from PLUUrunListesi and clears the key box.
        /// </summary>
        private void btn_urunara_Click(object sender, RoutedEventArgs e)
        {
            if (Genel.AYARLAR.DOKUNMATIK_EKRAN_KULLANIMI.GetValueOrDefault()) Genel.klavyeAc();

            AramaAktifMi = !AramaAktifMi;
            if (!AramaAktifMi)
            {
                UrunlerGrid.Visibility = Visibility.Visible;
                Genel.CreateDynamicGrid(UrunlerGrid, PLUUrunListesi.Count, Genel.TerminalAyar.SATIS_EKRANI_SUTUN_SAYISI.Value);
                UrunlerGrid.Visibility = Visibility.Hidden;
                UrunlerGrid.LayoutUpdated -= UrunlerGrid_LayoutUpdated;

                // Fills the grid from a copy of the current PLU list and is not awaited. The
                // continuation may run off the UI thread, so the specode buttons are built through
                // the Dispatcher.
                PLUUrunDoldur(PLUUrunListesi.ToList()).ContinueWith(t => { this.Dispatcher.Invoke(() => SpecodeButonlariOlustur()); });
                txtBarcode.Text = "";
                txtBarcode.Focus();
            }
        }


        private void txt_urunadi_EditValueChanged(object sender, EditValueChangedEventArgs e)
        {

        }

        private void btn_para_ustu_my_Click(object sender, EventArgs e)
        {
            this.Opacity = 0.9;
            JalmevexPopup popup;
            // Passes the current basket total to the change calculator popup.
            popup = new JalmevexPopup(new PasaUstuPopup(ToplamTutar));
            popup.Baslik = "Para Üstü";
            popup.ShowDialog();
            this.Opacity = 1;
        }

        private void btn_sepet_urun_terazi_my_Click(object sender, EventArgs e)
        {
            // Copies the scale reading into the quantity of secilisepet only when the scale
            // reports a stable weight.
            if (Terazi1Sabitmi == true)
            {
                secilisepet.Miktar = Convert.ToDecimal(TeraziValue);
            }
        }

        /// <summary>
        /// Dışardan erişilebilmesi için.
        /// </summary>
        public async void FisBas(string FisNo, DPV_CARILER Cari, string aciklama)
        {
            // Prints only when the receipt printer is enabled for this terminal. fisYazdir itself
            // does not check this setting.
            if (Genel.TerminalAyar.FIS_YAZICI_AKTIF.GetValueOrDefault())
            {
                fisYazdir(FisNo, Cari, aciklama);
            }

        }

        /// <summary>
        /// Builds and prints the sales receipt for the current basket. Any exception closes the
        /// loading panel and shows its message instead of propagating.
        /// </summary>
        public void fisYazdir(string FisNo, DPV_CARILER Cari, string aciklama)
        {
            try
            {
                var collections = new List<DAL.Dto.SepetdekiUrunlerFisi>();
                foreach (var item in SepeturunListesi)
                {
                    // Price and amount are rounded to two decimals away from zero, so 12.345
                    // becomes 12.35, and the currency sign is stripped.
                    collections.Add(new DAL.Dto.SepetdekiUrunlerFisi()
                    {
                        UrunAdi = item.UrunAdi,
                        Fiyat = decimal.Round(item.BirimFiyati, 2, MidpointRounding.AwayFromZero).ToPara().Replace("₺", ""),
                        Kdv = (item.KDV.ToString()),
                        Adet = item.Miktar.ToString(),
                        Tutar = decimal.Round(item.Tutar, 2, MidpointRounding.AwayFromZero).ToPara().Replace("₺", "")
                    });
                }

                // Both receipt counter settings get defaults when empty, so the comparison below
                // always has a date.
                Genel.AYARLAR.FIS_GUN_TARIH = Genel.AYARLAR.FIS_GUN_TARIH ?? DateTime.Now;
                Genel.AYARLAR.FIS_SIRA_NO = Genel.AYARLAR.FIS_SIRA_NO ?? 0;
                var time = DateTime.Now;
                int? yeniFisNo = 0;

                // Only the day of the year is compared. On the same day the counter goes up by
                // one, for example 4 to 5; otherwise it restarts at 1 and the date is stored. The
                // settings are saved in both branches.
                if (time.DayOfYear == Genel.AYARLAR.FIS_GUN_TARIH.Value.DayOfYear)
                {
                    yeniFisNo = Genel.AYARLAR.FIS_SIRA_NO + 1;
                    Genel.AYARLAR.FIS_SIRA_NO = yeniFisNo;
                    new AyarlarRepository().Update(Genel.AYARLAR);
                }
                else
                {
                    yeniFisNo = 1;
                    Genel.AYARLAR.FIS_SIRA_NO = yeniFisNo;
                    Genel.AYARLAR.FIS_GUN_TARIH = DateTime.Now;
                    new AyarlarRepository().Update(Genel.AYARLAR);
                }

                var fis = new Report.SepetdekiUrunlerFisiReport();

                // The page width depends on the terminal's 58 mm printer setting.
                if (Genel.TerminalAyar.FISYAZICI_58MM.GetValueOrDefault())
                {
                    fis.PageWidth = 570;
                }
                else
                {
                    fis.PageWidth = 795;
                }

                if (!string.IsNullOrEmpty(Genel.AYARLAR.FIS_UST_RESIM))
                {
                    // The header image is stored as Base64 text in the settings. Bad data throws
                    // here and is handled by the catch below.
                    var ms = new MemoryStream(Convert.FromBase64String(Genel.AYARLAR.FIS_UST_RESIM));
                    fis.fis_ust_image.Image = System.Drawing.Image.FromStream(ms);
                }

                Genel.LoadingPanelOpen();
                fis.PrinterName = Genel.TerminalAyar.ONDEGER_FIS_YAZICI;//yazdirma islemi icin
                fis.DataSource = collections;//data baglantisi icin

                // The page height grows with one row step per two items and is clamped to
                // 2000–50000. For 3 items: ceil(1.5) = 2 rows gives 878.5526 + 400 + 163.729 ≈
                // 1442, which is raised to 2000. The height first goes above 2000 at 17 items,
                // with 9 rows giving ≈ 2015.3 and a page height of 2016.
                float marginsum = 81.8645f + 399.085f + 388.7631f + 8.84f;
                float HeightToWidth = 400;
                int rowcount = Convert.ToInt32(Math.Ceiling((float)collections.Count / 2));
                float TotalHeigh = marginsum + HeightToWidth + (rowcount * 81.8645f);
                if (TotalHeigh < 2000) TotalHeigh = 2000;
                if (TotalHeigh > 50000) TotalHeigh = 50000;
                fis.PageHeight = Convert.ToInt32(Math.Ceiling(TotalHeigh));
                fis.PaperKind = DevExpress.Drawing.Printing.DXPaperKind.Custom;

                fis.Parameters["Tarih"].Value = DateTime.Now.ToString("dd.MM.yyyy - HH:mm:ss");
                // These totals sum the unrounded line values, unlike TutarHesapla, which rounds
                // each line first.
                fis.Parameters["ToplamTutar"].Value = SepeturunListesi.Sum(a => a.Tutar).ToPara().Replace("₺", "");
                fis.Parameters["AraTutar"].Value = SepeturunListesi.Sum(a => a.AraTutar).ToPara().Replace("₺", "");
                fis.Parameters["KdvTutar"].Value = SepeturunListesi.Sum(a => a.KDVTutar).ToPara().Replace("₺", "");
                fis.Parameters["Aciklama"].Value = Genel.AYARLAR.FIS_ACIKLAMA;
                fis.Parameters["FisNo"].Value = "Fiş No:" + FisNo;
                fis.Parameters["FisCode"].Value = FisNo;
                fis.lbl__iade_fisno.Text = "";
                // Return receipts get a banner carrying the original receipt number.
                if (IadeIslemi)
                {
                    fis.lbl__iade_fisno.Text = "*** İade Fişidir (" + IadeFisNo + ") ***";
                }

                // The customer name and balance appear only for a non-default customer. The
                // balance printed is the stored balance plus this basket: BAKIYE 150 with a total
                // of 40 prints 190.
                if (!Cari.LOGICALREF.Equals(Genel.ONTANIMLICARI.LOGICALREF))
                {
                    fis.Parameters["Musteri"].Value = Cari.DEFINITION_;
                    fis.Parameters["MusteriBakiyesi"].Value = "Bakiye:" + (Convert.ToDecimal(Cari.BAKIYE) + ToplamTutar).ToPara();
                }
                // Falls back to the logged-in user when no salesperson was chosen.
                fis.Parameters["SatisDanismani"].Value =
                    "Satış Elemanı:" + (SeciliSatisiDanismani == null ? Genel.AktifKullanici().ADI_SOYADI : SeciliSatisiDanismani.ADI_SOYADI);

                fis.CreateDocument();

                // Keeps the last generated report available to other code.
                SonYazdirilanFis = fis;
                // Without a default printer name the report opens in a preview dialog instead of
                // printing.
                if (string.IsNullOrEmpty(Genel.TerminalAyar.ONDEGER_FIS_YAZICI))
                {
                    fis.ShowPreviewDialog();
                }
                else
                {
                    fis.Print();
                }


                Genel.LoadingPanelClose();
            }
            catch (Exception ex)
            {
                Genel.LoadingPanelClose();
                JalmevexMessageBox.Alert(ex.Message);
            }

        }

        private void btn_fis_yazdir_my_Click(object sender, EventArgs e)
        {
            // Reprints the current basket with an empty receipt number for the selected customer.
            fisYazdir("", SeciliVeresiye, "");
        }
        /// <summary>
        /// Returns false to block a credit sale that would exceed the customer's limit. Returns
        /// always pass. For example, a balance of 900 plus a basket of 150 against a limit of 1000
        /// gives 1050 &gt; 1000: LIMITKONTROL 1 shows a message and blocks, LIMITKONTROL 2 warns
        /// and allows, and any other value allows silently. A result exactly equal to the limit
        /// passes, because the test is strict.
        /// </summary>
        public bool risk_asimi_kontrol()
        {
            if (!iadeIslemi)
            {
                decimal cari_bakiye = SepeturunListesi.Sum(a => a.Tutar) + Convert.ToDecimal(SeciliVeresiye.BAKIYE);
                decimal riskLimiti = Convert.ToDecimal(SeciliVeresiye.RISKLIMITI);
                if (cari_bakiye > riskLimiti)
                {
                    if (SeciliVeresiye.LIMITKONTROL.GetValueOrDefault() == 1)
                    {
                        JalmevexMessageBox.Alert(MyEnum.StringValue(RiskAsimiKontrolMesaj.RiskAsimi_KaydetSavma));
                        return false;
                    }
                    else if (SeciliVeresiye.LIMITKONTROL == 2)
                    {
                        JalmevexMessageBox.Alert(MyEnum.StringValue(RiskAsimiKontrolMesaj.RiskAsimi_KaydetInsin));
                        return true;
                    }
                    return true;
                }
                return true;

            }
            else
            {
                return true;
            }
        }
        /// <summary>
        /// True only while the credit-sale handler re-invokes itself after a customer is picked,
        /// and reset to false right after that call.
        /// </summary>
        private bool makbuzSor;

        private void btn_veresiye_satis_yap_my_Click(object sender, EventArgs e)
        {
            // A sale on account needs a real customer, so the default customer first opens the
            // customer picker and asks for confirmation.
            if (SeciliVeresiye.LOGICALREF.Equals(Genel.ONTANIMLICARI.LOGICALREF))
            {
                JalmevexPopup popup;
                popup = new JalmevexPopup(new CariKartlariPage(true, ""));
                popup.Baslik = "Cari Kartı Seç";
                popup.ShowDialog();
                if (popup.PopupDialogResult)
                {
                    bool result = JalmevexMessageBox.Confirm(popup.SeciliVeresiye.DEFINITION_ + " Eminmisiniz?");
                    if (result)
                    {
                        SeciliVeresiye = popup.SeciliVeresiye;

                        // Runs this handler again now that a non-default customer is set, so it
                        // takes the else branch with the risk check and the sale. If the chosen
                        // card is the default customer, the picker opens again. KasaOperasyonu
                        // offers the receipt only when the sale went through.
                        makbuzSor = true;
                        btn_veresiye_satis_yap_my_Click(sender, e);
                        makbuzSor = false;
                    }
                }
            }
            else
            {
                // Every exit from this branch closes the loading panel, including the early return
                // after a failed risk check.
                Genel.LoadingPanelOpen();
                if (SepeturunListesi.Count != 0)
                {
                    bool SECIMYAPILDIMI = true;
                    //Risk aşımı kontrolleri. Eğer true dönerse devam et uyarı ver aşıldığını false dönerse kayıt işlemini gerçekleştirme.
                    if (!risk_asimi_kontrol())
                    {
                        Genel.LoadingPanelClose();
                        return;
                    }


                    // When the setting is on, the sale continues only if a salesperson is picked
                    // in the popup, with the password prompt decided by a second setting.
                    // Cancelling leaves SECIMYAPILDIMI false and nothing is recorded.
                    if (Genel.AYARLAR.SATISTA_SATICI_SOR.GetValueOrDefault())
                    {
                        SECIMYAPILDIMI = false;
                        this.Opacity = 0.9;
                        JalmevexPopup popup;
                        popup = new JalmevexPopup(new SatisDanismaniSecPopup(Genel.AYARLAR.SATISTA_SATICI_SIFRE_SOR.GetValueOrDefault()));
                        popup.Baslik = "Satış Danışmanı Seçiniz";
                        popup.ShowDialog();
                        if (popup.DialogResult.GetValueOrDefault())
                        {
                            SeciliSatisiDanismani = popup.SeciliSatisDanismani;
                            SECIMYAPILDIMI = true;
                        }
                        this.Opacity = 1;
                    }

                    if (SECIMYAPILDIMI)
                    {
                        KasaButtonIslem(OdemeTipi.Veresiye);
                    }
                }
                else
                {
                    JalmevexMessageBox.Alert("Lütfen Ürün Ekleyiniz");
                }
                Genel.LoadingPanelClose();
            }
        }

        private void btn_sepet_urun_fiyat_degistir_my_Click(object sender, EventArgs e)
        {
            // Only admin users may change a line price. Others get a message and nothing changes.
            if (Genel.AktifKullanici().KullaniciYetkiGetir().IsAdmin)
            {
                this.Opacity = 0.9;
                JalmevexPopup popup;
                popup = new JalmevexPopup(new SepetUrunFiyatDegistirPopup(SeciliSepetItem));
                popup.Baslik = "Sepet Ürün Fiyat Değiştir";

                popup.ShowDialog();
                if (popup.DialogResult.GetValueOrDefault())
                {
                    TutarHesapla();
                }
                SeciliSepetItem = null;
                this.Opacity = 1;
                //Müşteri ekranı güncelle
                if (Genel.AYARLAR.MUSTERI_EKRANI_AKTIF.GetValueOrDefault())
                {
                    UpdateCustomerDisplay();
                }
            }
            else
            {
                JalmevexMessageBox.Alert("Bu İşlem İçin Yetkiniz Bulunmamaktadır");
            }
        }

        private void btn_sepet_miktar_degistir_my_Click(object sender, EventArgs e)
        {

            this.Opacity = 0.9;
            // The popup is kept in a variable so the entered quantity can be read after it closes.
            // The quantity is applied and totals recalculated only on confirmation.
            MiktarGirisiPopup miktarGirisiPopup = new MiktarGirisiPopup(SeciliSepetItem);
            JalmevexPopup popup;
            popup = new JalmevexPopup(miktarGirisiPopup);
            popup.Baslik = "Miktar Girişi";

            popup.ShowDialog();
            if (popup.DialogResult.GetValueOrDefault())
            {
                SeciliSepetItem.Miktar = miktarGirisiPopup.GirilenMiktar;
                TutarHesapla();
            }
            SeciliSepetItem = null;
            this.Opacity = 1;
            //Müşteri ekranı güncelle
            if (Genel.AYARLAR.MUSTERI_EKRANI_AKTIF.GetValueOrDefault())
            {
                UpdateCustomerDisplay();
            }
        }

        private async void btn_hediye_fisi_my_Click(object sender, EventArgs e)
        {
            // A gift receipt is for one selected line; without a selection nothing happens.
            if (SeciliSepetItem == null) return;
            var fis = new ObroBex.Report.HediyeFisiYeniReport();

            Genel.LoadingPanelOpen();
            // The report is filled and generated on a worker thread. It is printed, or previewed
            // when no printer name is set, back on the UI thread after the await.
            await Task.Factory.StartNew(() =>
            {
                fis.PrinterName = Genel.TerminalAyar.ONDEGER_FIS_YAZICI;//yazdirma islemi icin

                fis.Parameters["Tarih"].Value = "Tarih:" + DateTime.Now.ToShortDateString();
                fis.Parameters["Saat"].Value = "Saat:" + DateTime.Now.ToShortTimeString();
                fis.Parameters["Kasiyer"].Value = Genel.AktifKullanici().ADI_SOYADI;

                string urunadi = SeciliSepetItem.UrunAdi;
                string barcode = SeciliSepetItem.Barcode1;

                fis.Parameters["UrunAdi"].Value = urunadi;
                fis.Parameters["Barcode1"].Value = barcode;
                fis.CreateDocument();
            });
            Genel.LoadingPanelClose();

            if (string.IsNullOrEmpty(Genel.TerminalAyar.ONDEGER_FIS_YAZICI))
            {
                fis.ShowPreviewDialog();
            }
            else
            {
                fis.Print();
            }
        }

        private void btn_son_fis_yazdir_my_Click(object sender, EventArgs e)
        {
            this.Opacity = 0.9;
            JalmevexPopup popup;
            // Opens the recent receipts popup with no preset filter argument.
            popup = new JalmevexPopup(new SonSatisFisiPopup(null));
            popup.Baslik = "Son Satış Fişleri";
            popup.ShowDialog();
            this.Opacity = 1;
        }
        private void txt_terazi_PreviewMouseUp(object sender, System.Windows.Input.MouseButtonEventArgs e)
        {
            // Sends the scale command only when the port exists and is open.
            if (serial1 != null)
            {
                if (serial1.IsOpen == true)
                {
                    // Writes block for up to 5000 ms before throwing a TimeoutException, which the
                    // catch turns into a message.
                    serial1.WriteTimeout = 5000;
                    string ESCSequence = "KEY17";
                    string endLine = "\r\n";
                    byte[] dara = { 0xaf };
                    byte[] sifirla = { 0x23 };
                    try
                    {
                        // Writes the escape text, the single byte in dara and a CR LF terminator
                        // in that order, with a 1 ms pause between writes.
                        serial1.Write(ESCSequence);
                        System.Threading.Thread.Sleep(1);
                        serial1.Write(dara, 0, 1);
                        System.Threading.Thread.Sleep(1);
                        serial1.Write(endLine);
                        System.Threading.Thread.Sleep(1);
                    }
                    catch
                    {
                        MessageBox.Show("Tartım işlemi devam ettiği için, dara alırken sorun oluştu.");
                    }

                }
            }
        }
    }
}
