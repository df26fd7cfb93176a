/*
 * Provides a barcode-driven dialog that either prints a shelf label for a stock item or opens that
 * item's stock card for editing, depending on the shelf-label checkbox. Enter in the barcode box,
 * the search button or a pick from the stock list all lead to aramaYap, which resolves the barcode
 * first through the extra-barcode table and then through the stock view's two barcode columns. The
 * lookup runs on a background task and fills the public stok_view or stok fields, which the UI
 * thread reads after the await. The popup field is set only in UserControl_Loaded, so the OK and
 * close handlers rely on the control having been loaded inside a JalmevexPopup.
 */
using ObroBex.BLL;
using ObroBex.DAL;
using ObroBex.DAL.Models;
using ObroBex.Wpf.Classes;
using ObroBex.Wpf.Pages;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace ObroBex.Wpf.Popup
{
    /// <summary>
    /// Interaction logic for HizliSatisUrunDuzenlePopup.xaml
    /// </summary>
    public partial class HizliSatisUrunDuzenlePopup : UserControl
    {
        /// <summary>
        /// Host window captured at load; null until UserControl_Loaded runs.
        /// </summary>
        JalmevexPopup popup;
        public DP_STOKLAR stok;
        public DPV_STOKLAR stok_view;
        private readonly bool _rafEtiketiCheckboxEnabled;
        /// <summary>
        /// When the caller disables the checkbox, it is also forced on, so the dialog can only
        /// print labels in that case.
        /// </summary>
        public HizliSatisUrunDuzenlePopup(bool rafEtiketiCheckboxEnabled)
        {
            InitializeComponent();
            _rafEtiketiCheckboxEnabled = rafEtiketiCheckboxEnabled;
            this.RafEtiketiYazdirAktifMi.IsEnabled = _rafEtiketiCheckboxEnabled;
            if (!this.RafEtiketiYazdirAktifMi.IsEnabled)
            {
                this.RafEtiketiYazdirAktifMi.IsChecked = true;
            }
        }

        private void UserControl_Loaded(object sender, RoutedEventArgs e)
        {
            // Assumes the control is hosted in a JalmevexPopup. The cast throws if it is in
            // another window.
            popup = (JalmevexPopup)Window.GetWindow(this);
            // Standalone-use setting overrides the constructor choice: label mode is forced and
            // locked, and the host window is retitled.
            if (Genel.AYARLAR.BAGIMSIZ_KULLANIM.GetValueOrDefault())
            {
                RafEtiketiYazdirAktifMi.IsChecked = true;
                RafEtiketiYazdirAktifMi.IsEnabled = false;
                popup.Title = "Etiket Yazdır";
            }
            this.txt_barkod.Focus();

            // Escape is routed to the same handler as the close button, giving a false dialog
            // result.
            HotKeyPress hot = new HotKeyPress();
            this.CommandBindings.AddRange(hot.HotKeyPressList(true));
            hot.ESC_Press += btn_kapat_Click;

        }

        private void btn_kapat_Click(object sender, RoutedEventArgs e)
        {
            popup.DialogResult = false;
            popup.Close();
        }
        /// <summary>
        /// Runs synchronously up to the first await, so callers continue, for example by setting
        /// focus, before the lookup and its follow-up finish.
        /// </summary>
        public async void aramaYap()
        {
            var barkod = txt_barkod.Text;
            Genel.LoadingPanelOpen();
            if (RafEtiketiYazdirAktifMi.IsChecked.GetValueOrDefault())
            {
                Genel.LoadingPanelOpen();
                // Lookup order: an extra barcode such as one pointing to STOK_ID 5 selects the
                // view row with Logicalref 5; if that row is missing or no extra barcode matches,
                // the main Barcode or Barcode2 column is searched.
                await Task.Factory.StartNew(() =>
                {
                    var ekBarkod = new StokKartEkBarkodRepository().FirstOrDefault(x => x.BARCODE == barkod);

                    if (ekBarkod != null)
                    {
                        stok_view = new StoklarViewRepository().FirstOrDefault(a => a.Logicalref == ekBarkod.STOK_ID);
                        if (stok_view == null) // stokun ek barkodu ile erişilmiş ancak stoğun kendi barkodsuzdur bu sorgu atılmalı
                            stok_view = new StoklarViewRepository().FirstOrDefault(a => a.Barcode == barkod || a.Barcode2 == barkod);
                    }
                    else
                    {
                        stok_view = new StoklarViewRepository().FirstOrDefault(a => a.Barcode == barkod || a.Barcode2 == barkod);
                    }
                });
                Genel.LoadingPanelClose();
                if (stok_view == null)
                {
                    JalmevexMessageBox.Alert("Stok Bulunamadı");
                }
                else
                {
                    // Label printing takes a list, so the single found row is wrapped in a
                    // one-item list.
                    Genel.rafetiketiBas(new System.Collections.Generic.List<DPV_STOKLAR> { stok_view });
                }
                // The box is cleared whether or not a stock was found, ready for the next scan.
                txt_barkod.Text = "";
                txt_barkod.Focus();
            }
            else
            {
                Genel.LoadingPanelOpen();
                await Task.Factory.StartNew(() =>
                {
                    // This local shadows the stok_view field, so in edit mode the field keeps
                    // whatever value it had before.
                    var stok_view = new DPV_STOKLAR();
                    var ekBarkod = new StokKartEkBarkodRepository().FirstOrDefault(x => x.BARCODE == barkod);
                    if (ekBarkod != null)
                    {
                        stok_view = new StoklarViewRepository().FirstOrDefault(a => a.Logicalref == ekBarkod.STOK_ID);
                        if (stok_view == null) // stokun ek barkodu ile erişilmiş ancak stoğun kendi barkodsuzdur bu sorgu atılmalı
                            stok_view = new StoklarViewRepository().FirstOrDefault(a => a.Barcode == barkod || a.Barcode2 == barkod);
                    }
                    else
                    {
                        stok_view = new StoklarViewRepository().FirstOrDefault(a => a.Barcode == barkod || a.Barcode2 == barkod);
                    }

                    // The editable stock card is fetched by the view row's Logicalref; stok stays
                    // null when the barcode matched nothing.
                    if (stok_view == null)
                        stok = null;
                    else
                        stok = new StokKartRepository().FirstOrDefault(a => a.Logicalref == stok_view.Logicalref);
                });
                Genel.LoadingPanelClose();
                if (stok == null)
                {
                    JalmevexMessageBox.Alert("Stok Bulunamadı");
                }
                else
                {
                    // Dims this control while the modal stock-card editor is open, then restores
                    // it after the editor closes.
                    this.Opacity = 0.9;
                    var page = new StokKartTanimlamaPopup(stok, false);
                    var popup = new JalmevexPopup(page, true);
                    popup.Baslik = "Stok Güncelle";
                    popup.ShowDialog();
                    if (popup.DialogResult.GetValueOrDefault())
                    {
                        popup.Close();
                    }
                    txt_barkod.Clear();
                    txt_barkod.Focus();
                    this.Opacity = 1;
                }
            }
        }

        private void btn_tmm_Click(object sender, RoutedEventArgs e)
        {
            popup.DialogResult = true;
            popup.Close();
        }

        private void txt_barkod_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Return)
            {
                // Empty input shows an alert instead of starting a lookup.
                if (!string.IsNullOrEmpty(txt_barkod.Text))
                {
                    aramaYap();
                }
                else
                {
                    JalmevexMessageBox.Alert("Barkod Giriniz");
                }
            }
        }

        private void btn_fis_ara_Click(object sender, RoutedEventArgs e)
        {
            if (!string.IsNullOrEmpty(txt_barkod.Text))
            {
                aramaYap();
            }
            else
            {
                JalmevexMessageBox.Alert("Barkod Giriniz");
            }
        }

        private void txt_barkod_DefaultButtonClick(object sender, RoutedEventArgs e)
        {
        }

        private void btn_Urunler_Click(object sender, RoutedEventArgs e)
        {
            StokSecPopup();
        }

        /// <summary>
        /// Opens the stock list as a modal picker; a confirmed pick copies its barcode into the box
        /// and runs the same lookup, but only when that barcode is not null.
        /// </summary>
        public void StokSecPopup()
        {
            var windows = Window.GetWindow(this);
            // Only the host window's opacity is lowered here and it is not reset afterwards in
            // this method.
            windows.Opacity = 0.9;

            var page = new BarkodlamaPage(true);
            var popup = new JalmevexPopup(page, true);
            popup.Baslik = "Stok Kartlar";

            popup.ShowDialog();
            if (popup.DialogResult.GetValueOrDefault())
            {
                txt_barkod.Text = popup.SeciliStok.Barcode;
                if (popup.SeciliStok.Barcode != null)
                {
                    aramaYap();
                }
                this.txt_barkod.Focus();

            }
            else
            {
                this.txt_barkod.Focus();
            }

        }
    }
}
