/*
 * Runs the restaurant sales screen's checkout and cart. KasaOperasyonu and the split-payment
 * handler turn the cart (SepeturunListesi) into a receipt through OperasyonManager.FisOlustur.
 * They then record collections grouped from Genel.TahsilatListesi, or, on the split-payment path,
 * can send the sale to an Inpos cash register instead. Products arrive from category and PLU
 * buttons through SepeteUrunEkle, which adds a new line or raises the quantity of a matching one.
 * New lines enter through SepetLayoutEkle and leave through SepetLayoutCikar, which keep list and
 * panel in the same order, renumber lines and save the order. A customer-facing window shared
 * through Genel is redrawn under Genel.CustomerDisplayLock from the active screen's cart.
 */
using DevExpress.Xpf.LayoutControl;
using FontAwesome.Sharp;
using Inpos;
using ObroBex.BLL;
using ObroBex.DAL.Dto;
using ObroBex.DAL.Enums;
using ObroBex.DAL.Models;
using ObroBex.Wpf.Classes;
using ObroBex.Wpf.Popup;
using System;
using System.Collections.Generic;
using System.Data.Entity;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace ObroBex.Wpf.UserControls
{
    /// <summary>
    /// RestorantSatisAlisEkrani.xaml etkileşim mantığı
    /// </summary>
    public partial class RestorantSatisAlisEkrani : UserControl
    {
        /// <summary>
        /// Completes a single-tender sale. An empty cart only shows an alert. If the salesperson
        /// prompt is cancelled, nothing is written, but the loading panel is still closed. On
        /// success the receipt is created first and collections after it, because TahsilatOlustur
        /// receives the created DP_FIS.
        /// </summary>
        public void KasaOperasyonu(OdemeTipi odemeTipi, uint ZNO, uint Z_SIRANO)
        {
            bool kasaOperasyonuBasarili = false;
            // Starts as an empty DP_FIS and is replaced by FisOlustur's result. The printing block
            // below only runs after that replacement, since kasaOperasyonuBasarili is set after
            // it.
            DP_FIS? aktifFis = new DP_FIS();
            Genel.LoadingPanelOpen();
            if (SepeturunListesi.Count != 0)
            {
                bool devamEdebilirMi = true;
                // When SATISTA_SATICI_SOR is on, the sale proceeds only if the salesperson dialog
                // returns true. The screen is dimmed to 0.9 opacity while the dialog is open.
                if (Genel.AYARLAR.SATISTA_SATICI_SOR == true)
                {
                    devamEdebilirMi = false;
                    Opacity = 0.9;
                    JalmevexPopup satisdanismanisec = new JalmevexPopup(new SatisDanismaniSecPopup(Genel.AYARLAR.SATISTA_SATICI_SIFRE_SOR.GetValueOrDefault()), true);
                    satisdanismanisec.Baslik = "Satış Danışmanı Seçiniz";
                    satisdanismanisec.ShowDialog();
                    if (satisdanismanisec.DialogResult == true)
                    {
                        SeciliSatisiDanismani = satisdanismanisec.SeciliSatisDanismani;
                        devamEdebilirMi = true;
                    }
                    Opacity = 1;
                }
                if (devamEdebilirMi)
                {
                    List<SepetItemDto> dsepets = SepetItemDtoGetir(SepeturunListesi);
                    short fisHareketGrupNo = 0;
                    if (_anaEkran.bilgiFisiAktif != null)
                    {
                        // bilgiFisiAktif is turned into a short through its string form.
                        // short.Parse throws on text that is not a whole number in the short
                        // range, which stops the sale before a receipt is created.
                        fisHareketGrupNo = short.Parse(_anaEkran.bilgiFisiAktif.ToString());
                    }
                    aktifFis = new OperasyonManager().FisOlustur(
                        Genel.AYARLAR.FIS_BASLANGIC_NO, SeciliVeresiye, Genel.AktifKullanici(),
                        SeciliSatisiDanismani, dsepets, ZNO, Z_SIRANO, IadeIslemi, IadeFisNo, odemeTipi, bilgiFisi: fisHareketGrupNo, _aktifSiparis: null);
                    _seciliFis = aktifFis;
                    // Collections are written only for Nakit, Kart and Dolar. Other payment types
                    // get a receipt with no collection records from this method.
                    if (odemeTipi == OdemeTipi.Nakit || odemeTipi == OdemeTipi.Kart || odemeTipi == OdemeTipi.Dolar)
                    {
                        // Groups the collected amounts by (OdemeTipi, TahsilatAdi) and orders the
                        // groups by the numeric enum value, highest first. For example, two cash
                        // entries of 40 and 60 under the same TahsilatAdi become one group
                        // totalling 100.
                        List<IGrouping<(OdemeTipi OdemeTipi, string TahsilatAdi), OdemeTahsilatItem>> odemeales = Genel.TahsilatListesi.GroupBy(a => (a.OdemeTipi, a.TahsilatAdi)).OrderByDescending(a => (int)a.Key.OdemeTipi).ToList();
                        foreach (var odememodu in odemeales)
                        {
                            // One TahsilatOlustur call per (OdemeTipi, TahsilatAdi) group, using
                            // the Cari of the group's first entry and the sum of its amounts.
                            new OperasyonManager().TahsilatOlustur(aktifFis, odememodu.FirstOrDefault().Cari, Genel.AktifKullanici(),
                                        SeciliSatisiDanismani, Convert.ToDouble(odememodu.Sum(a => a.TahsilatEdilenTutar)),
                                        ZNO, Z_SIRANO, odememodu.FirstOrDefault().OdemeTipi, IadeIslemi, 0);
                        }
                    }

                    kasaOperasyonuBasarili = true;

                    // The order is cleared or closed here, before the loading panel closes and
                    // before any printing happens.
                    SiparisTemizleVeyaKapat(false);
                }
            }
            else
            {
                JalmevexMessageBox.Alert("Lütfen Ürün Ekleyiniz");
            }
            // The loading panel is closed on every path, including an empty cart and a cancelled
            // salesperson dialog.
            Genel.LoadingPanelClose();
            if (kasaOperasyonuBasarili)
            {
                if (Genel.TerminalAyar != null)
                {
                    if (Genel.TerminalAyar.FIS_YAZICI_AKTIF == true)
                    {
                        FisBas(aktifFis.FICHENO, SeciliVeresiye, "");
                    }
                }
                // The receipt-printer check and the makbuzSor question are independent. Both can
                // print for the same sale.
                if (makbuzSor && JalmevexMessageBox.Confirm("İşlem Tamamlandı. Makbuz Yazdırmak İstermisiniz?"))
                {
                    fisYazdir("", SeciliVeresiye, "");
                }
                // The paid total is summed here, before SepetTemize(false) runs and before the
                // customer is reset to Genel.ONTANIMLICARI.
                SonOdenenTutar = SepeturunListesi.Sum(p => p.Tutar);
                SeciliVeresiye = Genel.ONTANIMLICARI;
                SepetTemize(false);
                if (Genel.PosSatisSonlandirPopup != null)
                {
                    // The close is marshalled through the control's Dispatcher, so it runs on the
                    // UI thread that owns the popup.
                    Dispatcher.Invoke(() =>
                    {
                        Genel.PosSatisSonlandirPopup.Close();
                    });
                }

            }
        }
        /// <summary>
        /// Handles split payment. It returns at once when the selected customer (seciliveresiye)
        /// differs from the default customer and SATIS_ODEMETURU_AKTIF is on. Otherwise it asks for
        /// a salesperson if configured, then opens ParcaliOdemeResotranPopup to collect the
        /// individual payments.
        /// </summary>
        private void btn_parcali_odeme_my_Click(object sender, EventArgs e)
        {
            if (seciliveresiye.LOGICALREF != Genel.ONTANIMLICARI?.LOGICALREF && Genel.AYARLAR.SATIS_ODEMETURU_AKTIF == true)
            {
                return;
            }
            bool kasaOperasyonuBasarili = false;
            bool devamEdebilirMi = true;
            DP_FIS? aktifFis = new DP_FIS();

            if (Genel.AYARLAR.SATISTA_SATICI_SOR == true)
            {
                devamEdebilirMi = false;
                Opacity = 0.9;
                JalmevexPopup satisdanismanisec = new JalmevexPopup(new SatisDanismaniSecPopup(Genel.AYARLAR.SATISTA_SATICI_SIFRE_SOR.GetValueOrDefault()), true);
                satisdanismanisec.Baslik = "Satış Danışmanı Seçiniz";
                satisdanismanisec.ShowDialog();
                if (satisdanismanisec.DialogResult == true)
                {
                    SeciliSatisiDanismani = satisdanismanisec.SeciliSatisDanismani;
                    devamEdebilirMi = true;
                }
                Opacity = 1;
            }

            if (devamEdebilirMi)
            {
                // Tells the popup whether the current customer is the configured default customer
                // (ONDEGER_CARI_ID).
                bool iscarisecenekli = SeciliVeresiye.LOGICALREF == Genel.AYARLAR.ONDEGER_CARI_ID;
                Opacity = 0.9;
                var popup = new ParcaliOdemeResotranPopup(SepeturunListesi, SeciliSatisiDanismani, SeciliVeresiye, iscarisecenekli);
                bool? result = popup.ShowDialog();
                // The payment history and change text are copied from the popup whether or not it
                // was confirmed.
                lblParaUstu = popup.OdemeGecmisiDetaylari + "\r\n" + popup.lbl_paraustu.Content.ToString();
                if (result == true)
                {
                    // Payments are grouped by (OdemeTipi, TahsilatAdi) and totalled per group, the
                    // same way KasaOperasyonu does it.
                    List<IGrouping<(OdemeTipi OdemeTipi, string TahsilatAdi), OdemeTahsilatItem>> odemeales = Genel.TahsilatListesi.GroupBy(a => (a.OdemeTipi, a.TahsilatAdi)).OrderByDescending(a => (int)a.Key.OdemeTipi).ToList();

                    List<SepetItemDto> dsepets = SepetItemDtoGetir(SepeturunListesi);
                    DP_FIS? dpsatis = new DP_FIS();
                    // The cash-register path is taken only when the terminal's register is
                    // enabled, Genel reports a connection, fisbasildimi is false and
                    // Custom_YazarKasaEnable is on. Every other case writes the receipt locally.
                    if (Genel.TerminalAyar.YAZARKASA_AKTIF == true 
                        && Genel.YazarKasaBaglandimi == true
                        && fisbasildimi == false 
                        && Genel.Custom_YazarKasaEnable == true)
                    {

                        InposEcrSaleTotals data = default(InposEcrSaleTotals);

                        odemebutonubasildi = true;

                        // Logs in, waits 500 ms, cancels any open sale on the device and starts a
                        // new one, so the items below go into a fresh sale.
                        Inpos.InposExt.Login(timeout);
                        Thread.Sleep(500);
                        saleItems.count = 0;
                        error = Inpos.InposExt.CancelSale(timeout);
                        Inpos.InposExt.StartSale(timeout);

                        foreach (var item in SepeturunListesi)
                        {
                            if (saleItems.count == 0)
                            {
                                InposEcrSaleItem saleItem = new InposEcrSaleItem();
                                saleItem.name = item.UrunAdi;
                                // Prices go to the device as integer hundredths, so a unit price
                                // of 12.50 is sent as 1250.
                                saleItem.unitPrice = Convert.ToUInt64(item.BirimFiyati * 100);
                                // The quantity is scaled by 1000, so a quantity of 3 is sent as
                                // 3000 and 1.25 as 1250.
                                saleItem.multiplier = Convert.ToUInt32(item.Miktar * 1000);
                                saleItem.discountRate = 0;
                                saleItem.discountAmount = 0;
                                // Maps the VAT rate to a device section. KDV 0 maps to 1, KDV 1 to
                                // 2, KDV 10 to 3, and any other rate, such as 20, maps to 4.
                                saleItem.section = (byte)(item.KDV == 0 ? 1 : item.KDV == 1? 2 : item.KDV ==10? 3 : 4);
                                saleItem.unit = Unit.Adet;
                                error = Inpos.InposExt.AddSaleItem(timeout, ref saleItem, ref data);
                            }
                            else
                            {
                                error = Inpos.InposExt.AddMultipleSaleItems(timeout, ref saleItems, ref data);
                            }
                            // Resetting the count after each item means the next iteration again
                            // sees saleItems.count == 0.
                            saleItems.count = 0;
                        }
                        // Sends one payment per group, also in hundredths. Only Nakit and Kart
                        // groups are sent to the device, and Kart groups additionally go through
                        // inPosIslemi.
                        foreach (var odememodu in odemeales)
                        {
                            OdemeTipi odemeTipi = odememodu.FirstOrDefault().OdemeTipi;
                            decimal toplam = odememodu.Sum(a => a.TahsilatEdilenTutar);
                            if (odemeTipi == OdemeTipi.Nakit)
                            {
                                error = InposExt.AddPayment(Inpos.PaymentType.Nakit, Convert.ToUInt64(toplam * 100));
                            }
                            if (odemeTipi == OdemeTipi.Kart)
                            {
                                error = InposExt.AddPayment(Inpos.PaymentType.KrediKarti, Convert.ToUInt64(toplam * 100));
                                inPosIslemi(odemeTipi);
                            }
                        }
                    }
                    else
                    {
                        // The local path builds the receipt with OdemeTipi.Parçalı and zero Z
                        // numbers, and passes the current aktifSiparis along with it.
                        short fisHareketGrupNo = 0;
                        if (_anaEkran.bilgiFisiAktif != null)
                        {
                            fisHareketGrupNo = short.Parse(_anaEkran.bilgiFisiAktif.ToString());
                        }
                        aktifFis = new OperasyonManager().FisOlustur(
                            Genel.AYARLAR.FIS_BASLANGIC_NO, SeciliVeresiye, Genel.AktifKullanici(),
                            SeciliSatisiDanismani, dsepets, 0, 0, IadeIslemi, IadeFisNo, OdemeTipi.Parçalı, bilgiFisi: fisHareketGrupNo, _aktifSiparis: aktifSiparis);

                        _seciliFis = aktifFis;

                        foreach (IGrouping<(OdemeTipi OdemeTipi, string TahsilatAdi), OdemeTahsilatItem>? odememodu in odemeales)
                        {
                            OdemeTipi odemeTipi = odememodu.FirstOrDefault().OdemeTipi;
                            // As in KasaOperasyonu, only Nakit, Kart and Dolar groups produce
                            // collection records. Each uses the Cari of the group's first entry.
                            if (odemeTipi == OdemeTipi.Nakit || odemeTipi == OdemeTipi.Kart || odemeTipi == OdemeTipi.Dolar)
                            {
                                new OperasyonManager().TahsilatOlustur(aktifFis, odememodu.FirstOrDefault().Cari, Genel.AktifKullanici(),
                                            SeciliSatisiDanismani, Convert.ToDouble(odememodu.Sum(a => a.TahsilatEdilenTutar)),
                                            0, 0, odemeTipi, IadeIslemi, 0);
                            }
                        }

                        // Only the local path sets this flag. Printing, the customer reset and the
                        // cart clearing below therefore follow that path alone.
                        kasaOperasyonuBasarili = true;
                    }




                    if (kasaOperasyonuBasarili)
                    {
                        if (Genel.TerminalAyar != null)
                        {
                            if (Genel.TerminalAyar.FIS_YAZICI_AKTIF == true)
                            {
                                FisBas(aktifFis.FICHENO, SeciliVeresiye, "");
                            }
                        }
                        // The total is taken before SepetTemize(false) runs. Unlike
                        // KasaOperasyonu, this path clears the order after emptying the cart.
                        SonOdenenTutar = SepeturunListesi.Sum(p => p.Tutar);
                        SeciliVeresiye = Genel.ONTANIMLICARI;
                        SepetTemize(false);
                        SiparisTemizleVeyaKapat(false);
                    }
                }
                // Restores the full opacity that was set before the split-payment popup opened.
                Opacity = 1;
            }
        }
        /// <summary>
        /// Copies each cart line into a SepetItemDto one for one, keeping the same order. The
        /// product record is passed on as Stok.
        /// </summary>
        private List<SepetItemDto> SepetItemDtoGetir(List<SepetItemRestoran> sepetlistesi)
        {
            return sepetlistesi.Select(a => new SepetItemDto
            {
                AraTutar = a.AraTutar,
                BirimFiyati = a.BirimFiyati,
                IskontoOrani = a.IskontoOrani,
                IskontoTutar = a.IskontoTutar,
                KalanStokMiktari = a.KalanStokMiktari,
                KDV = a.KDV,
                KDVTutar = a.KDVTutar,
                Miktar = a.Miktar,
                Sira = a.Sira,
                Tutar = a.Tutar,
                UrunAdi = a.UrunAdi,
                UrunId = a.UrunId,
                Stok = a.STOK
            }).ToList();
        }
        /// <summary>
        /// Toggles the selection. Clicking a line that is already selected clears SeciliSepetItem;
        /// any other line becomes the selected one.
        /// </summary>
        private void SepetSecimKontrol(Object sender)
        {
            var item = (SepetItemRestoran)sender;
            if (item.IsSecilimi)
            {
                SeciliSepetItem = null;
            }
            else
            {
                SeciliSepetItem = item;
            }
        }
        private void İtem_JalmevexSepetItemClick(object sender, EventArgs e)
        {
            SepetSecimKontrol(sender);
        }
        /// <summary>
        /// Shows the products whose Group equals the category's karsilik, sorted by EkranSiraNo and
        /// then by Name. The grid is hidden while it is rebuilt.
        /// </summary>
        private void UrunListesiDoldur(string karsilik)
        {
            List<DPV_STOKLAR> kategoriUrunleri = PLUUrunListesi
            .Where(a => a.Group == karsilik)
            .OrderBy(x => x.EkranSiraNo)
            .ThenBy(a => a.Name)
            .ToList();
            UrunlerGrid.Visibility = Visibility.Hidden;
            // The grid is sized from the full PLU list count, not from the filtered category
            // count.
            Genel.CreateDynamicGrid(UrunlerGrid, PLUUrunListesi.Count, Genel.TerminalAyar.SATIS_EKRANI_SUTUN_SAYISI.Value);
            UrunlerGrid.Visibility = Visibility.Visible;
            UrunlerGrid.LayoutUpdated -= UrunlerGrid_LayoutUpdated;
            PLUUrunDoldur(kategoriUrunleri);
        }
        /// <summary>
        /// Picks the price for the active tariff: 0 to 4 select Price0 to Price4. Any other value
        /// falls back to Price1, so tariff 7 yields Price1.
        /// </summary>
        decimal fiyatGetir(DPV_STOKLAR Urun)
        {
            return SatisFiyatTarife == 0 ? Convert.ToDecimal(Urun.Price0) :
                SatisFiyatTarife == 1 ? Convert.ToDecimal(Urun.Price1) :
                SatisFiyatTarife == 2 ? Convert.ToDecimal(Urun.Price2) :
                SatisFiyatTarife == 3 ? Convert.ToDecimal(Urun.Price3) :
                SatisFiyatTarife == 4 ? Convert.ToDecimal(Urun.Price4) :
                Convert.ToDecimal(Urun.Price1);
        }
        /// <summary>
        /// Adds a product to the cart. A new line is created unless a line with the same UrunId
        /// exists and the product does not have HasMultiBarcode; in that case the existing line's
        /// quantity is increased. Callers return at the first await.
        /// </summary>
        private async void SepeteUrunEkle(DPV_STOKLAR Urun, decimal? miktar = null, bool? miktarPencereAcma = null)
        {
            await Task.Delay(1);
            SepetItemRestoran item = new SepetItemRestoran();
            bool eklenmismi = false;
            // Stops at the first matching line whose product has HasMultiBarcode false.
            foreach (SepetItemRestoran item1 in SepeturunListesi)
            {
                if (item1.UrunId == Urun.Logicalref)
                {
                    eklenmismi = true;
                    if (Urun.HasMultiBarcode == true)
                    {
                    }
                    else
                    {
                        item = item1;
                        break;
                    }
                }
            }
            if (eklenmismi == false)
            {
                decimal miktarpenceresi;
                // An explicit miktarPencereAcma overrides the PLU_MIKTAR_PENCERESI setting. A
                // value of 1 means the quantity window is opened after the line is added.
                miktarpenceresi = miktarPencereAcma != null ? (bool)miktarPencereAcma == true? 1 : -1 : (bool)Genel.AYARLAR.PLU_MIKTAR_PENCERESI? 1 : -1;
                decimal urunMiktar = miktar == null ? miktarpenceresi == 1 ? 1 : -1 : (decimal)miktar;
                    
                item.SatisEkranindanmi = true;
                item.UrunId = Urun.Logicalref;
                item.UrunAdi = Urun.Name;
                item.Miktar = urunMiktar;
                item.KDV = Convert.ToDouble(Urun.VAT);
                item.STOK = Urun;
                item.BirimFiyati = fiyatGetir(Urun);
                // Computes the line amounts. For 2 units at 50 with KDV 10: AraTutar is 100,
                // KDVTutar is 10 and Tutar is 110. No discount is applied here.
                item.AraTutar = item.Miktar * item.BirimFiyati;
                item.KDVTutar = item.AraTutar * (decimal)(item.KDV / 100);
                item.IskontoTutar = 0;
                item.Tutar = item.AraTutar + item.KDVTutar;

                item.KalanStokMiktari = (decimal)Urun.AMOUNT;
                // Routes clicks on the line to SepetSecimKontrol, which handles selection.
                item.JalmevexButtonClick += İtem_JalmevexSepetItemClick;
                item.IadeMi = IadeIslemi;
                // SepetLayoutEkle puts the line at the top of the list and the panel and saves the
                // order. SepetItemClick only comes after that.
                SepetLayoutEkle(item);
                if (miktarpenceresi == 1)
                {
                    item.SepetItemClick();
                }
                TutarHesapla();
                SeciliSepetItem = item;
            }
            else
            {
                // Without an explicit quantity, the existing line grows by one unit. Its amounts
                // are then recomputed by the line itself before the cart total is recomputed.
                if (miktar == null)
                {
                    item.Miktar += 1;
                }
                else
                {
                    item.Miktar += (decimal)miktar;
                }

                item.KalanStokMiktari = (decimal)Urun.AMOUNT;
                item.TutarHesapla();
                Genel.ScrollSepetSonItem(Scrollviewer);
                TutarHesapla();
                SeciliSepetItem = item;
            }
            // After either branch the barcode box is emptied and focused for the next scan, and
            // the customer display is redrawn.
            txtBarcode.Text = "";
            txtBarcode.Focus();
            UpdateCustomerDisplay();
        }

        #region Müşteri Ekranı (2. Ekran) Yardımcı Metodları

        /// <summary>
        /// Müşteri ekranını başlatır veya günceller.
        /// Her zaman aynı global ekranı kullanır.
        /// </summary>
        private void InitializeCustomerDisplay()
        {            
            // Global ekranı tüm sayfalarda paylaşmak için lock kullan
            lock (Genel.CustomerDisplayLock)
            {
                // The MusteriEkraniAktif flag stops the window from being re-created once this
                // method has already run. CloseCustomerDisplay resets the flag.
                if (Genel.MusteriEkraniAktif != 1)
                {
                    Genel.MusteriEkraniAktif = 1;
                    // Global ekranı aç veya güncelle
                    if (Genel.GlobalCustomerDisplay == null || !Genel.GlobalCustomerDisplay.IsVisible)
                    {
                        // Eğer global ekran yoksa pencere kapanmış olabilir, tekrar oluştur
                        if (Genel.GlobalCustomerDisplay != null)
                        {
                            // Any exception raised while closing the stale window is discarded so
                            // that a new one can still be created.
                            try { Genel.GlobalCustomerDisplay.Close(); } catch { }
                        }
                        Genel.GlobalCustomerDisplay = new CustomerDisplay();
                        Genel.GlobalCustomerDisplay.Show();
                    }
                }
            }
            
            // Ekranı güncelle
            UpdateCustomerDisplay();
        }

        /// <summary>
        /// Müşteri ekranını mevcut sepet durumuyla günceller.
        /// </summary>
        private void UpdateCustomerDisplay()
        {
            // Sadece global ekranı kullan (tüm sayfalarda paylaşılan)
            lock (Genel.CustomerDisplayLock)
            {
                // Does nothing if no customer window exists or if it is hidden.
                if (Genel.GlobalCustomerDisplay == null || !Genel.GlobalCustomerDisplay.IsVisible)
                    return;
                
                // Clears the display first. If no screen is active, the window is left empty.
                Genel.GlobalCustomerDisplay.ClearDisplay();

                // Aktif ekranın sepet öğelerini al
                var aktifEkran = Genel.ekranlar.FirstOrDefault(a => a.EkranButonu.IsAktif);
                // Reads the cart of the screen whose button is active, which is not necessarily
                // this control.
                if (aktifEkran?.AraSatisEkrani == null)
                    return;

                var sepetItemler = aktifEkran.AraSatisEkrani.SepeturunListesi;
                decimal ToplamTutar = 0;
                decimal KdvTutari = 0;
                
                // Products are numbered from 1 on the display.
                for (int i = 0; i < sepetItemler.Count; i++)
                {
                    var item = sepetItemler[i];
                    Genel.GlobalCustomerDisplay.AddProductToDisplay(
                        i + 1,
                        item.UrunAdi,
                        item.Miktar,
                        item.BirimFiyati,
                        item.Tutar
                    );
                    
                    ToplamTutar += item.AraTutar;
                    KdvTutari += item.KDVTutar;
                }

                // Toplam bilgilerini güncelle
                decimal PesinatOdemesi = ToplamTutar + KdvTutari;
                Genel.GlobalCustomerDisplay.UpdateTotals(ToplamTutar, KdvTutari, PesinatOdemesi);
            }
        }

        /// <summary>
        /// Sepetten ürün çıkarıldığında müşteri ekranını günceller.
        /// </summary>
        private void RemoveFromCart(SepetItemRestoran item)
        {
            // SepetLayoutCikar also removes the panel entry, renumbers the lines, sets the payment
            // buttons and saves the order.
            SepeturunListesi.Remove(item);
            SepetLayoutCikar(item);
            TutarHesapla();
            UpdateCustomerDisplay();
        }

        /// <summary>
        /// Sepet temizlendiğinde müşteri ekranını günceller.
        /// </summary>
        private void ClearCart()
        {
            // Empties only the list; the panel children are left as they are.
            SepeturunListesi.Clear();
            TutarHesapla();
            UpdateCustomerDisplay();
        }

        /// <summary>
        /// Müşteri ekranını kapatır.
        /// </summary>
        public void CloseCustomerDisplay()
        {
            // Sadece global ekranı kullan (tüm sayfalarda paylaşılan)
            lock (Genel.CustomerDisplayLock)
            {
                // The window is closed and the flag reset only while the window is visible. A
                // hidden window stays referenced in Genel.
                if (Genel.GlobalCustomerDisplay != null && 
                    Genel.GlobalCustomerDisplay.IsVisible)
                {
                    Genel.GlobalCustomerDisplay.Close();
                    Genel.GlobalCustomerDisplay = null;
                    Genel.MusteriEkraniAktif = 0;
                }
            }
        }

        #endregion

        /// <summary>
        /// Inserts at index 0 in both the list and the panel so their order stays identical, with
        /// the newest line on top. Payment buttons are enabled and the order is saved afterwards.
        /// </summary>
        private void SepetLayoutEkle(SepetItemRestoran item)
        {
            SepeturunListesi.Insert(0, item);
            item.Margin = new Thickness(0, 0, 0, 0);
            ((Panel)SepetLayout).Children.Insert(0, item);
            // Renumbering after the insert gives the new line Sira 1 and moves older lines down.
            // Adding a third line makes the earlier two 2 and 3.
            SepetLayotSirala();
            if (SepeturunListesi.Count == 0)
            {
                odeme_btn_group.IsEnabled = false;
            }
            else
            {
                odeme_btn_group.IsEnabled = true;
            }
            SiparisKaydetVeyaGuncelle();
        }

        /// <summary>
        /// Mirror of SepetLayoutEkle: removes the line from the list and the panel, renumbers,
        /// disables payment buttons when the cart is empty and saves the order.
        /// </summary>
        private void SepetLayoutCikar(SepetItemRestoran item)
        {
            SepeturunListesi.Remove(item);
            ((Panel)SepetLayout).Children.Remove(item);
            SepetLayotSirala();
            if (SepeturunListesi.Count == 0)
            {
                odeme_btn_group.IsEnabled = false;
            }
            else
            {
                odeme_btn_group.IsEnabled = true;
            }
            SiparisKaydetVeyaGuncelle();
        }

        private void SepetLayotSirala()
        {
            int sayac = 1;
            // Only SepetItemRestoran children are numbered, from 1 in panel order.
            foreach (SepetItemRestoran itemcontrol in SepetLayout.Children.OfType<SepetItemRestoran>())
            {
                itemcontrol.Sira = sayac;
                sayac = sayac + 1;
            }
            sayac = 0;
        }

        /// <summary>
        /// Adds the clicked PLU product with default quantity handling. Both null arguments defer
        /// to the global settings.
        /// </summary>
        private void Btn_JalmevexUrunClick(object sender, EventArgs e)
        {
            UrunButton jalmevexUrunCikar = (UrunButton)sender;
            DPV_STOKLAR dpstok = jalmevexUrunCikar.Urun;
            decimal? decMiktar = null;
            bool? miktarPencereAcilsin = null;//null sa ana setting e gber -1 kapalıdır 1 açıktır
            SepeteUrunEkle(dpstok, decMiktar, miktarPencereAcilsin);
            // With PLU_OTOMATIK_TEMIZLE on and a search active, the full PLU list is restored and
            // the barcode box is reset. Because SepeteUrunEkle returns at its first await, this
            // runs before the item is actually added.
            if (Genel.AYARLAR.PLU_OTOMATIK_TEMIZLE == true)
            {
                if(AramaAktifMi == true)
                {
                    AramaAktifMi = false;
                    UrunlerGrid.Visibility = Visibility.Hidden;
                    Genel.CreateDynamicGrid(UrunlerGrid, PLUUrunListesi.Count, Genel.TerminalAyar.SATIS_EKRANI_SUTUN_SAYISI.Value);
                    UrunlerGrid.Visibility = Visibility.Visible;
                    UrunlerGrid.LayoutUpdated -= UrunlerGrid_LayoutUpdated;
                    PLUUrunDoldur(PLUUrunListesi.ToList());
                    txtBarcode.Text = "";
                    txtBarcode.Focus();
                }
            }
        }

        /// <summary>
        /// Masayı kapatma durumunda - kullanıcı mesgul yaparsa diye
        /// </summary>
        public void MasayiKapatSiparisiKaydet()
        {
            // Saves the order when the table is closed. Any exception is swallowed so that closing
            // still proceeds.
            try
            {
                SiparisKaydetVeyaGuncelle();
            }
            catch { }
        }
        
        /// <summary>
        /// Builds one button per category. The category object is kept in Tag, and a click shows
        /// that category's products through its KARSILIK.
        /// </summary>
        private void KategoriListesiDoldur()
        {
            foreach (var item in kategorilistesi)
            {
                var btn = new Button();
                btn.Content = item.ADI;
                btn.Tag = item;
                btn.Style = (Style)FindResource("BlackButton");
                System.Windows.Media.BrushConverter brushConverter = new System.Windows.Media.BrushConverter();
                // Colours are applied only when the stored string passes NullorEmtyCheck; they are
                // converted with BrushConverter.
                if ( Extensions.NullorEmtyCheck(item.BackGround) == true)
                {
                    btn.Background = (System.Windows.Media.Brush)brushConverter.ConvertFrom(item.BackGround);
                }
                if ( Extensions.NullorEmtyCheck(item.ForeGround) == true)
                {
                    btn.Foreground = (System.Windows.Media.Brush)brushConverter.ConvertFrom(item.ForeGround);
                }
                btn.Margin = new Thickness(1, 2, 1, 2);
                btn.Height = 50;
                btn.Click += ((sender, e) =>
                {
                    Button btn = (Button)sender;
                    var dpkat = (DP_KATEGORI)btn.Tag;
                    UrunListesiDoldur(dpkat.KARSILIK);
                });
                kategori_listesi.Children.Add(btn);
            }
        }

        /// <summary>
        /// Shows the page-name watermark and fades it. Opacity drops by 0.1 on each of 11 steps, 80
        /// ms apart (about 0.9 s in total), and then the watermark is collapsed.
        /// </summary>
        public async void loadwatertext()
        {
            watersayfaadi.Visibility = Visibility.Visible;
            double deger = 0.6;
            for (int i = 10; i >= 0; i--)
            {
                deger = deger - 0.1;
                watersayfaadi.Opacity = deger;
                await Task.Delay(80);
            }
            watersayfaadi.Visibility = Visibility.Collapsed;
        }

        public void UpdateUI(int value)
        {
            DateTime currentTime = DateTime.Now;

            // Throttles updates: opacity changes only when more than 50 ms have passed since the
            // last applied change. previousTime moves forward only when a change is applied.
            if((DateTime.Now - previousTime).TotalMilliseconds > 50)

            {
                watersayfaadi.Opacity = value;
                previousTime = currentTime;
            }
        }

        public string AraSatisAdi
        {
            get { return arasatisadi; }
            // Setting the name also writes it into the watermark text.
            set
            {
                arasatisadi = value;
                watersayfaadi.Text = arasatisadi;
            }
        }

        public int ID { get; set; }
        private void btn_arasatis_Click(object sender, RoutedEventArgs e)
        {
        }
    }
}
