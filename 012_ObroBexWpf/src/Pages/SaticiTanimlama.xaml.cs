/*
 * Lists all DP_SATICILAR records in a grid and handles adding, editing and deleting them. When the
 * page loads, hotkeys are wired and ListeDoldur reads the records from SaticilarRepository on a
 * background task before binding them. Add and edit show SaticiTanimlamaPopup inside a modal
 * JalmevexPopup and reload the grid only when DialogResult is true. Deletion works on
 * AktifKullanici, which is set from the grid selection.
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
    /// SaticiTanimlama.xaml etkileşim mantığı
    /// </summary>
    public partial class SaticiTanimlama
    {
        /// <summary>
        /// Backing field for AktifKullanici. It holds a seller row despite its name.
        /// </summary>
        private DP_SATICILAR aktifkullanici;

        public SaticiTanimlama()
        {
            InitializeComponent();
            Loaded += KullaniciTanimlamaPage_Loaded;
        }

        private void KullaniciTanimlamaPage_Loaded(object sender, RoutedEventArgs e)
        {
            grid.Focus();

            // Pressing Delete triggers btn_sil_Click, and both ESC and F3 trigger btn_kapat_Click.
            // The list is loaded after these bindings are added.
            var hp = new HotKeyPress();
            CommandBindings.AddRange(hp.HotKeyPressList(true));
            hp.Delete_Press += btn_sil_Click;
            hp.ESC_Press += btn_kapat_Click;
            hp.F3_Press += btn_kapat_Click;
            ListeDoldur();
        }
        /// <summary>
        /// The loading panel stays open while the background task copies all sellers into a list.
        /// The grid assignment after the await runs back on the UI thread.
        /// </summary>
        async void ListeDoldur()
        {
            Genel.LoadingPanelOpen();
            List<DP_SATICILAR> liste = new List<DP_SATICILAR>();
            await Task.Factory.StartNew(() =>
            {
                liste = new SaticilarRepository().GetAll().ToList();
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
        /// Passing null opens the popup without an existing row, unlike the edit handler. The list
        /// is reloaded only when the dialog reports true, and opacity and focus are restored either
        /// way.
        /// </summary>
        private void btn_yeni_ekle_Click(object sender, RoutedEventArgs e)
        {
            Opacity = 0.9;
            JalmevexPopup mp = new JalmevexPopup(new SaticiTanimlamaPopup(null), true)
            {
                Baslik = "Satıcı Tanımla"
            };
            mp.ShowDialog();
            if (mp.DialogResult == true)
            {
                ListeDoldur();
            }
            Opacity = 1;
            btn_yeni_ekle.Focus();
        }
        public DP_SATICILAR AktifKullanici
        {
            get { return aktifkullanici; }
            set { aktifkullanici = value; }
        }

        /// <summary>
        /// Uses the grid's current selection directly. If nothing is selected, no dialog opens and
        /// focus stays where it was.
        /// </summary>
        private void btn_duzelt_Click(object sender, RoutedEventArgs e)
        {
            var model = (DP_SATICILAR)grid.SelectedItem;
            if (model is not null)
            {
                Opacity = 0.9;
                JalmevexPopup mp = new JalmevexPopup(new SaticiTanimlamaPopup(model), true)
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
        /// On a confirmed delete, the row is removed through SaticilarRepository and from the grid
        /// without a full reload. AktifKullanici is cleared and the buttons are disabled until
        /// another row is chosen.
        /// </summary>
        private void btn_sil_Click(object sender, RoutedEventArgs e)
        {
            if (AktifKullanici is not null)
            {
                bool sonuc = JalmevexMessageBox.Confirm("KULLANICI ADI:" + AktifKullanici.ADI_SOYADI + " <--> Silmek İstiyormusunuz?");
                if (sonuc)
                {
                    Genel.LoadingPanelOpen();
                    new SaticilarRepository().Delete(AktifKullanici);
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
        /// Buttons are enabled on any selection change, but AktifKullanici changes only when the
        /// new selection is a non-null DP_SATICILAR. If the selection is cleared, the last row
        /// stays active.
        /// </summary>
        private void grid_SelectedItemChanged(object sender, DevExpress.Xpf.Grid.SelectedItemChangedEventArgs e)
        {
            btn_sil.IsEnabled = true;
            btn_duzelt.IsEnabled = true;
            try
            {
                var row = grid.SelectedItem as DP_SATICILAR;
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
