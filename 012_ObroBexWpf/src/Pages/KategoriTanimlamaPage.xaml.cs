/*
 * Shows categories from KategoriRepository in a grid, hosted either in a tab or inside a
 * JalmevexPopup, with add and edit through KategoriTanimlaPopup dialogs plus delete. On load it
 * captures the host popup in popup mode, wires the Delete, ESC and F3 hot keys and fills the grid
 * on a background task, sorted by its first column. Selection changes record the row in
 * AktifKategori, which the delete path uses, and each successful dialog or delete ends in a
 * reload.
 */
using ObroBex.BLL;
using ObroBex.DAL.Models;
using ObroBex.Wpf.Classes;
using ObroBex.Wpf.Popup;
using System;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;

namespace ObroBex.Wpf.Pages
{

    public partial class KategoriTanimlamaPage : UserControl
    {

        private readonly bool _ispopup;
        /// <summary>
        /// The host window, set at load only in popup mode; btn_kapat_Click reads it only in that
        /// mode.
        /// </summary>
        JalmevexPopup popup;

        public KategoriTanimlamaPage(bool ispopup)
        {
            _ispopup = ispopup;
            InitializeComponent();
            Loaded += KategoriTanimlamaPage_Loaded;
        }

        private void KategoriTanimlamaPage_Loaded(object sender, RoutedEventArgs e)
        {
            grid.Focus();
            if (_ispopup)
            {
                popup = (JalmevexPopup)Window.GetWindow(this);
            }

            HotKeyPress hp = new HotKeyPress();
            this.CommandBindings.AddRange(hp.HotKeyPressList(true));
            hp.Delete_Press += btn_sil_Click;
            hp.ESC_Press += btn_kapat_Click;
            // ESC and F3 both close the page.
            hp.F3_Press += btn_kapat_Click;


            ListeDoldur();
        }

        private async void ListeDoldur()
        {
            var liste = new System.Collections.Generic.List<DP_KATEGORI>();

            Genel.LoadingPanelOpen();

            // The fetch runs on a thread-pool task, and the await returns to the UI thread before
            // grid is touched.
            await Task.Factory.StartNew(() =>
            {
                liste = new KategoriRepository().GetAll().ToList();
            });

            Genel.LoadingPanelClose();
            grid.ItemsSource = liste;
            grid.RefreshData();
            // The grid is sorted again by its first column on every reload.
            grid.SortBy(grid.Columns[0]);
        }

        private void btn_kapat_Click(object sender, RoutedEventArgs e)
        {

            // Popup mode closes the host with DialogResult false, so the caller sees a cancel; tab
            // mode closes the active tab.
            if (_ispopup)
            {
                popup.DialogResult = false;
                popup.Close();
            }
            else
            {
                Genel.AktifTabKapat();
            }
        }

        private void btn_yeni_ekle_Click(object sender, RoutedEventArgs e)
        {
            Opacity = 0.9;
            // This local popup hides the field, and null opens the editor empty for a new
            // category.
            JalmevexPopup popup = new JalmevexPopup(new KategoriTanimlaPopup(null), true)
            {
                Baslik = "Kategori Tanımla"
            };
            popup.ShowDialog();
            if (popup.DialogResult == true)
            {
                ListeDoldur();
            }

            Opacity = 1;
            // Focus goes back to the button so keyboard use can go on.
            btn_yeni_ekle.Focus();
        }

        public DP_KATEGORI AktifKategori { get; set; }
        private void btn_duzelt_Click(object sender, RoutedEventArgs e)
        {
            var item = (DP_KATEGORI)grid.SelectedItem;
            if (item != null)
            {
                Opacity = 0.9;
                JalmevexPopup popup = new JalmevexPopup(new KategoriTanimlaPopup(item), true)
                {
                    Baslik = "Kategori Düzelt"
                };
                popup.ShowDialog();
                if (popup.DialogResult == true)
                {
                    ListeDoldur();
                }
                Opacity = 1;
                btn_duzelt.Focus();
            }
        }

        private async void btn_sil_Click(object sender, RoutedEventArgs e)
        {
            // Deletes AktifKategori, the last non-null selection, which need not be
            // grid.SelectedItem at this moment.
            if (AktifKategori != null)
            {
                var sonuc = JalmevexMessageBox.Confirm("KATEGORİ ADI:" + AktifKategori.ADI + " <--> Silmek İstiyormusunuz?");
                if (sonuc)
                {
                    Genel.LoadingPanelOpen();
                    // The delete runs off the UI thread; afterward both buttons stay disabled
                    // until a new selection change enables them.
                    await Task.Factory.StartNew(() =>
                    {
                        new KategoriRepository().Delete(AktifKategori);
                    });
                    btn_sil.IsEnabled = false;
                    btn_duzelt.IsEnabled = false;
                    ListeDoldur();
                    Genel.LoadingPanelClose();
                }
            }

            btn_sil.Focus();
        }
        private void grid_SelectedItemChanged(object sender, DevExpress.Xpf.Grid.SelectedItemChangedEventArgs e)
        {
            // AktifKategori is replaced only when the new selection is a DP_KATEGORI, so otherwise
            // it keeps the previous row.
            btn_sil.IsEnabled = true;
            btn_duzelt.IsEnabled = true;
            try
            {
                var x = grid.SelectedItem as DP_KATEGORI;
                if (x != null) AktifKategori = x;
            }
            catch (Exception)
            {

            }

        }


    }
}
