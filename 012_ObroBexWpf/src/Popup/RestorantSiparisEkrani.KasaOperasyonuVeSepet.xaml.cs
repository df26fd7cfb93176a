/*
 * Handles checkout and basket upkeep for the restaurant order window. A sale turns the basket
 * controls into DTOs, has OperasyonManager create a fiche, and adds one collection per payment
 * group taken from Genel.TahsilatListesi. It then prints if that is enabled, resets the customer
 * and clears the basket and the order. The split-payment path either drives an Inpos cash register
 * or records the fiche locally. Basket helpers keep SepeturunListesi and the SepetLayout children
 * in step and save the order after each change. Customer-display helpers share
 * Genel.GlobalCustomerDisplay under Genel.CustomerDisplayLock.
 */
using DevExpress.Xpf.Printing;
using Inpos;
using ObroBex.BLL;
using ObroBex.DAL.Dto;
using ObroBex.DAL.Enums;
using ObroBex.DAL.Models;
using ObroBex.Wpf.Classes;
using ObroBex.Wpf.UserControls;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Threading;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Documents;
using System.Windows.Input;
using System.Windows.Threading;
using Path = System.IO.Path;

namespace ObroBex.Wpf.Popup
{
    public partial class RestorantSiparisEkrani : Window
    {
        /// <summary>
        /// Completes a sale for the given payment type and Z numbers. An empty basket only raises
        /// an alert and records nothing. The loading panel stays open while records are written and
        /// is closed before any print or confirm dialog appears.
        /// </summary>
        public void KasaOperasyonu(OdemeTipi odemeTipi, uint ZNO, uint Z_SIRANO)
        {
            bool islembasariliMi = false;
            DP_FIS yeniFis = new DP_FIS();
            Genel.LoadingPanelOpen();

            if (SepeturunListesi.Count != 0)
            {
                bool satisDanismaniSecildi = true;
                // When sellers must be chosen, cancelling the popup leaves satisDanismaniSecildi
                // false. No fiche is created, islembasariliMi stays false, and the method ends
                // after closing the loading panel. Opacity dims this window while the modal is
                // shown.
                if (Genel.AYARLAR.SATISTA_SATICI_SOR.GetValueOrDefault())
                {
                    satisDanismaniSecildi = false;
                    this.Opacity = 0.9;
                    JalmevexPopup popup = new JalmevexPopup(new SatisDanismaniSecPopup(Genel.AYARLAR.SATISTA_SATICI_SIFRE_SOR.GetValueOrDefault()), true)
                    {
                        Baslik = "Satış Danışmanı Seçiniz"
                    };

                    popup.ShowDialog();

                    if (popup.DialogResult.GetValueOrDefault())
                    {
                        SeciliSatisiDanismani = popup.SeciliSatisDanismani;
                        satisDanismaniSecildi = true;
                    }

                    this.Opacity = 1;
                }

                if (satisDanismaniSecildi)
                {
                    var sepetItems = SepetItemDtoGetir(SepeturunListesi);
                    short bilgiFisi = 0;
                    // bilgiFisi comes from the string form of the main screen's bilgiFisiAktif, so
                    // a value that is not a valid short makes short.Parse throw.
                    bilgiFisi = short.Parse(_anaEkran.bilgiFisiAktif.ToString());
                    // The new fiche is also kept in _seciliFis, which ties the selected fiche to
                    // this sale for later use by the window.
                    yeniFis = new OperasyonManager().FisOlustur(Genel.AYARLAR.FIS_BASLANGIC_NO, SeciliVeresiye, Genel.AktifKullanici(), SeciliSatisiDanismani, sepetItems, ZNO, Z_SIRANO, IadeIslemi, IadeFisNo, odemeTipi, null, null, null, null, bilgiFisi, aktifSiparis);
                    _seciliFis = yeniFis;


                    // Collections are written only for cash, card or cheque; any other payment
                    // type, such as ACIKHESAP, records the fiche alone.
                    if (odemeTipi == OdemeTipi.NAKIT || odemeTipi == OdemeTipi.KREDIKARTI || odemeTipi == OdemeTipi.CEK)
                    {
                        // Collections are grouped by payment type and name and run from the
                        // highest OdemeTipi value down. Each group yields one collection, built
                        // from the summed amount of its entries.
                        var tutarlar = Genel.TahsilatListesi.GroupBy(a => new { a.OdemeTipi, a.TahsilatAdi }).OrderByDescending(a => (int)a.Key.OdemeTipi).ToList();

                        foreach (var tutar in tutarlar)
                        {
                            // Cari and OdemeTipi come from the first entry of each group. The
                            // decimal sum is converted to double, so cash entries of 30 and 20
                            // under one name become a single cash collection of 50.
                            new OperasyonManager().TahsilatOlustur(yeniFis, tutar.FirstOrDefault().Cari, Genel.AktifKullanici(), SeciliSatisiDanismani, Convert.ToDouble(tutar.Sum(a => a.TahsilatEdilenTutar)), ZNO, Z_SIRANO, tutar.FirstOrDefault().OdemeTipi, IadeIslemi, 0);
                        }
                    }

                    islembasariliMi = true;
                }
            }
            else
            {
                JalmevexMessageBox.Alert("Lütfen Ürün Ekleyiniz");
            }

            Genel.LoadingPanelClose();

            if (islembasariliMi)
            {
                // Receipt printing needs both a loaded TerminalAyar and its printer flag; the
                // fiche number comes from the fiche just created.
                if (Genel.TerminalAyar != null && Genel.TerminalAyar.FIS_YAZICI_AKTIF.GetValueOrDefault())
                {
                    FisBas(yeniFis.FICHENO, SeciliVeresiye, "");
                }
                if (makbuzSor && JalmevexMessageBox.Confirm("İşlem Tamamlandı. Makbuz Yazdırmak İstermisiniz?"))
                {
                    fisYazdir("", SeciliVeresiye, "");
                }

                // The paid total is summed from the basket here, before SepetTemize and
                // SiparisTemizleVeyaKapat run. The customer is then reset to the default customer
                // so the next sale starts from it.
                SonOdenenTutar = SepeturunListesi.Sum(p => p.Tutar);
                SeciliVeresiye = Genel.ONTANIMLICARI;

                SepetTemize(false);
                SiparisTemizleVeyaKapat(false);

                if (Genel.PosSatisSonlandirPopup != null)
                {
                    // Dispatcher.Invoke runs the close synchronously on this window's UI thread.
                    this.Dispatcher.Invoke(() =>
                    {
                        Genel.PosSatisSonlandirPopup.Close();
                    });
                }
            }
        }



        /// <summary>
        /// Opens the split-payment flow. When SATIS_ODEMETURU_AKTIF is on and the customer's
        /// LOGICALREF differs from the default customer's, the click does nothing.
        /// </summary>
        private void btn_parcali_odeme_my_Click(object sender, EventArgs e)
        {
            if (!(seciliveresiye.LOGICALREF == Genel.ONTANIMLICARI?.LOGICALREF) && Genel.AYARLAR.SATIS_ODEMETURU_AKTIF.GetValueOrDefault())
            {
                return;
            }
            bool islembasariliMi = false;
            bool satisDanismaniSecildi = true;
            DP_FIS yeniFis = new DP_FIS();

            if (Genel.AYARLAR.SATISTA_SATICI_SOR.GetValueOrDefault())
            {
                satisDanismaniSecildi = false;
                this.Opacity = 0.9;
                JalmevexPopup popup = new JalmevexPopup(new SatisDanismaniSecPopup(Genel.AYARLAR.SATISTA_SATICI_SIFRE_SOR.GetValueOrDefault()), true)
                {
                    Baslik = "Satış Danışmanı Seçiniz"
                };

                popup.ShowDialog();

                if (popup.DialogResult.GetValueOrDefault())
                {
                    SeciliSatisiDanismani = popup.SeciliSatisDanismani;
                    satisDanismaniSecildi = true;
                }

                this.Opacity = 1;
            }

            if (satisDanismaniSecildi)
            {
                // veresiyeMi is true when the current customer's LOGICALREF equals the configured
                // ONDEGER_CARI_ID; it is passed to the split-payment popup.
                bool veresiyeMi = SeciliVeresiye.LOGICALREF == Genel.AYARLAR.ONDEGER_CARI_ID;
                this.Opacity = 0.9;

                ParcaliOdemeResotranPopup parcaliOdemePopup = new ParcaliOdemeResotranPopup(SepeturunListesi, SeciliSatisiDanismani, SeciliVeresiye, veresiyeMi);

                var showDialog = parcaliOdemePopup.ShowDialog();

                // The change text is built from the popup's payment history and change label as
                // soon as the popup closes, whether or not it was confirmed.
                lblParaUstu = parcaliOdemePopup.OdemeGecmisiDetaylari + "\r\n" + parcaliOdemePopup.lbl_paraustu.Content.ToString();

                if (showDialog.GetValueOrDefault())
                {
                    // Grouped the same way as in KasaOperasyonu: by payment type and collection
                    // name, highest OdemeTipi first. The list is read after the popup has closed.
                    var tahsilatListe = Genel.TahsilatListesi.GroupBy(a => new { a.OdemeTipi, a.TahsilatAdi }).OrderByDescending(a => (int)a.Key.OdemeTipi).ToList();
                    var sepetItems = SepetItemDtoGetir(SepeturunListesi);
                    var fissi = new DP_FIS();

                    // The cash-register branch runs only if the register is enabled in the
                    // terminal settings, connected, custom-enabled, and fisbasildimi is not true.
                    // In this branch the method records no fiche and leaves islembasariliMi false,
                    // so the clearing block below does not run from here.
                    if (Genel.TerminalAyar.YAZARKASA_AKTIF.GetValueOrDefault() && Genel.YazarKasaBaglandimi && fisbasildimi != true && Genel.Custom_YazarKasaEnable == true)
                    {
                        InposEcrSaleTotals res = new InposEcrSaleTotals();
                        odemebutonubasildi = true;

                        // Register order: log in, pause 500 ms, cancel any open sale, then start a
                        // new sale before adding items.
                        Inpos.InposExt.Login(timeout);
                        Thread.Sleep(500);
                        saleItems.count = 0;
                        error = Inpos.InposExt.CancelSale(timeout);
                        Inpos.InposExt.StartSale(timeout);

                        foreach (var urun in SepeturunListesi)
                        {

                            if (saleItems.count == 0)
                            {
                                // Prices are sent in hundredths and quantities in thousandths, so
                                // a unit price of 12.50 becomes 1250 and a quantity of 1.5 becomes
                                // 1500. Section depends on KDV: 0 gives 1, 1 gives 2, 10 gives 3,
                                // and any other rate gives 4, so KDV 20 maps to section 4.
                                InposEcrSaleItem saleItem = new InposEcrSaleItem
                                {
                                    name = urun.UrunAdi,
                                    unitPrice = Convert.ToUInt64(urun.BirimFiyati * 100),
                                    multiplier = Convert.ToUInt32(urun.Miktar * 1000),
                                    discountRate = 0,
                                    discountAmount = 0,
                                    section = (urun.KDV == 0 ? (byte)1 : (urun.KDV == 1 ? (byte)2 : (urun.KDV == 10 ? (byte)3 : (byte)4))),
                                    unit = default(Unit)
                                };

                                error = Inpos.InposExt.AddSaleItem(timeout, ref saleItem, ref res);

                            }
                            else
                            {
                                error = Inpos.InposExt.AddMultipleSaleItems(timeout, ref saleItems, ref res);
                            }
                            // saleItems.count is reset after each product, so the next product's
                            // check at the top of the loop sees 0 again.
                            saleItems.count = 0;
                        }
                        foreach (var tutar in tahsilatListe)
                        {
                            OdemeTipi odemetipi = tutar.FirstOrDefault().OdemeTipi;
                            // Each group's total is sent in hundredths; 45.75 becomes 4575. Cash
                            // groups use payment type 1. Card groups use payment type 0 and then
                            // call inPosIslemi. Groups of any other type are not sent to the
                            // register.
                            decimal toplam = tutar.Sum(a => a.TahsilatEdilenTutar);

                            if (odemetipi == OdemeTipi.NAKIT)
                            {
                                error = Inpos.InposExt.AddPayment((PaymentType)1, Convert.ToUInt64(toplam * 100));
                            }
                            if (odemetipi == OdemeTipi.KREDIKARTI)
                            {
                                error = Inpos.InposExt.AddPayment(0, Convert.ToUInt64(toplam * 100));
                                inPosIslemi(odemetipi);
                            }
                        }
                    }
                    else
                    {

                        // Local path: the fiche is created with Z numbers 0, bilgiFisi 0 and type
                        // ACIKHESAP. Cash, card and cheque groups then each get one collection for
                        // their summed amount.
                        short bilgiFisi = 0;
                        yeniFis = new OperasyonManager().FisOlustur(Genel.AYARLAR.FIS_BASLANGIC_NO, SeciliVeresiye, Genel.AktifKullanici(), SeciliSatisiDanismani, sepetItems, 0, 0, IadeIslemi, IadeFisNo, OdemeTipi.ACIKHESAP, null, null, null, null, bilgiFisi, aktifSiparis);
                        _seciliFis = yeniFis;

                        foreach (var tutar in tahsilatListe)
                        {
                            OdemeTipi odemeTipi = tutar.FirstOrDefault().OdemeTipi;
                            if (odemeTipi == OdemeTipi.NAKIT || odemeTipi == OdemeTipi.KREDIKARTI || odemeTipi == OdemeTipi.CEK)
                            {
                                new OperasyonManager().TahsilatOlustur(yeniFis, tutar.FirstOrDefault().Cari, Genel.AktifKullanici(), SeciliSatisiDanismani, Convert.ToDouble(tutar.Sum(a => a.TahsilatEdilenTutar)), 0, 0, odemeTipi, IadeIslemi, 0);
                            }
                        }
                        islembasariliMi = true;
                    }
                    

                    // On success the fiche is printed if enabled, then the same total, customer
                    // reset and clearing steps as KasaOperasyonu run. Unlike there, no receipt
                    // confirmation is asked.
                    if (islembasariliMi)
                    {
                        if (Genel.TerminalAyar != null && Genel.TerminalAyar.FIS_YAZICI_AKTIF.GetValueOrDefault())
                        {
                            FisBas(yeniFis.FICHENO, SeciliVeresiye, "");
                        }

                        SonOdenenTutar = SepeturunListesi.Sum(p => p.Tutar);
                        SeciliVeresiye = Genel.ONTANIMLICARI;
                        SepetTemize(false);
                        SiparisTemizleVeyaKapat(false);
                    }
                }
                // Opacity is restored whether the split-payment dialog was confirmed or cancelled.
                this.Opacity = 1;
            }
        }

        /// <summary>
        /// Copies each basket control into a SepetItemDto field by field, keeping list order; STOK
        /// maps to Stok. An empty basket gives an empty list.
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
        /// Toggles the selection: clicking an item that is already selected clears SeciliSepetItem,
        /// and clicking any other item makes it the selected one.
        /// </summary>
        private void SepetSecimKontrol(object sender)
        {
            UserControls.SepetItemRestoran sepetItem = (UserControls.SepetItemRestoran)sender;

            if (sepetItem.IsSecilimi)
            {
                SeciliSepetItem = null;
            }
            else
            {
                SeciliSepetItem = sepetItem;
            }
        }

        private void İtem_JalmevexSepetItemClick(object sender, EventArgs e)
        {
            SepetSecimKontrol(sender);
        }

        private void UrunListesiDoldur(string karsilik)
        {
            #region SrüklenebilirPanelGridVisible
            // Products are filtered to the group equal to karsilik and ordered by EkranSiraNo,
            // then by Name.
            var dataUrunler = PLUUrunListesi.Where(a => a.Group == karsilik).OrderBy(x => x.EkranSiraNo).ThenBy(x => x.Name).ToList();
            UrunlerGrid.Visibility = Visibility.Hidden;
            // The grid is sized from the full PLUUrunListesi count, not the filtered count.
            // Columns come from the terminal setting. The grid stays hidden during the rebuild,
            // and the LayoutUpdated handler is detached afterwards.
            Genel.CreateDynamicGrid(UrunlerGrid, PLUUrunListesi.Count, Genel.TerminalAyar.SATIS_EKRANI_SUTUN_SAYISI.Value);
            UrunlerGrid.Visibility = Visibility.Visible;
            UrunlerGrid.LayoutUpdated -= UrunlerGrid_LayoutUpdated;
            #endregion
            PLUUrunDoldur(dataUrunler);
        }

        private decimal fiyatGetir(DPV_STOKLAR Urun)
        {
            // Tariff 0 to 4 selects Price0 to Price4; any other value falls back to Price1, so
            // tariff 7 prices with Price1.
            return SatisFiyatTarife == 0 ? Convert.ToDecimal(Urun.Price0) : SatisFiyatTarife == 1 ? Convert.ToDecimal(Urun.Price1) : SatisFiyatTarife == 2 ? Convert.ToDecimal(Urun.Price2) : SatisFiyatTarife == 3 ? Convert.ToDecimal(Urun.Price3) : SatisFiyatTarife == 4 ? Convert.ToDecimal(Urun.Price4) : Convert.ToDecimal(Urun.Price1);
        }

        #region Müşteri Ekran Ek Fonksiyonları

        /// <summary>
        /// Under the shared lock the display is opened only while MusteriEkraniAktif is not 1. If
        /// no visible window exists, a stale hidden one is closed with its errors ignored and a new
        /// one is shown. The refresh runs after the lock is released and takes the lock again
        /// itself.
        /// </summary>
        private void InitializeCustomerDisplay()
        {
            lock (Genel.CustomerDisplayLock)
            {
                if (Genel.MusteriEkraniAktif != 1)
                {
                    Genel.MusteriEkraniAktif = 1; // Diğer thread'lerin girmesini engelle

                    if (Genel.GlobalCustomerDisplay == null || !Genel.GlobalCustomerDisplay.IsVisible)
                    {
                        if (Genel.GlobalCustomerDisplay != null)
                        {
                            try { Genel.GlobalCustomerDisplay.Close(); } catch { }
                        }

                        Genel.GlobalCustomerDisplay = new CustomerDisplay();
                        Genel.GlobalCustomerDisplay.Show();
                    }
                }
            }

            UpdateCustomerDisplay();
        }

        /// <summary>
        /// Rebuilds the customer display from the basket of whichever screen has its button active,
        /// which need not be this window. Rows are numbered from 1. Two lines with AraTutar 100 and
        /// 50 and KDVTutar 10 and 5 show 150, KDV 15 and a grand total of 165.
        /// </summary>
        private void UpdateCustomerDisplay()
        {
            lock (Genel.CustomerDisplayLock)
            {
                if (Genel.GlobalCustomerDisplay == null || !Genel.GlobalCustomerDisplay.IsVisible) return;

                Genel.GlobalCustomerDisplay.ClearDisplay();

                var aktifEkran = Genel.ekranlar.FirstOrDefault(a => a.EkranButonu.IsAktif);
                if (aktifEkran == null || aktifEkran.AraSatisEkrani == null) return;

                var sepetList = aktifEkran.AraSatisEkrani.SepeturunListesi;
                decimal totalAmount = 0;
                decimal totalKdv = 0;

                for (int i = 0; i < sepetList.Count; i++)
                {
                    var item = sepetList[i];
                    Genel.GlobalCustomerDisplay.AddProductToDisplay(i + 1, item.UrunAdi, item.Miktar, item.BirimFiyati, item.Tutar);
                    totalAmount += item.AraTutar;
                    totalKdv += item.KDVTutar;
                }

                decimal grandTotal = totalAmount + totalKdv;
                Genel.GlobalCustomerDisplay.UpdateTotals(totalAmount, totalKdv, grandTotal);
            }
        }

        /// <summary>
        /// SepetLayoutCikar also removes the control from the layout, renumbers rows, toggles the
        /// payment buttons and saves the order. Totals and the customer display are refreshed after
        /// that.
        /// </summary>
        private void RemoveFromCart(SepetItemRestoran item)
        {
            SepeturunListesi.Remove(item);
            this.SepetLayoutCikar(item);
            this.TutarHesapla();
            UpdateCustomerDisplay();
        }

        /// <summary>
        /// Empties the basket list and refreshes totals and the customer display; this method
        /// leaves the layout children and the payment button state unchanged.
        /// </summary>
        private void ClearCart()
        {
            SepeturunListesi.Clear();
            this.TutarHesapla();
            UpdateCustomerDisplay();
        }

        /// <summary>
        /// Acts only on a visible display: it closes it, clears the shared reference and resets
        /// MusteriEkraniAktif to 0 so InitializeCustomerDisplay can open one again. A hidden window
        /// is left as it is.
        /// </summary>
        public void CloseCustomerDisplay()
        {
            lock (Genel.CustomerDisplayLock)
            {
                if (Genel.GlobalCustomerDisplay != null && Genel.GlobalCustomerDisplay.IsVisible)
                {
                    Genel.GlobalCustomerDisplay.Close();
                    Genel.GlobalCustomerDisplay = null;
                    Genel.MusteriEkraniAktif = 0; // Ekran seçeneğini sıfırla
                }
            }
        }

        #endregion

        /// <summary>
        /// New items go to index 0 in both the list and the layout, so list order matches the order
        /// on screen. Items flagged islemYapilmasin are disabled. After renumbering, the payment
        /// buttons follow the basket count and the order is saved.
        /// </summary>
        private void SepetLayoutEkle(SepetItemRestoran item)
        {
            SepeturunListesi.Insert(0, item);
            item.Margin = new Thickness(0, 0, 0, 0);
            SepetLayout.Children.Insert(0, item);
            if (item.islemYapilmasin == true)
            {
                item.IsEnabled = false;
            }
            else
            {
                item.IsEnabled = true;
            }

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
        /// Removal keeps the list and the layout in step. The payment buttons are disabled once the
        /// basket is empty, and the order is saved after every removal.
        /// </summary>
        private void SepetLayoutCikar(SepetItemRestoran item)
        {
            SepeturunListesi.Remove(item);
            SepetLayout.Children.Remove(item);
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
        /// Numbers the SepetItemRestoran children from top to bottom starting at 1, so three items
        /// get 1, 2 and 3; other child types are skipped.
        /// </summary>
        private void SepetLayotSirala()
        {
            int i = 1;
            foreach (UserControls.SepetItemRestoran item in SepetLayout.Children.OfType<UserControls.SepetItemRestoran>())
            {
                item.Sira = i;
                i++;
            }
            i = 0;
        }

        /// <summary>
        /// Adds the clicked product with no extra options. When PLU_OTOMATIK_TEMIZLE is on and a
        /// search is active, the search state is cleared, the grid is rebuilt with every PLU
        /// product, and the barcode box is emptied and focused for the next scan.
        /// </summary>
        private void Btn_JalmevexUrunClick(object sender, EventArgs e)
        {
            UrunButton btn = (UrunButton)sender;
            List<DP_ACIKLAMA> urunAciklamalar = new List<DP_ACIKLAMA> { };
            urunAciklamalar = new AciklamaRepository().GetAll(x => x.STOCKREF == btn.Urun.Logicalref).ToList();
            this.SepeteUrunEkle(btn.Urun, null, null, null, "");

            if (Genel.AYARLAR.PLU_OTOMATIK_TEMIZLE == true)
            {
                if (AramaAktifMi)
                {
                    AramaAktifMi = false;
                    #region SrüklenebilirPanelGridVisible

                    UrunlerGrid.Visibility = Visibility.Hidden;
                    Genel.CreateDynamicGrid(UrunlerGrid, PLUUrunListesi.Count, Genel.TerminalAyar.SATIS_EKRANI_SUTUN_SAYISI.Value);
                    UrunlerGrid.Visibility = Visibility.Visible;
                    UrunlerGrid.LayoutUpdated -= UrunlerGrid_LayoutUpdated;
                    #endregion

                    PLUUrunDoldur(PLUUrunListesi.ToList());
                    txtBarcode.Text = "";
                    txtBarcode.Focus();
                }
            }
        }
    }
}
