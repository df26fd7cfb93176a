/*
 * Displays one product as a clickable tile with its name, a picture and, when enabled, its price.
 * Setting Urun fills the name, shows the default picture, starts a background load of the real
 * picture and then refreshes the price. The picture load reads from disk on a thread-pool thread
 * and applies the result on the UI thread. A field holding the last requested product code stops a
 * late result from replacing a newer product's picture. Clicks are passed to the owner through
 * JalmevexUrunClick.
 */
using DevExpress.Mvvm.Native;
using DevExpress.Xpf.Printing;
using ObroBex.DAL.Models;
using ObroBex.Wpf.Classes;
using System;
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using System.Threading.Tasks;
using System.Windows.Controls;
using System.Windows.Input;

namespace ObroBex.Wpf.UserControls
{
    /// <summary>
    /// Interaction logic for UrunButton.xaml
    /// </summary>
    public partial class UrunButton : UserControl
    {
        private DPV_STOKLAR urun;
        private string _resimYukleniyorUrunCode = null;

        public UrunButton()
        {
            InitializeComponent();

            // The terminal's product-height setting must have a value, otherwise .Value throws
            // InvalidOperationException. The price stays hidden until fiyatGuncelle shows it.
            this.Height = Genel.TerminalAyar.SATIS_EKRANI_URUN_YUKSEKLIK.Value;
            fiyat_item.Visibility = System.Windows.Visibility.Hidden;
        }

        public void fiyatGuncelle()
        {

            // The active tariff picks the price field. For example, tariff 2 gives Price2, while
            // any value outside 0–4, such as 7, falls back to Price1. A null price becomes 0.
            double fiyat = Genel.SatisFiyatTarifesi == 0 ? Urun.Price0.GetValueOrDefault() :
            Genel.SatisFiyatTarifesi == 1 ? Urun.Price1.GetValueOrDefault() :
            Genel.SatisFiyatTarifesi == 2 ? Urun.Price2.GetValueOrDefault() :
            Genel.SatisFiyatTarifesi == 3 ? Urun.Price3.GetValueOrDefault() :
            Genel.SatisFiyatTarifesi == 4 ? Urun.Price4.GetValueOrDefault() :
            urun.Price1.GetValueOrDefault();

            // A null setting counts as false. Once shown, the price label is never hidden again by
            // later calls.
            if (Genel.AYARLAR.PLU_FIYAT_AKTIF.GetValueOrDefault())
            {
                fiyat_item.Visibility = System.Windows.Visibility.Visible;
                lbl_fiyat.Content = fiyat.ToPara();
            }

        }

        public DPV_STOKLAR Urun
        {
            get
            {

                return urun;
            }
            set { 
                // The field is stored first because the following steps read the product back
                // through the Urun getter.
                urun = value;

                if (Genel.AYARLAR.YAZI_BOYUTU.HasValue)
                {
                    nameTextBlock.FontSize = Genel.AYARLAR.YAZI_BOYUTU.Value;
                }
                nameTextBlock.Text = Urun.Name;
                // The default image is set at once, so a reused tile does not keep showing the
                // previous product's picture while the new one loads.
                imageControl.Source = Genel.varsayilanUrunImage;

                // 🔹 Görselleri lazy-load olarak yükle
                _ = ResimYukleAsync();

                // The price refresh runs right after the picture load has started, without waiting
                // for it to finish.
                fiyatGuncelle();
            }
        } 

        /// <summary>
        /// This event is raised on a left mouse-up over the control, with the control as sender, so
        /// subscribers can read Urun from it.
        /// </summary>
        public event EventHandler JalmevexUrunClick;
        private void UserControl_MouseLeftButtonUp(object sender, System.Windows.Input.MouseButtonEventArgs e)
        {
            JalmevexUrunClick?.Invoke(this, e);
        }


        private async Task ResimYukleAsync()
        {
            try
            {
                string urunCode = null;

                // Because the test is == true, a null setting counts as false and the Logicalref
                // path is used.
                if (Genel.AYARLAR.BAGIMSIZ_KULLANIM == true)
                {
                    urunCode = Urun?.ERP_ID?.ToString();
                }
                else
                {
                    urunCode = Urun?.Logicalref.ToString();
                }


                // When there is no product code, the default image is kept.
                if (string.IsNullOrEmpty(urunCode))
                    return;

                // This records the most recent requested code, which the UI callback compares
                // against before applying a picture.
                _resimYukleniyorUrunCode = urunCode;

                // 🔸 Resmi UI dışı thread'de okuma (disk I/O)
                await Task.Run(() =>
                {
                    // The picture is read on a thread-pool thread, so disk I/O does not block the
                    // UI thread.
                    var resim = Genel.ResimGetir(urunCode);
                    if (resim?.Resim != null)
                    {
                        // 🔹 UI güncellemesini Dispatcher ile yap (Priority azaltıldı)
                        Dispatcher.InvokeAsync(() =>
                        {
                            // Eğer bu butonun Urun'ü hala aynıysa güncelle
                            if (_resimYukleniyorUrunCode == urunCode && Urun != null)
                            {
                                // The picture is applied only if no newer product code was
                                // requested after this load began.
                                imageControl.Source = resim.Resim;
                            }
                        }, System.Windows.Threading.DispatcherPriority.Background);
                    }
                });
            }
            catch (Exception ex)
            {
                // A failure in the picture lookup is written only to debug output, and the tile
                // keeps its default image.
                System.Diagnostics.Debug.WriteLine($"Resim yükleme hatası: {ex.Message}");
            }
        }

        private void UserControl_Loaded(object sender, System.Windows.RoutedEventArgs e)
        {
             
            // The widths are read once, when the control loads, so a later change to
            // Genel.PLUSutunGenisligi does not affect tiles that are already loaded.
            imageControl.MaxWidth = Genel.PLUSutunGenisligi==0? 0 : Genel.PLUSutunGenisligi;
             nameTextBlock.MaxWidth = Genel.PLUSutunGenisligi == 0 ? 0 : Genel.PLUSutunGenisligi;

        }

        private void nameTextBlock_MouseLeftButtonUp(object sender, MouseButtonEventArgs e)
        {

        }

        private void lbl_fiyat_MouseLeftButtonUp(object sender, MouseButtonEventArgs e)
        {

        }

        private void LayoutItem_MouseLeftButtonUp(object sender, MouseButtonEventArgs e)
        {

        }
    }
}
