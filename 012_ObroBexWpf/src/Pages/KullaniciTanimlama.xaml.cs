/*
 * Shows every DP_KULLANICI record in a grid and lets the user add, edit or delete them. On load,
 * hotkeys are bound and ListeDoldur fills the grid from KullanicilarRepository off the UI thread.
 * Add and edit open KullaniciTanimlamaPopup modally and reload the list only on a true
 * DialogResult. Grid selection feeds AktifKullanici, which the delete handler acts on.
 */
using ObroBex.BLL;
using ObroBex.DAL.Models;
using ObroBex.Wpf.Classes;
using ObroBex.Wpf.Popup;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Documents;

namespace ObroBex.Wpf.Pages
{
    /// <summary>
    /// KullaniciTanimlama.xaml etkileşim mantığı
    /// </summary>
    public partial class KullaniciTanimlama
    {
        private DP_KULLANICI aktifkullanici;

        public KullaniciTanimlama()
        {
            InitializeComponent();
            Loaded += KullaniciTanimlamaPage_Loaded;
        }

        /// <summary>
        /// The Delete hotkey routes to btn_sil_Click, while ESC and F3 both close the active tab.
        /// </summary>
        private void KullaniciTanimlamaPage_Loaded(object sender, RoutedEventArgs e)
        {
            grid.Focus();

            var hp = new HotKeyPress();
            CommandBindings.AddRange(hp.HotKeyPressList(true));
            hp.Delete_Press += btn_sil_Click;
            hp.ESC_Press += btn_kapat_Click;
            hp.F3_Press += btn_kapat_Click;
            ListeDoldur();
        }
        /// <summary>
        /// GetAll and ToList run on a background task while the loading panel is shown. After the
        /// await, code resumes on the UI thread, where the grid can be rebound and refreshed.
        /// </summary>
        async void ListeDoldur()
        {
            Genel.LoadingPanelOpen();
            List<DP_KULLANICI> liste = new List<DP_KULLANICI>();
            await Task.Factory.StartNew(() =>
            {
                liste = new KullanicilarRepository().GetAll().ToList();
            });

            Genel.LoadingPanelClose();

            grid.ItemsSource = liste;
            grid.RefreshData();
        }
        private void btn_kapat_Click(object sender, RoutedEventArgs e)
        {
            Genel.AktifTabKapat();
        }

        /// <summary>
        /// The popup gets null here, whereas editing passes the selected row. The page is dimmed to
        /// 0.9 opacity while the modal dialog is open and restored once it closes.
        /// </summary>
        private void btn_yeni_ekle_Click(object sender, RoutedEventArgs e)
        {
            Opacity = 0.9;
            JalmevexPopup mp = new JalmevexPopup(new KullaniciTanimlamaPopup(null), true)
            {
                Baslik = "Kullanıcı Tanımla"
            };
            mp.ShowDialog();
            if (mp.DialogResult == true)
            {
                ListeDoldur();
            }
            Opacity = 1;
            btn_yeni_ekle.Focus();
        }
        public DP_KULLANICI AktifKullanici
        {
            get { return aktifkullanici; }
            set { aktifkullanici = value; }
        }

        /// <summary>
        /// Reads grid.SelectedItem rather than AktifKullanici. With nothing selected, the handler
        /// does nothing and does not even move focus.
        /// </summary>
        private void btn_duzelt_Click(object sender, RoutedEventArgs e)
        {
            var model = (DP_KULLANICI)grid.SelectedItem;
            if (model is not null)
            {
                Opacity = 0.9;
                JalmevexPopup mp = new JalmevexPopup(new KullaniciTanimlamaPopup(model), true)
                {
                    Baslik = "Kullanıcı Düzelt"
                };
                mp.ShowDialog();
                if (mp.DialogResult == true)
                {
                    ListeDoldur();
                }
                Opacity = 1;
                btn_duzelt.Focus();
            }
        }

        /// <summary>
        /// After confirmation, the repository delete runs synchronously and only the selected grid
        /// row is removed, instead of reloading the list. Both buttons stay disabled until a new
        /// selection enables them again.
        /// </summary>
        private void btn_sil_Click(object sender, RoutedEventArgs e)
        {
            if (AktifKullanici is not null)
            {
                bool sonuc = JalmevexMessageBox.Confirm("KULLANICI ADI:" + AktifKullanici.ADI_SOYADI + " <--> Silmek İstiyormusunuz?");
                if (sonuc)
                {
                    Genel.LoadingPanelOpen();
                    new KullanicilarRepository().Delete(AktifKullanici);
                    AktifKullanici = null;
                    grid.SeciliRowSil();
                    btn_sil.IsEnabled = false;
                    btn_duzelt.IsEnabled = false;
                    Genel.LoadingPanelClose();
                }
            }
            btn_sil.Focus();
        }

        /// <summary>
        /// AktifKullanici is replaced only by a non-null DP_KULLANICI row. A cleared selection
        /// therefore keeps the previous value, while both buttons are still enabled.
        /// </summary>
        private void grid_SelectedItemChanged(object sender, DevExpress.Xpf.Grid.SelectedItemChangedEventArgs e)
        {
            btn_sil.IsEnabled = true;
            btn_duzelt.IsEnabled = true;
            try
            {
                var row = grid.SelectedItem as DP_KULLANICI;
                if (row is not null)
                {
                    AktifKullanici = row;
                }
            }
            catch (Exception)
            {

            }
        }
    }
}
