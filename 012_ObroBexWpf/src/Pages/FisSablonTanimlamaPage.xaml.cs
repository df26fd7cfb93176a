/*
 * Lists fiş templates in a DevExpress grid and lets the user add, edit or delete one, reloading
 * the list after each change. The page can sit in a tab or inside a popup window, and closing
 * works differently for each. Selecting a row stores it as the active template and enables edit
 * and delete. Delete works on that stored template, not directly on the grid selection. Loading
 * and deleting call the repository on a worker task while a loading panel is shown.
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
using System.Windows.Controls;

namespace ObroBex.Wpf.Pages
{
    /// <summary>
    /// FisSablonTanimlamaPage.xaml etkileşim mantığı
    /// </summary>
    public partial class FisSablonTanimlamaPage : UserControl
    {
        /// <summary>
        /// Set once by the constructor. It decides whether closing sets the hosting popup's dialog
        /// result or closes the active tab.
        /// </summary>
        private readonly bool _ispopup;
        /// <summary>
        /// Assigned in Loaded, and only when the page is a popup, because the hosting window is
        /// only reachable once the control is in a window.
        /// </summary>
        private JalmevexPopup popup;

        private DP_FIS_SABLON aktifsablon;

        public FisSablonTanimlamaPage(bool ispopup)
        {
            _ispopup = ispopup;
            InitializeComponent();
            this.Loaded += FisSablonTanimlamaPage_Loaded;
        }

        private void FisSablonTanimlamaPage_Loaded(object sender, RoutedEventArgs e)
        {
            grid.Focus();
            if (_ispopup)
            {
                // The cast expects the hosting window to be a JalmevexPopup whenever the page was
                // created with ispopup true.
                popup = (JalmevexPopup)Window.GetWindow(this);
            }

            HotKeyPress hotkey = new HotKeyPress();
            this.CommandBindings.AddRange(hotkey.HotKeyPressList(true));
            // Delete deletes the active template; ESC and F3 both close the page.
            hotkey.Delete_Press += btn_sil_Click;
            hotkey.ESC_Press += btn_kapat_Click;
            hotkey.F3_Press += btn_kapat_Click;

            ListeDoldur();
        }

        private async void ListeDoldur()
        {
            var ds_liste = new List<DP_FIS_SABLON>();

            Genel.LoadingPanelOpen();
            // The repository read runs off the UI thread. The grid is assigned after the await,
            // back on the calling thread.
            await Task.Factory.StartNew(() =>
            {
                ds_liste = new FisSablonRepository().GetAll().ToList();
            });
            Genel.LoadingPanelClose();

            grid.ItemsSource = ds_liste;
            grid.RefreshData();
            grid.SortBy(grid.Columns[0]);
        }

        private void btn_kapat_Click(object sender, RoutedEventArgs e)
        {
            if (_ispopup)
            {
                // The opener sees a false result.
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
            // Dims the page while the modal dialog is open. ShowDialog blocks until it closes, and
            // then the opacity is restored.
            this.Opacity = 0.9;

            // Passing null opens the popup for a new template; the edit handler passes the
            // selected item instead.
            JalmevexPopup popup = new JalmevexPopup(new FisSablonTanimlaPopup(null), true);
            popup.Baslik = "Fiş Şablon Tanımla";
            popup.ShowDialog();
            if (popup.DialogResult == true)
            {
                ListeDoldur();
            }

            this.Opacity = 1;
            btn_yeni_ekle.Focus();
        }

        public DP_FIS_SABLON AktifSablon
        {
            get { return aktifsablon; }
            set { aktifsablon = value; }
        }

        private void btn_duzelt_Click(object sender, RoutedEventArgs e)
        {
            var item = (DP_FIS_SABLON)grid.SelectedItem;
            if (item != null)
            {
                this.Opacity = 0.9;

                JalmevexPopup popup = new JalmevexPopup(new FisSablonTanimlaPopup(item), true);
                popup.Baslik = "Şablon Düzelt";
                popup.ShowDialog();
                if (popup.DialogResult == true)
                {
                    ListeDoldur();
                }

                this.Opacity = 1;
                btn_duzelt.Focus();
            }
        }

        private async void btn_sil_Click(object sender, RoutedEventArgs e)
        {
            if (AktifSablon != null)
            {
                if (JalmevexMessageBox.Confirm("ŞABLON ADI:" + AktifSablon.SABLONADI + " <--> Silmek İstiyormusunuz?"))
                {
                    Genel.LoadingPanelOpen();
                    await Task.Factory.StartNew(() =>
                    {
                        // Reads AktifSablon inside the task. The property is only cleared after
                        // the await returns.
                        new FisSablonRepository().Delete(AktifSablon);
                    });
                    // Edit and delete stay disabled until another row is selected.
                    AktifSablon = null;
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
            // Both buttons are enabled on any selection change. AktifSablon is replaced only by a
            // non-null DP_FIS_SABLON, so otherwise the previous template stays active.
            btn_sil.IsEnabled = true;
            btn_duzelt.IsEnabled = true;
            try
            {
                DP_FIS_SABLON item = grid.SelectedItem as DP_FIS_SABLON;
                if (item != null)
                    AktifSablon = item;
            }
            catch (Exception) { }
        }
    }
}
