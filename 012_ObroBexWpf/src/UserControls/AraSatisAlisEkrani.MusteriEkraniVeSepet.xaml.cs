/*
 * Manages the cart part of the sale screen: it adds and removes SepetItem controls in both
 * SepeturunListesi and the SepetLayout panel, numbers the rows, and switches the payment button
 * group on or off. After cart changes it refreshes the shared customer display,
 * Genel.GlobalCustomerDisplay, which is always touched under Genel.CustomerDisplayLock. It also
 * builds the category buttons, handles PLU product clicks, and fades the screen-name watermark.
 * Clearing the whole cart can write a cancel log or, while a cash-register payment is pending,
 * cancel the sale on the device first.
 */
using DevExpress.Xpf.Dialogs;
using DevExpress.Xpf.LayoutControl;
using DevExpress.XtraPrinting;
using Inpos;
using ObroBex.BLL;
using ObroBex.DAL;
using ObroBex.DAL.Enums;
using ObroBex.DAL.Models;
using ObroBex.Report;
using ObroBex.Wpf.Classes;
using ObroBex.Wpf.Pages;
using Microsoft.Extensions.DependencyInjection.Extensions;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using System.Windows.Markup;
namespace ObroBex.Wpf.UserControls
{
    /// <summary>
    /// Interaction logic for AraSatisAlisEkrani.xaml
    /// </summary>
    public partial class AraSatisAlisEkrani : UserControl
    {
        #region Customer Info
        /// <summary>
        /// Rebuilds the customer display from scratch: it clears it, lists each cart line numbered
        /// from 1, then shows the totals. The cart comes from whichever open screen has an active
        /// tab button, not necessarily this instance. It exits early, still inside the lock, when
        /// there is no display, the display is hidden, or no active screen exists.
        /// </summary>
        private void UpdateCustomerDisplayImmediate()
        {
            if (ObroBex.Wpf.Classes.Genel.AYARLAR.MUSTERI_EKRANI_AKTIF == true)
            {
                lock (ObroBex.Wpf.Classes.Genel.CustomerDisplayLock)
                {
                    if (ObroBex.Wpf.Classes.Genel.GlobalCustomerDisplay == null || !ObroBex.Wpf.Classes.Genel.GlobalCustomerDisplay.IsVisible)
                    {
                        return;
                    }

                    ObroBex.Wpf.Classes.Genel.GlobalCustomerDisplay.ClearDisplay();

                    var target = ObroBex.Wpf.Classes.Genel.ekranlar.FirstOrDefault(a => a.EkranButonu.IsAktif);
                    if (target == null || target.AraSatisEkrani == null) return;
                    var orderEkrani = target.AraSatisEkrani;

                    var items = orderEkrani.SepeturunListesi;

                    // Update cart items
                    for (int i = 0; i < items.Count; i++)
                    {
                        var item = items[i];
                        ObroBex.Wpf.Classes.Genel.GlobalCustomerDisplay.AddProductToDisplay(
                            i + 1,
                            item.UrunAdi,
                            item.Miktar,
                            item.BirimFiyati,
                            item.Tutar
                        );
                    }

                    // Calculate and update totals
                    decimal subtotal = items.Sum(i => i.AraTutar);
                    decimal vat = items.Sum(i => i.KDVTutar);
                    decimal total = subtotal + vat;
                    ObroBex.Wpf.Classes.Genel.GlobalCustomerDisplay.UpdateTotals(subtotal, vat, total);
                }
            }
        }

        #endregion

        private void RemoveFromCart(SepetItem item)
        {
            SepeturunListesi.Remove(item);
            // SepetLayoutCikar also takes the control out of the panel, renumbers the rows and
            // updates the payment buttons, so the on-screen cart matches the list.
            SepetLayoutCikar(item);
            TutarHesapla();

            // Update customer display
            if (ObroBex.Wpf.Classes.Genel.AYARLAR.MUSTERI_EKRANI_AKTIF == true)
            {
                UpdateCustomerDisplay();
            }
        }

        /// <summary>
        /// Empties only the list, not SepetLayout, then recalculates totals and refreshes the
        /// customer display.
        /// </summary>
        private void ClearCart()
        {
            SepeturunListesi.Clear();
            TutarHesapla();

            if (ObroBex.Wpf.Classes.Genel.AYARLAR.MUSTERI_EKRANI_AKTIF == true)
            {
                UpdateCustomerDisplay();
            }
        }

        /// <summary>
        /// Only acts on a visible display; it then clears the shared reference and resets
        /// MusteriEkraniAktif to 0, so a later open starts fresh.
        /// </summary>
        public void CloseCustomerDisplay()
        {
            lock (ObroBex.Wpf.Classes.Genel.CustomerDisplayLock)
            {
                if (ObroBex.Wpf.Classes.Genel.GlobalCustomerDisplay != null && ObroBex.Wpf.Classes.Genel.GlobalCustomerDisplay.IsVisible)
                {
                    ObroBex.Wpf.Classes.Genel.GlobalCustomerDisplay.Close();
                    ObroBex.Wpf.Classes.Genel.GlobalCustomerDisplay = null;
                    ObroBex.Wpf.Classes.Genel.MusteriEkraniAktif = 0;
                }
            }
        }


        #region Flow

        // flowlayout kullan
        private void SepetLayoutEkle(SepetItem item)
        {
            // Newest items go to index 0 in both the list and the panel, so the two stay in the
            // same order and the latest product is shown on top.
            SepeturunListesi.Insert(0, item);

            item.Margin = new Thickness(0, 0, 0, 0);
            SepetLayout.Children.Insert(0, item);
            SepetLayotSirala();

            // Right after an insert the count is at least 1, so this branch always enables payment
            // here.
            if (SepeturunListesi.Count == 0)
            {
                odeme_btn_group.IsEnabled = false;
            }
            else
            {
                odeme_btn_group.IsEnabled = true;
            }
        }


        private void SepetLayoutCikar(SepetItem item)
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
        }
        /// <summary>
        /// Numbers the SepetItem children in panel order, starting at 1, e.g. three items get Sira
        /// 1, 2 and 3 from top to bottom. Other child types are skipped and do not use up a number.
        /// </summary>
        private void SepetLayotSirala()
        {
            int sayac = 1;
            foreach (var item in SepetLayout.Children.OfType<SepetItem>())
            {
                item.Sira = sayac;
                sayac++;
            }
            sayac = 0;
        }
        #endregion

        #region Products

        private void Btn_JalmevexUrunClick(object sender, EventArgs e)
        {
            // The sender must be an UrunButton; any other sender throws here.
            UrunButton pLUButton = (UrunButton)sender;
            DAL.Models.DPV_STOKLAR pluUrun = pLUButton.Urun;
            SepeteUrunEkle(pluUrun, null, null);

            // With auto-clear on and a search running, the grid goes back to the full PLU list so
            // the next product can be picked without clearing the search by hand.
            if (ObroBex.Wpf.Classes.Genel.AYARLAR.PLU_OTOMATIK_TEMIZLE == true)
            {
                if (AramaAktifMi)
                {
                    AramaAktifMi = false;
                    UrunlerGrid.Visibility = Visibility.Hidden;
                    // The grid is hidden while its rows and columns are rebuilt for the PLU count
                    // and the terminal's column setting.
                    GridLength yukseklik = ObroBex.Wpf.Classes.Genel.CreateDynamicGrid(UrunlerGrid, PLUUrunListesi.Count, ObroBex.Wpf.Classes.Genel.TerminalAyar.SATIS_EKRANI_SUTUN_SAYISI.Value);
                    UrunlerGrid.Visibility = Visibility.Visible;
                    UrunlerGrid.LayoutUpdated -= UrunlerGrid_LayoutUpdated;

                    // The continuation may run off the UI thread, so the specode buttons are built
                    // through the Dispatcher.
                    PLUUrunDoldur(PLUUrunListesi.ToList()).ContinueWith(t =>
                    {
                        this.Dispatcher.Invoke(() => SpecodeButonlariOlustur());
                    });
                    txtBarcode.Text = "";
                    txtBarcode.Focus();
                }
            }
        }

        private void KategoriListesiDoldur()
        {
            foreach (var kategori in kategorilistesi)
            {
                var btn = new Button();
                btn.Content = kategori.ADI;
                btn.Tag = kategori;
                btn.Style = (Style)FindResource("BlackButton");

                // Colour strings are applied only when Extensions.NullorEmtyCheck returns true for
                // them; otherwise the BlackButton style colours stay.
                var brushConverter = new BrushConverter();

                if (Extensions.NullorEmtyCheck(kategori.BackGround))
                {
                    btn.Background = (Brush)brushConverter.ConvertFrom(kategori.BackGround);
                }
                if (Extensions.NullorEmtyCheck(kategori.ForeGround))
                {
                    btn.Foreground = (Brush)brushConverter.ConvertFrom(kategori.ForeGround);
                }
                btn.Margin = new Thickness(1, 2, 1, 2);
                btn.Height = 50;
                // The category is kept in Tag so the handler can read its KARSILIK value and load
                // that category's products.
                btn.Click += (object sender, RoutedEventArgs e) =>
                {
                    Button tiklananButon = (Button)sender;
                    DAL.Models.DP_KATEGORI secili = (DAL.Models.DP_KATEGORI)tiklananButon.Tag;
                    UrunListesiDoldur(secili.KARSILIK);
                };
                kategori_listesi.Children.Add(btn);
            }
        }

        #endregion

        public async void loadwatertext()
        {
            watersayfaadi.Visibility = Visibility.Visible;
            // The loop runs 11 times, 80 ms apart, taking 0.1 off each time: 0.5, 0.4 and so on,
            // reaching about zero on the sixth step and going below zero after that. The text is
            // then collapsed, roughly 880 ms after it was shown.
            double value = 0.6;
            double gecisdegeri = 0.1;
            for (int i = 10; i >= 0; i--)
            {
                value -= gecisdegeri;
                watersayfaadi.Opacity = value;
                await Task.Delay(80);
            }
            watersayfaadi.Visibility = Visibility.Collapsed;
        }
        public void UpdateUI(int value)
        {
            DateTime current = DateTime.Now;

            // Throttles updates to at most one every 50 ms since the last applied one. Because
            // value is an int, opacity is set only to whole numbers.
            if ((DateTime.Now - previousTime).TotalMilliseconds > 50)
            {
                watersayfaadi.Opacity = value;
                previousTime = current;
            }
        }
        public string AraSatisAdi
        {
            get
            {
                return arasatisadi;
            }
            // Setting the name also updates the watermark text that loadwatertext fades.
            set
            {
                arasatisadi = value;
                watersayfaadi.Text = arasatisadi;
            }

        }

        public int ID { get; set; } = 0;


        /// <summary>Opens another sale beside this one, as the host's "Yeni Ara Satış" does.</summary>
        private void btn_arasatis_Click(object sender, RoutedEventArgs e)
        {
            _anaEkran.YeniEkranAc();
        }

        /// <summary>"Ara Satış Kapat": closes this sale through the host, as ESC does.</summary>
        private void btn_arasatis_kapat_Click(object sender, RoutedEventArgs e)
        {
            // Passes the close button itself as sender to the host's handler.
            _anaEkran.Btn_arasatis_kapat_my_Click(btn_arasatis_kapat, e);
        }

        public void SepetTemize(bool log)
        {
            // The snapshot is taken before clearing so the log records what was in the cart.
            var sepetliste = SepeturunListesi.Select(a => new { a.UrunAdi, a.Miktar, a.BirimFiyati, a.Tutar, a.KDV, a.KDVTutar }).ToList();
            if (log)
            {

                // The loading panel stays open while the SepetIptal log is written under the
                // current user's name.
                ObroBex.Wpf.Classes.Genel.LoadingPanelOpen();
                new OperasyonManager().Log_Olustur(DAL.Enums.LogIslemTuru.SepetIptal, sepetliste, ObroBex.Wpf.Classes.Genel.AktifKullanici().ADI_SOYADI);
                ObroBex.Wpf.Classes.Genel.LoadingPanelClose();
            }

            SepetLayout.Children.Clear();
            SepeturunListesi.Clear();
            // Both collections were just cleared, so payment always ends up disabled here.
            if (SepeturunListesi.Count == 0)
            {
                odeme_btn_group.IsEnabled = false;
            }
            else
            {
                odeme_btn_group.IsEnabled = true;
            }
            // Clearing the cart also leaves return mode.
            if (IadeIslemi)
            {
                IadeIslemi = false;
            }

            TutarHesapla();

            if (ObroBex.Wpf.Classes.Genel.AYARLAR.MUSTERI_EKRANI_AKTIF == true)
            {
                UpdateCustomerDisplay();
            }
        }

        private void btn_tumu_iptal_Click(object sender, RoutedEventArgs e)
        {
            // A pending cash-register payment, with the register enabled and connected, is
            // cancelled on the device within the timeout. The cart is then cleared without a log,
            // and the loading panel from the payment is closed. In all other cases the cart is
            // cleared with a cancel log.
            if (ObroBex.Wpf.Classes.Genel.TerminalAyar.YAZARKASA_AKTIF == true && ObroBex.Wpf.Classes.Genel.YazarKasaBaglandimi == true && odemebutonubasildi == true)
            {
                odemebutonubasildi = false;
                saleItems.count = 0;
                InposExt.CancelSale(timeout);
                SepetTemize(false);
                ObroBex.Wpf.Classes.Genel.LoadingPanelClose();
            }
            else
            {
                SepetTemize(true);
            }

            // Runs after SepetTemize in both branches, so totals and the customer display are
            // refreshed a second time.
            ClearCart();
        }

        #region sepet button basma amaçlı
        /// <summary>
        /// SeciliSepetItem must be set; there is no upper limit on the quantity.
        /// </summary>
        private void btn_sepet_urun_arttir_my_Click(object sender, EventArgs e)
        {
            SeciliSepetItem.Miktar++;
            TutarHesapla();
            if (ObroBex.Wpf.Classes.Genel.AYARLAR.MUSTERI_EKRANI_AKTIF == true)
            {
                UpdateCustomerDisplay();
            }
        }

        private void btn_sepet_urun_eksilt_my_Click(object sender, EventArgs e)
        {
            // The quantity never drops below 1; removing a line goes through a separate path. The
            // display is still refreshed when nothing changed.
            if (SeciliSepetItem.Miktar > 1)
            {
                SeciliSepetItem.Miktar--;
                TutarHesapla();
            }
            if (ObroBex.Wpf.Classes.Genel.AYARLAR.MUSTERI_EKRANI_AKTIF == true)
            {
                UpdateCustomerDisplay();
            }
        }

        private void btn_sepet_urun_iptal_my_Click(object sender, EventArgs e)
        {
            // Only clears the selection; the line stays in the cart.
            SeciliSepetItem = null;

            if (ObroBex.Wpf.Classes.Genel.AYARLAR.MUSTERI_EKRANI_AKTIF == true)
            {
                UpdateCustomerDisplay();
            }
        }
        #endregion
    }
}
