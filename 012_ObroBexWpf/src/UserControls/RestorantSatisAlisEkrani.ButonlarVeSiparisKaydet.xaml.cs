/*
 * Handles the button clicks of a restaurant sales screen: open-account, cash and card sales,
 * quantity and price changes, gift slip printing, a serial-port scale command, loading a past
 * receipt for a return, ERP synchronisation, and saving the basket as an order with its lines.
 * Most handlers share the basket SepeturunListesi, the selected line SeciliSepetItem and the
 * selected account SeciliVeresiye. After a basket edit, the handlers first recompute totals with
 * TutarHesapla, then persist with SiparisKaydetVeyaGuncelle, then refresh UpdateCustomerDisplay.
 * Modal popups are shown with the control dimmed to 0.9 opacity and restored to 1 afterwards.
 */
using DevExpress.Mvvm;
using DevExpress.XtraPrinting;
using DevExpress.XtraReports.UI;
using ObroBex.BLL;
using ObroBex.DAL.Enums;
using ObroBex.DAL.Models;
using ObroBex.Report;
using ObroBex.Wpf.Classes;
using ObroBex.Wpf.Popup;
using System;
using System.Collections.Generic;
using System.Data.Entity;
using System.Diagnostics;
using System.IO.Ports;
using System.Linq;
using System.Linq.Expressions;
using System.Threading;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Input;
using System.Windows.Interop;
using System.Windows.Media.Animation;
using static ObroBex.Wpf.Classes.Genel;

namespace ObroBex.Wpf.UserControls
{
    /// <summary>
    /// RestorantSatisAlisEkrani.xaml etkileşim mantığı
    /// </summary>
    public partial class RestorantSatisAlisEkrani : UserControl
    {
        /// <summary>
        /// Set to true only while the open-account handler re-enters itself after an account is
        /// picked, and set back to false once that nested call returns.
        /// </summary>
        private bool makbuzSor;

        /// <summary>
        /// Works in two passes: while the selected account is still the default one, it opens the
        /// account picker and calls itself again with the picked account; otherwise it runs the
        /// open-account sale on the current basket.
        /// </summary>
        private void btn_veresiye_satis_yap_my_Click(object sender, EventArgs e)
        {
            // Accounts are compared by LOGICALREF, not by object reference, so any instance
            // carrying the default account's key opens the picker.
            if (SeciliVeresiye.LOGICALREF == Genel.ONTANIMLICARI.LOGICALREF)
            {
                JalmevexPopup jalmevexPopup = new JalmevexPopup(new Pages.CariKartlariPage(true, ""), true);

                jalmevexPopup.Baslik = "Cari Kartı Seç";
                jalmevexPopup.ShowDialog();

                // A cancelled picker or a declined confirmation leaves SeciliVeresiye unchanged
                // and sells nothing.
                if (jalmevexPopup.PopupDialogResult)
                {
                    if (JalmevexMessageBox.Confirm(jalmevexPopup.SeciliVeresiye.DEFINITION_ + " Eminmisiniz?"))
                    {
                        SeciliVeresiye = jalmevexPopup.SeciliVeresiye;

                        // Re-enters with SeciliVeresiye now set to the picked account, so this
                        // call takes the sale branch. If the default account was picked again, the
                        // picker simply opens again. KasaOperasyonu offers the receipt only when
                        // the sale went through, before the basket is cleared.
                        makbuzSor = true;
                        btn_veresiye_satis_yap_my_Click(sender, e);
                        makbuzSor = false;
                    }
                }
            }
            else
            {
                // The loading panel opens before any check, so each exit below must close it: the
                // risk check returns after closing it, and every other path reaches the close at
                // the end.
                Genel.LoadingPanelOpen();
                if (SepeturunListesi.Count != 0)
                {
                    var devam = true;

                    // When risk_asimi_kontrol returns false the sale is abandoned with the basket
                    // left intact.
                    if (!risk_asimi_kontrol())
                    {
                        Genel.LoadingPanelClose();
                        return;
                    }

                    // The setting is compared with true, so a null value counts as off and the
                    // salesperson step is skipped.
                    if (Genel.AYARLAR.SATISTA_SATICI_SOR == true)
                    {
                        devam = false;
                        // The second setting is passed into the popup and decides whether it also
                        // asks for a password.
                        this.Opacity = 0.9; JalmevexPopup popup_satis = new JalmevexPopup(new Popup.SatisDanismaniSecPopup(Genel.AYARLAR.SATISTA_SATICI_SIFRE_SOR == true), true);
                        popup_satis.Baslik = "Satış Danışmanı Seçiniz";
                        popup_satis.ShowDialog();
                        // Closing the salesperson popup without confirming keeps devam false, so
                        // no sale is made, although the loading panel is still closed below.
                        if (popup_satis.DialogResult == true)
                        {
                            SeciliSatisiDanismani = popup_satis.SeciliSatisDanismani;
                            devam = true;
                        }
                        this.Opacity = 1;
                    }
                    if (devam)
                    {
                        KasaButtonIslem(OdemeTipi.OpenAccount);

                        // SonOdenenTutar is summed from the basket before SepetTemize clears it.
                        // For example, lines of 12.50 and 7.50 store 20.00.
                        SiparisTemizleVeyaKapat(false);
                        SonOdenenTutar = SepeturunListesi.Sum(p => p.Tutar);
                        // Resetting to the default account means the next open-account click opens
                        // the picker again.
                        SeciliVeresiye = Genel.ONTANIMLICARI;
                        SepetTemize(false);
                    }
                }
                else
                {
                    // An empty basket only shows an alert; nothing is sold.
                    JalmevexMessageBox.Alert("Lütfen Ürün Ekleyiniz");
                }

                Genel.LoadingPanelClose();
            }
        }

        private void btn_sepet_urun_fiyat_degistir_my_Click(object sender, EventArgs e)
        {

        }

        /// <summary>
        /// Changes the quantity of the selected basket line through a popup, then recomputes totals
        /// and saves the order.
        /// </summary>
        private void btn_sepet_miktar_degistir_my_Click(object sender, EventArgs e)
        {
            this.Opacity = 0.9;
            MiktarGirisiRestoranPopup miktarGiris = new MiktarGirisiRestoranPopup(SeciliSepetItem);
            JalmevexPopup popup = new JalmevexPopup(miktarGiris, true);
            popup.Baslik = "Miktar Girişi";
            popup.ShowDialog();
            if (popup.DialogResult.GetValueOrDefault())
            {
                // Totals are recomputed before SiparisKaydetVeyaGuncelle runs, so the saved order
                // reflects the new quantity.
                SeciliSepetItem.Miktar = miktarGiris.GirilenMiktar;
                TutarHesapla();
                SiparisKaydetVeyaGuncelle();
            }
            // The selection is cleared whether the popup was confirmed or cancelled, so the next
            // line-level action needs a fresh selection.
            SeciliSepetItem = null;



            this.Opacity = 1;

            UpdateCustomerDisplay();
        }

        /// <summary>
        /// Builds and prints a gift-exchange slip for the selected basket line; with no selection
        /// it does nothing.
        /// </summary>
        private async void btn_hediye_fisi_my_Click(object sender, EventArgs e)
        {
            if (SeciliSepetItem == null)
            {
                return;
            }
            HediyeDegisimFisiReport fis = new HediyeDegisimFisiReport();
            Genel.LoadingPanelOpen();
            // Parameters are filled and the document is built on a background task while the UI
            // awaits behind the loading panel; SeciliSepetItem is read inside that task.
            await Task.Factory.StartNew(() =>
            {
                fis.PrinterName = Genel.TerminalAyar.ONDEGER_FIS_YAZICI;
                fis.Parameters["Tarih"].Value = "Tarih:" + DateTime.Now.ToShortDateString();
                fis.Parameters["Saat"].Value = "Saat:" + DateTime.Now.ToShortTimeString();
                fis.Parameters["Kasiyer"].Value = Genel.AktifKullanici().ADI_SOYADI;
                fis.Parameters["UrunAdi"].Value = SeciliSepetItem.UrunAdi;
                fis.Parameters["Barcode1"].Value = SeciliSepetItem.Barcode1;
                fis.CreateDocument();
            });
            Genel.LoadingPanelClose();
            // With no default slip printer configured the slip opens in a preview dialog;
            // otherwise it is sent straight to that printer.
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
            JalmevexPopup popup_sonsatisfis = new JalmevexPopup(new Popup.SonSatisFisiPopup(null), true);
            popup_sonsatisfis.Baslik = "Son Satış Fişleri";
            popup_sonsatisfis.ShowDialog();
            this.Opacity = 1;
        }
        /// <summary>
        /// Sends a command sequence to the scale on the serial port when the weight box is clicked;
        /// nothing happens unless the port exists and is open.
        /// </summary>
        private void txt_terazi_PreviewMouseUp(object sender, MouseButtonEventArgs e)
        {
            if (serial1 != null)
            {
                if (serial1.IsOpen)
                {
                    // With a 5000 ms write timeout, a write that cannot finish in five seconds
                    // throws a TimeoutException, which the catch below handles.
                    serial1.WriteTimeout = 5000;
                    String ESCSequence = "KEY17";
                    string endLine = "\r\n";
                    Byte[] dara = new Byte[] { 0xAF };
                    Byte[] sifirla = new Byte[] { 0x23 };
                    try
                    {
                        // The text, then the single byte from dara, then CR LF are written in that
                        // order, with a 1 ms pause after each write.
                        serial1.Write(ESCSequence);
                        Thread.Sleep(1);
                        serial1.Write(dara, 0, 1);
                        Thread.Sleep(1);
                        serial1.Write(endLine);
                        Thread.Sleep(1);

                    }
                    catch
                    {
                        // Every write failure, timeouts included, ends here and shows the same
                        // message.
                        MessageBox.Show("Tartım işlemi devam ettiği için, dara alırken sorun oluştu.");
                    }
                }

            }

        }

        private void urun_arama_grid_SelectedItemChanged(object sender, DevExpress.Xpf.Grid.SelectedItemChangedEventArgs e)
        {

        }

        /// <summary>
        /// Cash sale; with an empty basket the click silently does nothing. odemeSekli gets the
        /// string form of the payment type before KasaButtonIslem runs.
        /// </summary>
        private void btn_nakit_satis_yap_my_Click(object sender, EventArgs e)
        {
            if (SepeturunListesi.Count != 0)
            {
                odemeSekli = MyEnum.StringValue(OdemeTipi.Nakit);
                KasaButtonIslem(OdemeTipi.Nakit);
            }
        }



        /// <summary>
        /// Card sale, following the same flow as the cash button but with the credit-card payment
        /// type.
        /// </summary>
        private void btn_POS_satis_yap_my_Click(object sender, RoutedEventArgs e)
        {
            if (SepeturunListesi.Count != 0)
            {

                odemeSekli = MyEnum.StringValue(OdemeTipi.KrediKarti);
                KasaButtonIslem(OdemeTipi.KrediKarti);
            }
        }



        /// <summary>
        /// Rebuilds the product grid for the PLU list, keeping it hidden while CreateDynamicGrid
        /// lays out cells for the item count and the terminal's column setting.
        /// </summary>
        private void btn_plu_urun_goster_my_Click(object sender, RoutedEventArgs e)
        {
            UrunlerGrid.Visibility = Visibility.Hidden;
            CreateDynamicGrid(UrunlerGrid, PLUUrunListesi.Count, (int)Genel.TerminalAyar.SATIS_EKRANI_SUTUN_SAYISI.Value);

            UrunlerGrid.Visibility = Visibility.Visible;

            // The LayoutUpdated handler is detached before the grid is filled, so that handler
            // does not run during the fill.
            UrunlerGrid.LayoutUpdated -= new EventHandler(UrunlerGrid_LayoutUpdated);
            PLUUrunDoldur(PLUUrunListesi.ToList());
        }

        /// <summary>
        /// Only changes the selected account; no sale is made here.
        /// </summary>
        private void btn_veresiye_my_Click(object sender, RoutedEventArgs e)
        {
            JalmevexPopup jalmevexPopup = new JalmevexPopup(new Pages.CariKartlariPage(true, ""), true);
            jalmevexPopup.Baslik = "Cari Kartı Seç";
            jalmevexPopup.ShowDialog();

            if (jalmevexPopup.PopupDialogResult)
            {
                SeciliVeresiye = jalmevexPopup.SeciliVeresiye;
            }
        }

        /// <summary>
        /// Starts eylem.cmd from the current working directory; any failure to start it, such as a
        /// missing file, is shown as an alert.
        /// </summary>
        private void btn_cekmece_ac_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                System.Diagnostics.Process.Start("eylem.cmd"); // Kasa Çekmecesini Açmak için gerekli komut

            }
            catch (Exception ex)
            {
                JalmevexMessageBox.Alert(ex.Message);
            }
        }

        private void btn_tahsilat_Click(object sender, RoutedEventArgs e)
        {
            this.Opacity = 0.9;
            JalmevexPopup popup_tahsilat = new JalmevexPopup(new Popup.TahsilatIslemiPopup(SeciliSatisiDanismani, true, null), true);
            popup_tahsilat.Baslik = "Tahsilat İşlemi";
            popup_tahsilat.ShowDialog();
            this.Opacity = 1;
        }

        /// <summary>
        /// Reads the first settings row from the repository at click time. When SERBEST_IADE is on,
        /// it only switches the screen into return mode. Otherwise the button toggles: if already
        /// in return mode it cancels everything, and if not it loads chosen lines from a past
        /// receipt.
        /// </summary>
        private void btn_iade_al_popup_Click(object sender, RoutedEventArgs e)
        {

            var guncelAyar = new AyarlarRepository().GetAll().FirstOrDefault();
            if (guncelAyar.SERBEST_IADE == true)
            {
                IadeIslemi = true;
            }
            else
            {
                if (IadeIslemi)
                {
                    btn_tumu_iptal_Click(sender, e);
                }
                else
                {
                    this.Opacity = 0.9;
                    IadeAlPopup iadePopup = new IadeAlPopup();
                    JalmevexPopup popup = new JalmevexPopup(iadePopup, true);
                    popup.Baslik = "İade İşlemi";
                    popup.ShowDialog();

                    // Lines are loaded only when the popup was confirmed, a receipt was chosen and
                    // at least one of its movements was ticked.
                    if (popup.DialogResult.GetValueOrDefault() && iadePopup.fis != null && iadePopup.SeciliSepetHareketIds.Count > 0)
                    {
                        IadeIslemi = true;
                        IadeFisNo = iadePopup.fis.FICHENO;
                        var secilihareketIds = iadePopup.SeciliSepetHareketIds;
                        // All selected products are fetched in one query by their ids. Each chosen
                        // movement is then matched to its product through STOCKREF.
                        var seciliUrunIds = iadePopup.SepeturunListesi.Where(a => a.IsSecilimi).Select(a => a.UrunId).ToList();
                        var urunler = new StoklarViewRepository().GetAll(a => seciliUrunIds.Contains(a.Logicalref)).ToList();
                        var hareketler = iadePopup.fisHareketleri.Where(a => secilihareketIds.Contains(a.LOGICALREF)).ToList();

                        foreach (var hareket in hareketler)
                        {
                            var urun = urunler.FirstOrDefault(a => a.Logicalref == hareket.STOCKREF);
                            SepetItemRestoran item = new SepetItemRestoran(urun, ayar);
                            item.Barcode1 = urun.Barcode;
                            item.UrunAdi = urun.Name;
                            if (ayar.SATISTA_DEPO_MIKTARI_GORUNTULE == true)
                            {
                                item.KalanStokMiktari = Genel.KalanStokMiktariGetir(urun.Logicalref);
                            }
                            else
                            {
                                item.KalanStokMiktari = null;
                            }
                            item.UrunId = urun.Logicalref;
                            // Quantity and unit price come from the original receipt movement, not
                            // from the product's current price, so the returned line mirrors what
                            // was sold.
                            item.Miktar = System.Convert.ToDecimal(hareket.AMOUNT);
                            item.Tag = urun;
                            item.BirimFiyati = System.Convert.ToDecimal(hareket.PRICE);
                            item.BirimTuru = urun.Unitname;
                            // A movement with no VAT rate gets 0.
                            item.KDV = hareket.VAT ?? 0;
                            // The same click handler as ordinary basket lines is attached, so
                            // returned lines can be selected like any other line.
                            item.JalmevexSepetItemClick += İtem_JalmevexSepetItemClick;
                            SepetLayoutEkle(item);
                            // Each line computes its own total; the basket totals are recomputed
                            // once after the loop.
                            item.TutarHesapla();


                        }
                        TutarHesapla();
                    }
                    this.Opacity = 1;
                }
            }

        }

        /// <summary>
        /// Opens the price-edit popup; only a confirmed edit triggers recomputation and saving,
        /// while the customer display is refreshed either way.
        /// </summary>
        private void btn_urun_fiyat_degistir_Click(object sender, RoutedEventArgs e)
        {

            this.Opacity = 0.9;
            HizliSatisUrunDuzenlePopup HizliUrunDuzenlePopup = new HizliSatisUrunDuzenlePopup(true);
            JalmevexPopup popup = new JalmevexPopup(HizliUrunDuzenlePopup, true);
            popup.Baslik = "Fiyat Değiştir";
            popup.ShowDialog();
            this.Opacity = 1;

            if (popup.DialogResult.GetValueOrDefault())
            {
                TutarHesapla();

                SiparisKaydetVeyaGuncelle();
            }

            UpdateCustomerDisplay();
        }

        /// <summary>
        /// Runs four independent steps, each behind its own confirmation: send receipts, send
        /// collections, sync accounts, sync stock. FIS_GONDERIM_TURU 1 sends invoices, 2 sends
        /// wholesale receipts, and any other value, null included, sends plain receipts. The
        /// completion message appears even when every step was declined.
        /// </summary>
        private void btn_erp_satislari_gonder_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                if (JalmevexMessageBox.Confirm("Satış fişleri gönderilecek. Onaylıyormusunuz ?"))
                {
                    LoadingPanelOpen();
                    if (Genel.AYARLAR.FIS_GONDERIM_TURU == 1)
                    {
                        new OperasyonERP().FaturalariLogoyaGonder();

                    }
                    else if (Genel.AYARLAR.FIS_GONDERIM_TURU == 2)
                    {
                        new OperasyonERP().ToptanFisleriLogoyaGonder();

                    }
                    else
                        new OperasyonERP().FisleriLogoyaGonder();
                    LoadingPanelClose();
                }
                if (JalmevexMessageBox.Confirm("Tahsilatlar gönderilecek. Onaylıyormusunuz ?"))
                {
                    LoadingPanelOpen();

                    new OperasyonERP().TahsilatlariLogoyaGonder();

                    LoadingPanelClose();

                }
                if (JalmevexMessageBox.Confirm("CARİLER eşitlenecek! Onaylıyormusunuz ?"))
                {
                    LoadingPanelOpen();
                    new OperasyonERP().carileri_esitle_ERP();
                    LoadingPanelClose();
                }

                if (JalmevexMessageBox.Confirm("STOKLAR eşitlenecek! Onaylıyormusunuz ?"))
                {
                    LoadingPanelOpen();
                    new OperasyonERP().stoklari_getir_ERP();
                    LoadingPanelClose();
                }
                JalmevexMessageBox.Information("ERP Eşitleme Tamamlandı !");

            }
            catch (Exception EX)
            {
                // The panel is closed and the full exception text is shown, then the exception is
                // rethrown and leaves the click handler.
                LoadingPanelClose();
                JalmevexMessageBox.Alert("İşlem sırasında bir hata oluştu." + EX);
                throw;
            }
        }

        private void btn_Klavye_Click(object sender, RoutedEventArgs e)
        {
            klavyeAc();
        }

        private void btn_Sayim_Click(object sender, RoutedEventArgs e)
        {
            this.Opacity = 0.9;
            JalmevexPopup popup_sayim = new JalmevexPopup(new Popup.SayimGirisiPopup(), true);
            popup_sayim.Baslik = "Sayım İşlemi";
            popup_sayim.ShowDialog();
            this.Opacity = 1;
        }

        /// <summary>
        /// The key handlers are called with null event arguments, so they must not read from them.
        /// </summary>
        private void btnF9_gonder_Click(object sender, RoutedEventArgs e)
        {
            Press_F9_Press(sender, null);
        }

        private void btnF10_gonder_Click(object sender, RoutedEventArgs e)
        {
            Key_F10_Press(sender, null);
        }private void btn_siparis_kaydet_Click(object sender, RoutedEventArgs e)
        {
            // Saves the basket as a new order header with one line per basket item, then clears
            // the basket.
            try
            {
                if (SepeturunListesi == null || SepeturunListesi.Count == 0)
                {
                    JalmevexMessageBox.Alert("Sepette ürün bulunmamaktadır!");
                    return;
                }

                var siparisRepo = new SiparislerRepository();
                var siparisHareketRepo = new SiparisHareketRepository();
                // A single timestamp is shared by the header and all of its lines.
                var now = DateTime.Now;

                // Sipariş başlığı oluştur
                var siparis = new DP_SIPARIS
                {
                    TRCODE = (short)0,
                    FICHENO = GenerateFicheNo(),
                    DATE_ = now,
                    ENDDATE = now,
                    TOTALTIME = TimeSpan.Zero,
                    CLIENTREF = SeciliVeresiye?.LOGICALREF,
                    VARLIKID = _masaID,
                    AREAID = _bolgeID,
                    TOTAL = Convert.ToDouble(ToplamAraTutar),
                    TOTALVAT = Convert.ToDouble(ToplamKdvTutar),
                    NETTOTAL = Convert.ToDouble(ToplamTutar),
                    GENEXP1 = _masaAdi,
                    GENEXP2 = _bolgeAdi,
                    GENEXP3 = "Sipariş Kaydedildi",
                    SALESMANREF = Genel.DP_KULLANICI?.LOGO_SATICI_ID,
                    STATUS = (short)1,
                    GUID = Guid.NewGuid().ToString(),
                    CANCELLED = false
                };

                // The header is added before the lines because each line takes its FICHEREF from
                // siparis.LOGICALREF.
                siparisRepo.Add(siparis);

                // Sipariş hareketlerini kaydet
                short lineNo = 1;
                // Line numbers start at 1 and follow basket order; three items get 1, 2 and 3.
                foreach (var item in SepeturunListesi)
                {
                    var hareket = new DP_SIPARIS_HAREKETLERI
                    {
                        FICHEREF = siparis.LOGICALREF,
                        STOCKREF = item.UrunId,
                        LINETYPE = (short)0,
                        TRCODE = (short)0,
                        DATE_ = now,
                        STFICHELNNO = lineNo,
                        VARLIKID = _masaID,
                        AMOUNT = Convert.ToDouble(item.Miktar),
                        PRICE = Convert.ToDouble(item.BirimFiyati),
                        TOTAL = Convert.ToDouble(item.AraTutar),
                        LINEEXP = item.UrunAdi,
                        SALESMANREF = Genel.DP_KULLANICI?.LOGO_SATICI_ID,
                        GUID = Guid.NewGuid().ToString(),
                        PRINTED = false,
                        STATUS = (short)0
                    };
                    siparisHareketRepo.Add(hareket);
                    lineNo++;
                }

                // Sipariş sepete yüklenmişse, sonradan güncelleme yapılıyorsa 
                // önceki sipariş kaydını kapat ve mevcut sepeti temizle
                if (aktifSiparis != null)
                {
                    SiparisTemizleVeyaKapat(false);
                }

                // Sepeti temizle
                ClearCart();

                // Success is reported through the same alert box that is used for errors.
                JalmevexMessageBox.Alert("Sipariş başarıyla kaydedildi!");
            }
            catch (Exception ex)
            {
                // Any failure while building or adding records is reported as an alert with the
                // exception message, and the basket is left as it was.
                JalmevexMessageBox.Alert("Sipariş kaydedilirken hata oluştu: " + ex.Message);
            }
        }

        /// <summary>
        /// Builds "SIP" followed by today's date as yyyyMMdd and a random number. Next(1000, 9999)
        /// excludes its upper bound, so the suffix always has four digits, from 1000 to 9998.
        /// </summary>
        private string GenerateFicheNo()
        {
            String now = DateTime.Now.ToString("yyyyMMdd");
            int random = new System.Random().Next(1000, 9999);
            return string.Format("SIP{0}{1}", now, random);
        }
    }
}
