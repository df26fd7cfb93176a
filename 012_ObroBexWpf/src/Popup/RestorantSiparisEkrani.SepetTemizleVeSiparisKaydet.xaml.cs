/*
 * Runs the restaurant order window's basket and its stored order. Category buttons load product
 * lists, and a page-name text can be faded out or throttled to a new opacity. After each quantity
 * change, the table's open order in the database is brought in line with the basket: its lines are
 * added, updated or deleted, then its totals are rewritten. Clearing the basket can log the
 * cancelled items and then closes the window through SiparisTemizleVeyaKapat. That method sets
 * _suspendSiparisSync first, so sync calls made during closing do nothing.
 */
using ObroBex.BLL;
using ObroBex.DAL.Enums;
using ObroBex.DAL.Models;
using ObroBex.Wpf.Classes;
using ObroBex.Wpf.UserControls;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;

namespace ObroBex.Wpf.Popup
{
    /// <summary>
    /// Interaction logic for RestorantSiparisEkrani.xaml
    /// </summary>
    public partial class RestorantSiparisEkrani : Window
    {
        // Kategori listesi doldur
        private void KategoriListesiDoldur()
        {
            // Each category gets one button, and its Tag holds the category object so the click
            // handler can recover it.
            foreach (var item in kategorilistesi)
            {
                var btn = new Button();
                btn.Content = item.ADI;
                btn.Tag = item;
                btn.Style = (Style)FindResource("BlackButton");
                var brushConvertor = new BrushConverter();
                // A colour string is converted only when NullorEmtyCheck passes; otherwise the
                // colours from the BlackButton style stay.
                if (item.BackGround.NullorEmtyCheck())
                    btn.Background = (Brush)brushConvertor.ConvertFrom(item.BackGround);
                if (item.ForeGround.NullorEmtyCheck())
                    btn.Foreground = (Brush)brushConvertor.ConvertFrom(item.ForeGround);
                btn.Margin = new Thickness(1, 2, 1, 2);
                btn.Height = 50;
                // Click event
                btn.Click += (sender, e) => {
                    // The category is read back from the clicked button's Tag, and its KARSILIK
                    // value selects the products to show.
                    Button button = (Button)sender;
                    DP_KATEGORI btnItem = (DP_KATEGORI)button.Tag;
                    UrunListesiDoldur(btnItem.KARSILIK); //ürünleri getir
                };
                kategori_listesi.Children.Add(btn);
            }
        }
        //su efekti
        public async void loadwatertext()
        {
            watersayfaadi.Visibility = Visibility.Visible;

            // There are eleven steps of 80 ms, about 880 ms in all, and opacity drops by 0.1 each
            // step starting at 0.5. The text is collapsed at the end.
            double deger = 0.6;

            for (int i = 10; i >= 0; i--)
            {
                deger -= .1;
                watersayfaadi.Opacity = deger;

                await Task.Delay(80);

            }
            watersayfaadi.Visibility = Visibility.Collapsed;
        }

        public void UpdateUI(int value)
        {
            DateTime current = DateTime.Now;
            // A call less than 50 ms after the last applied one is dropped. previousTime moves
            // only when a value is applied.
            if ((DateTime.Now - previousTime).TotalMilliseconds > 50)
            {
                watersayfaadi.Opacity = value;
                previousTime = current;
            }

        }

        public string AraSatisAdi
        {
            get { return arasatisadi; }
            set
            {
                // The setter also writes the name into watersayfaadi, the text that loadwatertext
                // fades.
                arasatisadi = value;
                watersayfaadi.Text = arasatisadi;
            }
        }

        public int ID { get; set; }

        /// <summary>A side sale beside the table: a new sale in the quick sale window, which opens when it is closed.</summary>
        private void btn_arasatis_Click(object sender, RoutedEventArgs e)
        {
            if (Genel.HizliSatisEkraniAcikMi)
            {
                Genel.HizliSatisEkrani.YeniEkranAc();
                Genel.HizliSatisEkrani.Activate();
            }
            else
            {
                // The new window is kept in Genel.HizliSatisEkrani, where the branch above reaches
                // it on a later click.
                Genel.HizliSatisEkrani = new SatisAnaEkran();
                Genel.HizliSatisEkrani.Show();
            }
        }

        public void SepetTemize(bool log)
        {
            // The basket is copied before it is cleared, so the cancel log gets the item names,
            // amounts, prices and VAT.
            var list = SepeturunListesi.Select(a => new { a.UrunAdi, a.Miktar, a.BirimFiyati, a.Tutar, a.KDV, a.KDVTutar }).ToList();
            if (log)
            {
                Genel.LoadingPanelOpen();
                new OperasyonManager().Log_Olustur(LogIslemTuru.SiparisIptal, list, Genel.AktifKullanici().ADI_SOYADI);
                Genel.LoadingPanelClose();
            }
            this.SepetLayout.Children.Clear();
            SepeturunListesi.Clear();
            // Payment buttons are enabled only while the basket holds items.
            if (SepeturunListesi.Count == 0)
            {
                odeme_btn_group.IsEnabled = false;
            }
            else
            {
                odeme_btn_group.IsEnabled = true;
            }
            // Clearing the basket also ends return mode.
            if (IadeIslemi) { IadeIslemi = false; }
            TutarHesapla();
            UpdateCustomerDisplay();

            // With the basket empty, the window closes. The log flag is passed on, so only a
            // logged clear marks the stored open order as cancelled.
            if (SepeturunListesi.Count == 0)
            {
                SiparisTemizleVeyaKapat(log);
            }
        }
        private void btn_tumu_iptal_Click(object sender, RoutedEventArgs e)
        {
            // While the cash register is connected and payment has been pressed, the pending
            // register sale is cancelled with the timeout instead of logging a basket cancel.
            if (Genel.TerminalAyar.YAZARKASA_AKTIF == true && Genel.YazarKasaBaglandimi && odemebutonubasildi)
            {
                odemebutonubasildi = false;
                saleItems.count = 0;
                Inpos.InposExt.CancelSale(timeout);
                Genel.LoadingPanelClose();
            }
            else
            {
                SepetTemize(true);
            }
            // These run in both branches. If SepetTemize already marked the order cancelled, its
            // STATUS is 2, so the second call does not write it again.
            ClearCart();
            SiparisTemizleVeyaKapat(true);
        }

        /// <summary>
        /// Brings the stored open order of this table in line with the basket after each change. A new order is
        /// written first by "SİPARİŞ KAYDET"; a sold order (STATUS 1) and bulk changes (_suspendSiparisSync) are
        /// left alone.
        /// </summary>
        private void SiparisKaydetVeyaGuncelle()
        {
            // This also returns when the window has no active order.
            if (_suspendSiparisSync || aktifSiparis == null || aktifSiparis.STATUS != 0)
                return;
            // One timestamp is shared, so the lines and the order header get the same time. Lines
            // are synced before the totals.
            var now = DateTime.Now;
            ActualizeHareketler(new SiparisHareketRepository(), now);
            UpdateSiparisTotals(new SiparislerRepository(), now);
        }

        private void ActualizeHareketler(SiparisHareketRepository shRepo, DateTime now)
        {
            // These are all stored lines of this order, and they are compared against the basket
            // below.
            var mevcutHareketler = shRepo.GetAll(a => a.FICHEREF == aktifSiparis.LOGICALREF).ToList();

            // sira is the 1-based position of an item in the basket, and it becomes the line
            // number.
            short sira = 1;
            List<DP_SIPARIS_HAREKETLERI> guncelHareketler = new List<DP_SIPARIS_HAREKETLERI>();

            foreach (var SepetItemRestoran in SepeturunListesi)
            {
                // A stored line matches only on both product and line number. For example, with
                // stored lines (A,1) and (B,2), removing A leaves B at position 1. (B,1) is added,
                // and both old lines are deleted below.
                var mevcuthareket = mevcutHareketler.FirstOrDefault(h => h.STOCKREF == SepetItemRestoran.UrunId && h.STFICHELNNO == sira);

                if (mevcuthareket != null)
                {
                    // Quantities and prices are stored as float, converted through double.
                    mevcuthareket.AMOUNT = (float)Convert.ToDouble(SepetItemRestoran.Miktar);
                    mevcuthareket.PRICE = (float)Convert.ToDouble(SepetItemRestoran.BirimFiyati);
                    mevcuthareket.TOTAL = (float)Convert.ToDouble(SepetItemRestoran.AraTutar);
                    mevcuthareket.LINEEXP = SepetItemRestoran.UrunAdi;
                    mevcuthareket.DATE_ = now;
                    shRepo.Update(mevcuthareket);
                }
                else
                {
                    var yeniHareket = new DP_SIPARIS_HAREKETLERI
                    {
                        FICHEREF = aktifSiparis.LOGICALREF,
                        STOCKREF = SepetItemRestoran.UrunId,
                        LINETYPE = 0,
                        TRCODE = 0,
                        DATE_ = now,
                        STFICHELNNO = sira,
                        VARLIKID = _masaID,
                        AMOUNT = (float)Convert.ToDouble(SepetItemRestoran.Miktar),
                        PRICE = (float)Convert.ToDouble(SepetItemRestoran.BirimFiyati),
                        TOTAL = (float)Convert.ToDouble(SepetItemRestoran.AraTutar),
                        LINEEXP = SepetItemRestoran.UrunAdi,
                        UOMREF = null,
                        USREF = null,
                        SALESMANREF = Genel.DP_KULLANICI?.LOGO_SATICI_ID,
                        GUID = Guid.NewGuid().ToString(),
                        PRINTED = false,
                        STATUS = 0,
                        DPFICHEID = null
                    };
                    shRepo.Add(yeniHareket);
                }

                // For new lines, a placeholder with only the product and line number keeps the key
                // pair from being deleted.
                guncelHareketler.Add(mevcuthareket ?? new DP_SIPARIS_HAREKETLERI 
                { STOCKREF = SepetItemRestoran.UrunId, STFICHELNNO = sira });

                sira++;
            }
            // Any stored line whose product and line-number pair no longer sits in the basket is
            // deleted.
            var silinecekler = mevcutHareketler
                .Where(h => !guncelHareketler.Any(g => g.STOCKREF == h.STOCKREF && g.STFICHELNNO == h.STFICHELNNO))
                .ToList();

            foreach (var eskiHareket in silinecekler)
            {
                shRepo.Delete(eskiHareket);
            }
        }

        private void UpdateSiparisTotals(SiparislerRepository sipRepo, DateTime now)
        {
            float toplam = 0;
            float kdvToplam = 0;
            float genelToplam = 0;
            foreach (var urun in SepeturunListesi)
            {
                // AraTutar sums into TOTAL, KDVTutar into TOTALVAT and Tutar into NETTOTAL. An
                // empty basket writes zeros.
                toplam += (float)Convert.ToDouble(urun.AraTutar);
                kdvToplam += (float)Convert.ToDouble(urun.KDVTutar);
                genelToplam += (float)Convert.ToDouble(urun.Tutar);
            }

            aktifSiparis.TOTAL = toplam;
            aktifSiparis.TOTALVAT = kdvToplam;
            aktifSiparis.NETTOTAL = genelToplam;
            aktifSiparis.ENDDATE = now;
            // The time spent is measured from the order's DATE_ to now, or zero when no start date
            // is stored.
            aktifSiparis.TOTALTIME = aktifSiparis.DATE_.HasValue
                ? (TimeSpan?)(now - aktifSiparis.DATE_.Value)
                : TimeSpan.Zero;
            // The customer reference follows the selected credit customer and is null when none is
            // selected.
            aktifSiparis.CLIENTREF = SeciliVeresiye?.LOGICALREF;
            aktifSiparis.SALESMANREF = Genel.DP_KULLANICI?.LOGO_SATICI_ID;
            sipRepo.Update(aktifSiparis);
        }

        private void SiparisTemizleVeyaKapat(bool iptal)
        {
            // The window is done with its order: the basket is cleared after this. "Tümü İptal" (iptal) marks a still
            // open order cancelled (STATUS 2), which frees the table; a sold (STATUS 1) or saved order is left as it is.
            _suspendSiparisSync = true;
            // The suspend flag is set before the update and Close, so any sync reached while the
            // window closes returns early.
            try
            {
                if (iptal && aktifSiparis?.STATUS == 0)
                {
                    aktifSiparis.STATUS = 2;
                    aktifSiparis.CANCELLED = true;
                    aktifSiparis.ENDDATE = DateTime.Now;
                    // The duration runs from DATE_ to the end time, and it is zero when DATE_ is
                    // missing.
                    aktifSiparis.TOTALTIME = aktifSiparis.ENDDATE.Value - (aktifSiparis.DATE_ ?? aktifSiparis.ENDDATE.Value);
                    new SiparislerRepository().Update(aktifSiparis);
                }
                // Any exception from the update or from Close is swallowed.
                Close();
            }
            catch { }
        }

        private void btn_sepet_urun_arttir_my_Click(object sender, EventArgs e)
        {
            // The selected line goes up by one, then the totals, customer display and stored order
            // are refreshed in that order.
            SeciliSepetItem.Miktar++;
            TutarHesapla();
            UpdateCustomerDisplay();
            SiparisKaydetVeyaGuncelle();
        }

        private void btn_sepet_urun_eksilt_my_Click(object sender, EventArgs e)
        {
            // The quantity never drops below 1 here. At 1, only the display and the stored-order
            // sync run.
            if (SeciliSepetItem.Miktar > 1)
            {
                SeciliSepetItem.Miktar--;
                TutarHesapla();
            }
            UpdateCustomerDisplay();
            SiparisKaydetVeyaGuncelle();
        }

        private void btn_sepet_urun_iptal_my_Click(object sender, EventArgs e)
        {
            // Here only the selection is cleared. The display and stored order are then synced
            // with the basket as it stands.
            SeciliSepetItem = null;
            UpdateCustomerDisplay();
            SiparisKaydetVeyaGuncelle();
        }
    }
}
