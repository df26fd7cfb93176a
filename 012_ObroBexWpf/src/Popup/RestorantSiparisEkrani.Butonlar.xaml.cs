/*
 * Handles the buttons of the restaurant order window. It shares state with the window's other
 * partial files: the basket (SepeturunListesi), the selected customer account (SeciliVeresiye),
 * the selected basket line (SeciliSepetItem) and the return flag. The cash and card buttons set
 * the payment type and hand off to KasaButtonIslem. The on-account button first forces a real
 * account to be chosen, then runs the credit-limit check and an optional salesperson prompt, posts
 * the sale and resets to the default account. Most other buttons dim the window to 0.9 opacity,
 * show a modal JalmevexPopup and restore opacity afterwards. The return button either switches to
 * free-return mode or rebuilds basket lines from a chosen receipt, and the ERP button runs four
 * separately confirmed sync steps in order.
 */
using System;
using System.Diagnostics;
using System.Linq;
using System.Windows;
using DevExpress.XtraReports.UI;
using System.Threading.Tasks;
using System.Threading;
using ObroBex.Wpf.UserControls;
using ObroBex.BLL;
using ObroBex.DAL.Dto;
using ObroBex.DAL.Enums;
using DevExpress.Xpf.Grid;

namespace ObroBex.Wpf.Popup
{
    public partial class RestorantSiparisEkrani : Window
    {
        /// <summary>
        /// Returns false only when the sale would exceed the account's limit and LIMITKONTROL is 1.
        /// In every other case, including a return (iadeIslemi true), it returns true so the caller
        /// carries on with the sale.
        /// </summary>
        public bool risk_asimi_kontrol()
        {
            if (!iadeIslemi)
            {

                // Exposure is the basket total plus the account's current balance. For example, a
                // basket of 300 with BAKIYE 800 gives 1100, which is over a RISKLIMITI of 1000.
                var toplam = SepeturunListesi.Sum(a=> a.Tutar) + Convert.ToDecimal(SeciliVeresiye.BAKIYE);
                // A missing RISKLIMITI counts as 0, so any positive total is then over the limit.
                var riskLimiti = Convert.ToDecimal(SeciliVeresiye.RISKLIMITI ?? 0);
                if (toplam > riskLimiti)
                {
                    // LIMITKONTROL 1 shows the block message and stops the sale.
                    if (SeciliVeresiye.LIMITKONTROL == 1)
                    {
                        Classes.JalmevexMessageBox.Alert(RiskAsimiKontrolMesaj.Blokla.StringValue());

                        return false;
                    }
                    else if(SeciliVeresiye.LIMITKONTROL==2)
                    {
                        // LIMITKONTROL 2 only shows a warning and lets the sale continue. Any
                        // other value passes with no message.
                        Classes.JalmevexMessageBox.Alert(RiskAsimiKontrolMesaj.Sor.StringValue());

                        return true;
                    }
                    else return true;
                }
                else
                    return true;
            }
            else
            {
                return true;
            }
        }

        private void btn_nakit_satis_yap_my_Click(object sender, EventArgs e)
        {
            // An empty basket makes the button do nothing. odemeSekli keeps the text form of the
            // payment type alongside the enum passed to KasaButtonIslem.
            if (SepeturunListesi.Count != 0)
            {
                odemeSekli = OdemeTipi.NAKIT.StringValue();
                KasaButtonIslem(OdemeTipi.NAKIT);
            }
        }

        private void btn_POS_satis_yap_my_Click(object sender, RoutedEventArgs e)
        {
            // Same flow as the cash button but with KREDI_KARTI, and it likewise ignores an empty
            // basket.
            if (SepeturunListesi.Count != 0)
            { 
                odemeSekli = OdemeTipi.KREDI_KARTI.StringValue();
                KasaButtonIslem(OdemeTipi.KREDI_KARTI);
            }

        }

        /// <summary>
        /// True only while the recursive on-account call below runs, and reset to false as soon as
        /// it returns.
        /// </summary>
        private bool makbuzSor;

        /// <summary>
        /// Works in two passes while the default account (ONTANIMLICARI) is selected. The first
        /// pass only picks and confirms a real account. It then calls itself, and the second pass
        /// performs the sale against that account.
        /// </summary>
        private void btn_veresiye_satis_yap_my_Click(object sender, EventArgs e)
        {
            if (SeciliVeresiye.LOGICALREF == Classes.Genel.ONTANIMLICARI.LOGICALREF)
            {
                var popup = new Classes.JalmevexPopup(
                    new Pages.CariKartlariPage(true, ""));
                popup.Baslik = "Cari Kartı Seç";
                popup.ShowDialog();
                // Cancelling the account picker or the confirmation leaves SeciliVeresiye
                // unchanged, and no sale is made.
                if (popup.PopupDialogResult)
                {
                    var sonuc = Classes.JalmevexMessageBox.Confirm(popup.SeciliVeresiye.DEFINITION_ + " Eminmisiniz?");

                    if (sonuc)
                    {
                        // The on-account sale runs on re-entry; KasaOperasyonu offers the receipt
                        // only when the sale went through, before the basket is cleared.
                        SeciliVeresiye = popup.SeciliVeresiye;

                        

                          makbuzSor = true;
                          // The re-entry takes the else branch because SeciliVeresiye no longer
                          // has the default account's LOGICALREF.
                          btn_veresiye_satis_yap_my_Click(sender, e);
                          makbuzSor = false;

                    }
                }
            }
            else
            {
                // The loading panel opens before the empty-basket check. Because of that, every
                // exit from this branch, including the early return on the risk check, closes it
                // again.
                Classes.Genel.LoadingPanelOpen();
                if (SepeturunListesi.Count != 0)
                {
                    var devam = true;

                    if (!risk_asimi_kontrol())
                    {
                        Classes.Genel.LoadingPanelClose();
                        return;
                    }

                    // When a salesperson must be chosen, devam stays false unless the popup
                    // returns true. Cancelling it therefore skips the sale without any message.
                    if (Classes.Genel.AYARLAR.SATISTA_SATICI_SOR.GetValueOrDefault())
                    {
                        devam = false;
                        this.Opacity = 0.9;
                        var popup = new Classes.JalmevexPopup(
                            new SatisDanismaniSecPopup(Classes.Genel.AYARLAR.SATISTA_SATICI_SIFRE_SOR.GetValueOrDefault()));
                        popup.Baslik = "Satış Danışmanı Seçiniz";
                        popup.ShowDialog();
                        if (popup.DialogResult.GetValueOrDefault())
                        {
                            SeciliSatisiDanismani = popup.SeciliSatisDanismani;
                            devam = true;
                        }
                        this.Opacity = 1;
                    }

                    if (devam)
                    {
                        // The sale is posted first, then the order is cleared or closed.
                        // SonOdenenTutar is summed before SepetTemize(false) runs, so the basket
                        // lines are still counted in it.
                        KasaButtonIslem(OdemeTipi.VERESIYE);
                        SiparisTemizleVeyaKapat(false);
                        SonOdenenTutar = SepeturunListesi.Sum(a => a.Tutar);
                        // Resetting to the default account means the next on-account sale starts
                        // with the account picker again.
                        SeciliVeresiye = Classes.Genel.ONTANIMLICARI;
                        SepetTemize(false);
                    }
                }
                else
                {
                    Classes.JalmevexMessageBox.Alert("Lütfen Ürün Ekleyiniz");
                }

                Classes.Genel.LoadingPanelClose();
            }
        }

        /// <summary>Line price as in the quick sale (SepetUrunFiyatDegistirPopup), for admins only.</summary>
        private void btn_sepet_urun_fiyat_degistir_my_Click(object sender, EventArgs e)
        {
            if (Classes.Genel.AktifKullanici().KullaniciYetkiGetir().IsAdmin)
            {
                SepetPopupAc(new SepetUrunFiyatDegistirPopup(SeciliSepetItem), "Sepet Ürün Fiyat Değiştir");
                // The selection is cleared after the popup, so the next line action needs a fresh
                // pick.
                SeciliSepetItem = null;
            }
            else
            {
                Classes.JalmevexMessageBox.Alert("Bu İşlem İçin Yetkiniz Bulunmamaktadır");
            }
        }

        private void btn_sepet_miktar_degistir_my_Click(object sender, EventArgs e)
        {
            this.Opacity = 0.9;
            var popupPage = new MiktarGirisiRestoranPopup(SeciliSepetItem);
            var popup = new Classes.JalmevexPopup(popupPage);
            popup.Baslik = "Miktar Girişi";
            popup.ShowDialog();
            // The quantity is written back and totals recomputed only on a confirmed dialog. The
            // selection is cleared and the customer display refreshed either way.
            if (popup.DialogResult.GetValueOrDefault())
            {
                SeciliSepetItem.Miktar = popupPage.GirilenMiktar;
                TutarHesapla();
            }

            SeciliSepetItem = null;
            this.Opacity = 1;
            UpdateCustomerDisplay();
        }

        private async void btn_hediye_fisi_my_Click(object sender, EventArgs e)
        {
            Report.HediyeDegisimFisiReport fis = new Report.HediyeDegisimFisiReport();
            // The selected line is copied to a local first, so the background task reads a fixed
            // line even if SeciliSepetItem changes. With no line selected, nothing is printed.
            var seciliItem = SeciliSepetItem;
            if (seciliItem == null)
                return;

            Classes.Genel.LoadingPanelOpen();
            // Parameters are filled and the document built on a worker task. Preview or printing
            // then runs back on the calling thread after the await.
            await Task.Factory.StartNew(() =>
            {
                fis.PrinterName = Classes.Genel.TerminalAyar.ONDEGER_FIS_YAZICI;
                fis.Parameters["Tarih"].Value = "Tarih:" + DateTime.Now.ToShortDateString();
                fis.Parameters["Saat"].Value = "Saat:" + DateTime.Now.ToShortTimeString();
                fis.Parameters["Kasiyer"].Value = Classes.Genel.AktifKullanici().ADI_SOYADI;
                fis.Parameters["UrunAdi"].Value = seciliItem.UrunAdi;
                fis.Parameters["Barcode1"].Value = seciliItem.Barcode1;
                fis.CreateDocument();
            });
            Classes.Genel.LoadingPanelClose();

            // With no default receipt printer set, a preview dialog opens instead of printing
            // directly.
            if (string.IsNullOrEmpty(Classes.Genel.TerminalAyar.ONDEGER_FIS_YAZICI))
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
            // The popup is only viewed here; nothing in this window is updated after it closes.
            var popupPage = new SonSatisFisiPopup(null);
            var popup = new Classes.JalmevexPopup(popupPage);
            popup.Baslik = "Son Satış Fişleri";
            popup.ShowDialog();
            this.Opacity = 1;
        }

        private void btn_etiket_tasarim_Click(object sender, EventArgs e)
        {
            try
            {
                this.Opacity = 0.9;

                var etiketYoneticisi = new EtiketTasarimYoneticisiPopup();
                var popup = new Classes.JalmevexPopup(etiketYoneticisi);
                popup.Baslik = "Etiket ve Fiş Tasarım Yöneticisi";
                popup.ShowDialog();

                this.Opacity = 1;
            }
            catch (Exception ex)
            {
                // Opacity is restored in the catch too, so a failure while opening the designer
                // does not leave the window dimmed.
                this.Opacity = 1;
                Classes.JalmevexMessageBox.Alert("Tasarım yöneticisi açılırken hata oluştu: " + ex.Message);
            }
        }

        private void txt_terazi_PreviewMouseUp(object sender, System.Windows.Input.MouseButtonEventArgs e)
        {
                // Nothing is sent unless serial1 exists and its port is open.
                if (serial1 != null)
                {
                    if (serial1.IsOpen)
                    {
                        // A five-second write timeout limits how long a busy port can block the UI
                        // thread. Any write failure is reported as a tare problem during weighing.
                        serial1.WriteTimeout = 5000;
                        string ESCSequence = "KEY17";
                        string endLine = "\r\n";// \n 0x0A -   \r 0x0D
                        byte[] dara = { 0xAF };
                        byte[] sifirla = { 0x23 };

                        try
                        {
                            // The three parts go out as separate writes with 1 ms pauses, in a
                            // fixed order: the text sequence, one byte, then CR LF.
                            serial1.Write(ESCSequence);
                            Thread.Sleep(1);
                            serial1.Write(dara, 0, 1);
                            Thread.Sleep(1);
                            serial1.Write(endLine);
                            Thread.Sleep(1);
                        }
                        catch
                        {
                            MessageBox.Show("Tartım işlemi devam ettiği için, dara alırken sorun oluştu.");
                        }
                    }
                }
        }

        private void btn_plu_urun_goster_my_Click(object sender, RoutedEventArgs e)
        {
            // The grid is hidden while it is rebuilt with a cell count equal to the PLU product
            // count and the terminal's column setting. UrunlerGrid_LayoutUpdated is detached
            // before the grid is filled.
            UrunlerGrid.Visibility = Visibility.Hidden;
            Classes.Genel.CreateDynamicGrid(UrunlerGrid, PLUUrunListesi.Count(), Classes.Genel.TerminalAyar.SATIS_EKRANI_SUTUN_SAYISI.Value);
            UrunlerGrid.Visibility = Visibility.Visible;
            UrunlerGrid.LayoutUpdated -= UrunlerGrid_LayoutUpdated;
            PLUUrunDoldur(PLUUrunListesi.ToList());
        }

        private void urun_arama_grid_SelectedItemChanged(object sender, SelectedItemChangedEventArgs e)
        {
        }

        private void btn_veresiye_my_Click(object sender, RoutedEventArgs e)
        {
            var popup = new Classes.JalmevexPopup(
                                         new Pages.CariKartlariPage(true, ""));
            popup.Baslik = "Cari Kartı Seç";
            popup.ShowDialog();
            // Only chooses the account for later use. The selection is kept only when the popup is
            // confirmed, and no sale is made.
            if (popup.PopupDialogResult)
            {
                SeciliVeresiye = popup.SeciliVeresiye;
            }
        }

        private void btn_cekmece_ac_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                // Starts eylem.cmd as an external process. A failure to start it is shown as an
                // alert rather than thrown.
                Process.Start("eylem.cmd");
            }
            catch (Exception ex)
            {
                Classes.JalmevexMessageBox.Alert(ex.Message);
            }
        }

        private void btn_tahsilat_Click(object sender, RoutedEventArgs e)
        {
            this.Opacity = 0.9;
            // Opens the collection popup for the currently chosen salesperson; the basket is not
            // touched.
            var popupPage = new TahsilatIslemiPopup(SeciliSatisiDanismani, true, null);
            var popup = new Classes.JalmevexPopup(popupPage);
            popup.Baslik = "Tahsilat İşlemi";
            popup.ShowDialog();
            this.Opacity = 1;
        }

        private void btn_iade_al_popup_Click(object sender, RoutedEventArgs e)
        {
            // Settings are read from AyarlarRepository here rather than from the
            // Classes.Genel.AYARLAR used by the other handlers.
            var guncelAyar = new AyarlarRepository().GetAll().FirstOrDefault();


            // With SERBEST_IADE on, the button only switches to return mode, and no receipt is
            // chosen.
            if (guncelAyar.SERBEST_IADE == true)
            {
                IadeIslemi = true;
            }
            else
            {
                // Pressing the button again while already in return mode cancels everything
                // through btn_tumu_iptal_Click.
                if (IadeIslemi)
                {
                    btn_tumu_iptal_Click(sender, e);
                }
                else
                {
                    this.Opacity = 0.9;
                    var iadePage = new IadeAlPopup();
                    var popup = new Classes.JalmevexPopup(iadePage);
                    popup.Baslik = "İade İşlemi";
                    popup.ShowDialog();
                    if (popup.DialogResult.GetValueOrDefault())
                    {
                        if (iadePage.fis != null)
                        {

                            // Lines are loaded only if at least one movement was ticked in the
                            // return popup.
                            if (iadePage.SeciliSepetHareketIds.Count > 0)
                            {
                                IadeIslemi = true;
                                IadeFisNo = iadePage.fis.FICHENO;
                                var urunHareketIdleri = iadePage.SeciliSepetHareketIds;
                                // Product ids come from the ticked basket lines and movements from
                                // the ticked movement ids. Each movement's STOCKREF is then looked
                                // up in the product list loaded in one query.
                                var seciliUrunIds = iadePage.SepeturunListesi.Where(a => a.IsSecilimi).Select(a => a.UrunId).ToList();
                                var urunListesi = new StoklarViewRepository().GetAll(a => seciliUrunIds.Contains(a.Logicalref)).ToList();

                                var hareketler = iadePage.fisHareketleri.Where(a => urunHareketIdleri.Contains(a.LOGICALREF)).ToList();
                                foreach (var hareket in hareketler)
                                {
                                    var urun = urunListesi.FirstOrDefault(a => a.Logicalref == hareket.STOCKREF);
                                    UserControls.SepetItemRestoran sepetUrun = new UserControls.SepetItemRestoran(urun,ayar);
                                    sepetUrun.Barcode1 = urun.Barcode;
                                    sepetUrun.UrunAdi = urun.Name;
                                    // Remaining stock is fetched per line only when the setting
                                    // asks for it; otherwise it is left null.
                                    if (ayar.SATISTA_DEPO_MIKTARI_GORUNTULE.GetValueOrDefault())
                                    {
                                        sepetUrun.KalanStokMiktari = Classes.Genel.KalanStokMiktariGetir(urun.Logicalref);
                                    }
                                    else
                                    {
                                        sepetUrun.KalanStokMiktari = null;
                                    }
                                    sepetUrun.UrunId = urun.Logicalref;
                                    // Quantity, unit price and VAT come from the original receipt
                                    // movement rather than the product card, so the return is
                                    // valued at the price it was sold for. A null VAT becomes 0.
                                    sepetUrun.Miktar = Convert.ToDecimal(hareket.AMOUNT);
                                    sepetUrun.Tag = urun;
                                    sepetUrun.BirimFiyati = Convert.ToDecimal(hareket.PRICE);
                                    sepetUrun.BirimTuru = urun.Unitname;
                                    sepetUrun.KDV = hareket.VAT ?? 0;
                                    sepetUrun.JalmevexSepetItemClick += İtem_JalmevexSepetItemClick;
                                    SepetLayoutEkle(sepetUrun);
                                    // Each line computes its own amount as it is added, and
                                    // TutarHesapla after the loop recomputes the order totals
                                    // once.
                                    sepetUrun.TutarHesapla();
                                }


                                TutarHesapla();

                            }
                        }
                    }
                    this.Opacity = 1;
                }
            }
        }

        private void btn_urun_fiyat_degistir_Click(object sender, RoutedEventArgs e)
        {
            this.Opacity = 0.9;
            var hizliSatisUrunPopup = new Popup.HizliSatisUrunDuzenlePopup(true);
            var popup = new Classes.JalmevexPopup(hizliSatisUrunPopup);
            popup.Baslik = "Fiyat Değiştir";
            popup.ShowDialog();

            // Totals are recomputed only when price editing is confirmed, but the customer display
            // is refreshed in any case.
            if (popup.DialogResult.GetValueOrDefault())
            {
                TutarHesapla();
            }

            this.Opacity = 1;
            UpdateCustomerDisplay();
        }

        private void btn_erp_satislari_gonder_Click(object sender, RoutedEventArgs e)
        {
            // Four steps run in order: receipts, collections, accounts, stocks. Each has its own
            // confirmation, and declining one does not stop the later ones.
            try
            {
                var sonuc = Classes.JalmevexMessageBox.Confirm("Satış fişleri gönderilecek. Onaylıyormusunuz ?");

                if (sonuc)
                {
                    Classes.Genel.LoadingPanelOpen();
                    // FIS_GONDERIM_TURU selects the receipt export: 1 calls
                    // FaturalariLogoyaGonder, 2 calls ToptanFisleriLogoyaGonder, and any other
                    // value calls FisleriLogoyaGonder.
                    if (Classes.Genel.AYARLAR.FIS_GONDERIM_TURU == 1)
                        new OperasyonERP().FaturalariLogoyaGonder();
                    else if (Classes.Genel.AYARLAR.FIS_GONDERIM_TURU == 2)
                        new OperasyonERP().ToptanFisleriLogoyaGonder();
                    else
                        new OperasyonERP().FisleriLogoyaGonder();

                    Classes.Genel.LoadingPanelClose();

                }

                if (Classes.JalmevexMessageBox.Confirm("Tahsilatlar gönderilecek. Onaylıyormusunuz ?"))
                {
                    Classes.Genel.LoadingPanelOpen();
                    new OperasyonERP().TahsilatlariLogoyaGonder();
                    Classes.Genel.LoadingPanelClose();
                }

                if (Classes.JalmevexMessageBox.Confirm("CARİLER eşitlenecek! Onaylıyormusunuz ?"))
                {
                    Classes.Genel.LoadingPanelOpen();
                    new OperasyonERP().carileri_esitle_ERP();
                    Classes.Genel.LoadingPanelClose();
                }

                if (Classes.JalmevexMessageBox.Confirm("STOKLAR eşitlenecek! Onaylıyormusunuz ?"))
                {
                    Classes.Genel.LoadingPanelOpen();
                    new OperasyonERP().stoklari_getir_ERP();
                    Classes.Genel.LoadingPanelClose();
                }

                // The completion message appears even when every step was declined.
                Classes.JalmevexMessageBox.Information("ERP Eşitleme Tamamlandı !");
            }
            catch (Exception ex)
            {
                // The panel is closed and the error shown; it ends here.
                Classes.Genel.LoadingPanelClose();
                Classes.JalmevexMessageBox.Alert("İşlem sırasında bir hata oluştu." + ex);
            }
        }

        private void btn_Klavye_Click(object sender, RoutedEventArgs e)
        {
            Classes.Genel.klavyeAc();
        }

        private void btn_Sayim_Click(object sender, RoutedEventArgs e)
        {
            this.Opacity = 0.9;
            var popupPage = new SayimGirisiPopup();
            var popup = new Classes.JalmevexPopup(popupPage);
            popup.Baslik = "Sayım İşlemi";
            popup.ShowDialog();
            this.Opacity = 1;
        }

        private void btnF9_gonder_Click(object sender, RoutedEventArgs e)
        {
            // Reuses the F9 key handler, passing null for its event args.
            Press_F9_Press(sender,null);
        }

        private void btnF10_gonder_Click(object sender, RoutedEventArgs e)
        {
            // Reuses the F10 key handler, likewise with null event args.
            Key_F10_Press(sender, null);
        }
    }
}
