/*
 * Handles the sale screen's buttons and its timer and lifecycle events. A cash or card sale stores
 * the payment type string in odemeSekli and then hands off to KasaButtonIslem. A card sale first
 * settles on a bank id. A return builds basket items from the lines of a chosen receipt. ERP sync
 * runs up to four confirmed steps in order. The five-minute PLU price refresh reads prices from
 * the local database on a worker thread, then applies them to PLUUrunListesi and the grid's
 * buttons on the dispatcher. The pluFiyatGuncellemeDevamEdiyor flag keeps refreshes from
 * overlapping, and the timer runs only between Loaded and Unloaded.
 */
using DevExpress.Xpf.LayoutControl;
using ObroBex.BLL;
using ObroBex.DAL;
using ObroBex.DAL.Enums;
using ObroBex.DAL.Models;
using ObroBex.Wpf.Classes;
using ObroBex.Wpf.Pages;
using ObroBex.Wpf.Popup;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;

namespace ObroBex.Wpf.UserControls
{
    /// <summary>
    /// Interaction logic for AraSatisAlisEkrani.xaml
    /// </summary>
    public partial class AraSatisAlisEkrani : UserControl
    {
        // Müşteri ekranı oluşturma için minimum bekleme süresi (2 saniye)
        private static readonly TimeSpan MIN_CUSTOMER_DISPLAY_CREATION_INTERVAL = TimeSpan.FromSeconds(2);

        // PLU Fiyat Güncelleme - 5 dakika aralıklı arka planda güncelleme
        private static readonly TimeSpan PLU_FIYAT_GUNCELLEME_INTERVAL = TimeSpan.FromMinutes(5);

        // Pre-warmed flag
        private static bool _isPreWarmed = false;

        /// <summary>
        /// The body is empty, so a selection change in this grid triggers nothing here.
        /// </summary>
        private void urun_arama_grid_SelectedItemChanged(object sender, DevExpress.Xpf.Grid.SelectedItemChangedEventArgs e)
        {
        }

        private void btn_nakit_satis_yap_my_Click(object sender, EventArgs e)
        {
            // With an empty basket the click does nothing and shows no message.
            if (SepeturunListesi.Count != 0)
            {
                // The payment string is stored in odemeSekli before KasaButtonIslem is called with
                // the same OdemeTipi value.
                odemeSekli = DAL.Enums.MyEnum.StringValue(OdemeTipi.Nakit);
                KasaButtonIslem(OdemeTipi.Nakit);
            }
        }
        private void btn_POS_satis_yap_my_Click(object sender, RoutedEventArgs e)
        {
            if (SepeturunListesi.Count != 0)
            {
                // PosSatisOk is 1 when the sale may proceed. With no banks defined it stays 1 and
                // aktifSeciliBankaId keeps its earlier value. With exactly one bank, that bank's
                // LOGICALREF is picked without asking. With two or more, a selection popup
                // decides.
                int PosSatisOk = 1;
                var list = new BankaListesiRepository().GetAll();
                if (list.Count > 0)
                {
                    PosSatisOk = 0;
                    if (list.Count == 1)
                    {
                        aktifSeciliBankaId = list[0].LOGICALREF;
                        PosSatisOk = 1;
                    }
                    else
                    {
                        // If the bank dialog is closed without a true DialogResult, PosSatisOk
                        // stays 0 and the user gets the "select a bank" alert instead of a sale.
                        var popup = new BankaSecimEkraniPopup();
                        var pencere = new JalmevexPopup(popup, true);
                        pencere.Baslik = "Banka Seçin";
                        pencere.ShowDialog();
                        if (pencere.DialogResult == true)
                        {
                            aktifSeciliBankaId = popup.SecilenBankaLogicalref;
                            PosSatisOk = 1;
                        }
                    }
                }

                if (PosSatisOk == 1)
                {
                    odemeSekli = DAL.Enums.MyEnum.StringValue(OdemeTipi.BankaKrediKarti);
                    KasaButtonIslem(OdemeTipi.BankaKrediKarti);
                }
                else { JalmevexMessageBox.Alert("Lütfen banka seçiniz. !"); }
            }
        }

        private async void btn_plu_urun_goster_my_Click(object sender, RoutedEventArgs e)
        {
            // The grid stays hidden while CreateDynamicGrid rebuilds it, sized from the PLU
            // product count and the terminal's SATIS_EKRANI_SUTUN_SAYISI column setting.
            UrunlerGrid.Visibility = Visibility.Hidden;
            Genel.CreateDynamicGrid(UrunlerGrid, PLUUrunListesi.Count, Genel.TerminalAyar.SATIS_EKRANI_SUTUN_SAYISI.Value);
            UrunlerGrid.Visibility = Visibility.Visible;

            // The LayoutUpdated handler is detached before filling, so layout passes from this
            // point on no longer call UrunlerGrid_LayoutUpdated.
            UrunlerGrid.LayoutUpdated -= new EventHandler(UrunlerGrid_LayoutUpdated);

            // PLUUrunDoldur gets a ToList snapshot of the list, and the specode buttons are built
            // only after the fill has finished.
            await PLUUrunDoldur(PLUUrunListesi.ToList());
            SpecodeButonlariOlustur();
        }

        private void btn_veresiye_my_Click(object sender, RoutedEventArgs e)
        {
            // SeciliVeresiye changes only when PopupDialogResult is true, so cancelling keeps the
            // earlier credit account.
            var pencere = new JalmevexPopup(new CariKartlariPage(true, ""),true);
            pencere.Baslik = "Cari Kartı Seç";

            pencere.ShowDialog();

            if (pencere.PopupDialogResult)
            {
                SeciliVeresiye = pencere.SeciliVeresiye;
            }
        }

        private void btn_cekmece_ac_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                // eylem.cmd is given as a relative name, so it is looked up from the process's
                // working directory. If it cannot be started, the exception message is shown
                // instead.
                Process.Start("eylem.cmd");
            }
            catch (Exception ex)
            {
                JalmevexMessageBox.Alert(ex.Message);
            }
        }

        private void btn_tahsilat_Click(object sender, RoutedEventArgs e)
        {
            // The screen is dimmed while the modal payment dialog is open and is restored once
            // ShowDialog returns.
            this.Opacity=0.9;
            var pencere = new JalmevexPopup(new TahsilatIslemiPopup(SeciliSatisiDanismani, true, null),true);
            pencere.Baslik = "Tahsilat İşlemi";
            pencere.ShowDialog();
            this.Opacity = 1;
        }

        private void btn_iade_al_popup_Click(object sender, RoutedEventArgs e)
        {
            // Free returns are read from the first settings row. When SERBEST_IADE is true, the
            // screen enters return mode without any receipt popup.
            var ayar = new AyarlarRepository().GetAll().FirstOrDefault();

            if (ayar.SERBEST_IADE.GetValueOrDefault()==true)
            {
                IadeIslemi=true;
            }
            else
            {
                // If return mode is already active, pressing the button again runs the cancel-all
                // handler rather than opening a new return.
                if (IadeIslemi == true)
                {
                    btn_tumu_iptal_Click(sender, e);
                }
                else
                {
                    this.Opacity = 0.9;
                    var popup = new IadeAlPopup();
                    var pencere = new JalmevexPopup(popup, true);
                    pencere.Baslik = "İade İşlemi";
                    pencere.ShowDialog();

                    // The basket is filled only if the dialog was confirmed, a receipt was chosen
                    // and at least one of its lines was selected.
                    if (pencere.DialogResult == true && popup.fis != null && popup.SeciliSepetHareketIds.Count > 0)
                    {
                        IadeIslemi = true;
                        IadeFisNo = popup.fis.FICHENO;
                        var SecilihareketIds = popup.SeciliSepetHareketIds;

                        // Products for the selected basket items are loaded in a single query.
                        // Each selected receipt line is then matched to its product through
                        // STOCKREF.
                        var seciliUrunIds = popup.SepeturunListesi.Where(a => a.IsSecilimi == true).Select(a => a.UrunId).ToList();
                        var secilistoklar = new StoklarViewRepository().GetAll(a => seciliUrunIds.Contains(a.Logicalref)).ToList();

                        var SecilifisHareketleri = popup.fisHareketleri.Where(a => SecilihareketIds.Contains(a.LOGICALREF)).ToList();

                        foreach (var hareket in SecilifisHareketleri)
                        {
                            var urun = secilistoklar.FirstOrDefault(a => a.Logicalref == hareket.STOCKREF);
                            // The item is built with the this.ayar field, not the local ayar read
                            // from the repository at the start of the method.
                            var sepetItem = new SepetItem(urun, this.ayar);

                            sepetItem.Barcode1 = urun.Barcode;
                            sepetItem.UrunAdi = urun.Name;

                            // Remaining stock is queried per item only when
                            // SATISTA_DEPO_MIKTARI_GORUNTULE is true; otherwise it is left null.
                            if (this.ayar.SATISTA_DEPO_MIKTARI_GORUNTULE == true)
                            {
                                sepetItem.KalanStokMiktari = Genel.KalanStokMiktariGetir(urun.Logicalref);
                            }
                            else
                            {
                                sepetItem.KalanStokMiktari = null;
                            }

                            sepetItem.UrunId = urun.Logicalref;
                            // Quantity and unit price come from the original receipt line, not the
                            // product's current price. The VAT rate falls back to 0 when the
                            // line's VAT is null.
                            sepetItem.Miktar = Convert.ToDecimal(hareket.AMOUNT);
                            sepetItem.Tag = urun;

                            sepetItem.BirimFiyati = Convert.ToDecimal(hareket.PRICE);
                            sepetItem.BirimTuru = urun.Unitname;
                            sepetItem.KDV = hareket.VAT.GetValueOrDefault();

                            // Each item gets its click handler and its own total before the loop
                            // ends. The basket total is computed once after all items are added.
                            sepetItem.JalmevexSepetItemClick += İtem_JalmevexSepetItemClick;
                            SepetLayoutEkle(sepetItem);
                            sepetItem.TutarHesapla();
                        }
                        TutarHesapla();
                    }

                    this.Opacity = 1;
                }
            }
        }



        private void btn_urun_fiyat_degistir_Click(object sender, RoutedEventArgs e)
        {
            // After the price popup closes, the customer display is refreshed only when
            // MUSTERI_EKRANI_AKTIF is true.
            this.Opacity = 0.9;
            var popup = new HizliSatisUrunDuzenlePopup(true);
            var pencere = new JalmevexPopup(popup,true);
            pencere.Baslik = "Fiyat Değiştir";
            pencere.ShowDialog();
            this.Opacity = 1;
            
            // Fiyat değişikliği sonrası müşteri ekranını güncelle
            if (Genel.AYARLAR.MUSTERI_EKRANI_AKTIF == true)
            {
                UpdateCustomerDisplay();
            }
        }

        private void btn_erp_satislari_gonder_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                // Each of the four steps has its own confirmation; a declined step is skipped and
                // the next is still offered. FIS_GONDERIM_TURU 1 sends invoices, 2 sends wholesale
                // receipts, and any other value, including null, sends ordinary receipts.
                if (JalmevexMessageBox.Confirm("Satış fişleri gönderilecek. Onaylıyormusunuz ?"))
                {                    
                    Genel.LoadingPanelOpen();

                    if (Genel.AYARLAR.FIS_GONDERIM_TURU == 1)
                    {
                        new OperasyonERP().FaturalariLogoyaGonder();
                    }
                    else if(Genel.AYARLAR.FIS_GONDERIM_TURU == 2)
                    {
                        new OperasyonERP().ToptanFisleriLogoyaGonder();
                    }
                    else
                    {
                        new OperasyonERP().FisleriLogoyaGonder();
                    }
                  

                    Genel.LoadingPanelClose();
                }

                if (JalmevexMessageBox.Confirm("Tahsilatlar gönderilecek. Onaylıyormusunuz ?"))
                {
                    
                    Genel.LoadingPanelOpen();

                    new OperasyonERP().TahsilatlariLogoyaGonder();

                    Genel.LoadingPanelClose();
                }

                if (JalmevexMessageBox.Confirm("CARİLER eşitlenecek! Onaylıyormusunuz ?"))
                {
                    Genel.LoadingPanelOpen();

                    new OperasyonERP().carileri_esitle_ERP();
                    
                    Genel.LoadingPanelClose();
                }

                if (JalmevexMessageBox.Confirm("STOKLAR eşitlenecek! Onaylıyormusunuz ?"))
                {
                    Genel.LoadingPanelOpen();
                    
                    new OperasyonERP().stoklari_getir_ERP();

                    Genel.LoadingPanelClose();
                }


                // This completion message appears even when all four confirmations were declined.
                JalmevexMessageBox.Information("ERP Eşitleme Tamamlandı !");

            }
            catch (Exception exx)
            {
                // The panel is closed before the alert so it does not stay over the screen. Once
                // one step throws, the remaining steps do not run.
                Genel.LoadingPanelClose();
                // Concatenating the exception calls its ToString, so the alert shows the type,
                // message and stack trace, not just the message.
                JalmevexMessageBox.Alert("İşlem sırasında bir hata oluştu." + exx);
            }
        }

        private void btn_Klavye_Click(object sender, RoutedEventArgs e)
        {
            Genel.klavyeAc();
        }

        private void btn_Sayim_Click(object sender, RoutedEventArgs e)
        {
            this.Opacity = 0.9;
            var pencere = new JalmevexPopup(new SayimGirisiPopup(), true);
            pencere.Baslik = "Sayım İşlemi";
            pencere.ShowDialog();
            this.Opacity = 1;

        }

        private void btnF9_gonder_Click(object sender, RoutedEventArgs e)
        {
            // These buttons call the keyboard handlers with null event arguments, so those
            // handlers must not rely on the args when triggered this way.
            Press_F9_Press(sender, null);
        }
        private void btnF10_gonder_Click(object sender, RoutedEventArgs e)
        {
            Key_F10_Press(sender, null);
        }

        // ==================== PLU FİYAT GÜNCELLEME ====================

        /// <summary>
        /// PLU ürünlerinin fiyatlarını yerel veritabanından çekip günceller (5 dakikada bir çalışır)
        /// </summary>
        private async Task PluFiyatlariGuncelleAsync()
        {
            // Eğer zaten çalışıyorsa atla
            if (pluFiyatGuncellemeDevamEdiyor)
                return;

            // PLU ürün listesi boşsa atla
            if (PLUUrunListesi == null || PLUUrunListesi.Count == 0)
                return;

            // The early returns above sit outside the try, so they leave the busy flag untouched.
            // Once set, the flag is cleared in finally even if a step throws.
            try
            {
                // The check and the set both run on the UI thread before the first await, so a
                // timer tick arriving meanwhile sees the flag and returns.
                pluFiyatGuncellemeDevamEdiyor = true;

                // PLU ürünlerinin ID listesini al
                var urunIdListesi = PLUUrunListesi.Select(u => u.Logicalref).ToList();

                // Arka planda yerel veritabanından fiyatları çek
                Dictionary<int, (double? price0, double? price1, double? price2, double? price3, double? price4, double? vat)> guncelFiyatlar = null;

                // The query runs on a thread-pool thread. If it throws, guncelFiyatlar may still
                // be null or partly filled, and only a non-empty dictionary reaches the UI step.
                await Task.Run(() =>
                {
                    try
                    {
                        // Sadece PLU olan ve aktif olan ürünleri al
                        var urunler = new StoklarViewRepository().GetAll(a => urunIdListesi.Contains(a.Logicalref) &&
                                                                             (a.PLU == "1" || a.PLU == "2") &&
                                                                             a.ACTIVE == true).ToList();

                        // Only PLU codes "1" or "2" with ACTIVE true are read. The indexer
                        // assignment lets a repeated Logicalref overwrite the earlier entry
                        // instead of throwing.
                        guncelFiyatlar = new Dictionary<int, (double? price0, double? price1, double? price2, double? price3, double? price4, double? vat)>();

                        foreach (var urun in urunler)
                        {
                            guncelFiyatlar[urun.Logicalref] = (urun.Price0, urun.Price1, urun.Price2, urun.Price3, urun.Price4, urun.VAT);
                        }
                    }
                    catch (Exception ex)
                    {
                        Debug.WriteLine("PLU fiyat güncelleme hatası: " + ex.Message);
                    }
                });

                // UI güncellemesini dispatcher ile yap (Background priority - düşük öncelik)
                if (guncelFiyatlar != null && guncelFiyatlar.Count > 0)
                {
                    // Awaiting the Background-priority dispatcher call keeps the busy flag set
                    // until the UI update has actually run.
                    await Application.Current.Dispatcher.InvokeAsync(() =>
                    {
                        try
                        {
                            // PLU ürün listesindeki fiyatları güncelle
                            foreach (var urun in PLUUrunListesi)
                            {
                                // Products missing from the dictionary, such as inactive items or
                                // ones no longer marked PLU, keep their previous prices. Products
                                // found there get all five prices and the VAT replaced.
                                if (guncelFiyatlar.ContainsKey(urun.Logicalref))
                                {
                                    var fiyat = guncelFiyatlar[urun.Logicalref];
                                    urun.Price0 = fiyat.price0;
                                    urun.Price1 = fiyat.price1;
                                    urun.Price2 = fiyat.price2;
                                    urun.Price3 = fiyat.price3;
                                    urun.Price4 = fiyat.price4;
                                    urun.VAT = fiyat.vat;
                                }
                            }

                            // PLU butonlarındaki fiyatları güncelle
                            foreach (var buton in UrunlerGrid.Children.OfType<UrunButton>())
                            {
                                // Buttons without a bound product are skipped. fiyatGuncelle is
                                // called on the others so the shown price matches the updated
                                // product.
                                if (buton.Urun != null)
                                {
                                    buton.fiyatGuncelle();
                                }
                            }
                        }
                        catch (Exception ex)
                        {
                            Debug.WriteLine("PLU UI güncelleme hatası: " + ex.Message);
                        }
                    }, System.Windows.Threading.DispatcherPriority.Background);
                }
            }
            catch (Exception ex)
            {
                Debug.WriteLine("PLU fiyat güncelleme genel hatası: " + ex.Message);
            }
            finally
            {
                pluFiyatGuncellemeDevamEdiyor = false;
            }
        }

        private void LisansKontroluYap()
        {
            // DateTime.Parse throws if SonIslemTarihi cannot be parsed. A non-null result from
            // Check is treated as the message to show before closing the application.
            string lisansKkontrol = LisansKontrol.Check(DateTime.Parse(BaseClass.MConfigClass.SonIslemTarihi));
            // Dispatcher.Invoke runs the message box and the shutdown on the UI thread, so this
            // method can be called from another thread.
            this.Dispatcher.Invoke(new Action(() =>
            {
                if (lisansKkontrol != null)
                {
                    MessageBox.Show(lisansKkontrol);
                    Application.Current.Shutdown(110);
                    // Environment.Exit ends the process with code 10 at once, without waiting for
                    // the shutdown requested with code 110 on the line above.
                    Environment.Exit(10);
                }
            }));
        }

        private async void VeriYukle_Loaded(object s, RoutedEventArgs e)
        {
            // DataDoldur starts 500 ms after the Loaded event. Because the handler is async void,
            // an exception from it goes to the dispatcher rather than to a caller.
            await Task.Delay(500);
            await DataDoldur();
        }

        private void MusteriEkrani_Loaded(object s, RoutedEventArgs e) => InitializeCustomerDisplay();

        private void CustomerDisplayUpdateTimer_Tick(object s, EventArgs e)
        {
            // Stopping first makes the timer one-shot: each tick performs a single immediate
            // display update until something restarts the timer.
            customerDisplayUpdateTimer.Stop();
            UpdateCustomerDisplayImmediate();
        }

        private async void PluFiyatGuncellemeTimer_Tick(object s, EventArgs e)
        {
            // An overlapping tick returns at once because PluFiyatlariGuncelleAsync checks the
            // busy flag.
            await PluFiyatlariGuncelleAsync();
        }

        private void PluFiyatGuncelleme_Loaded(object s, RoutedEventArgs e)
        {
            // The refresh timer runs only while the control is loaded, and it is started again on
            // every later Loaded event.
            pluFiyatGuncellemeTimer.Start();
        }

        private void PluFiyatGuncelleme_Unloaded(object s, RoutedEventArgs e)
        {
            // Stopping on Unloaded keeps price refreshes from running while the control is out of
            // the visual tree.
            pluFiyatGuncellemeTimer.Stop();
        }
    }
}
