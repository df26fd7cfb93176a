/*
 * Lists account (cari) rows from CarilerViewRepository in a DevExpress grid. The page works either
 * as a tab page or, when built with the picker flag, as a selection dialog inside a JalmevexPopup
 * that hands the chosen row back through SeciliVeresiye. On load it restores the saved grid
 * layout, wires the ESC and F5 hot keys and fills the grid on a background task. Refresh, add,
 * edit, delete, export and sync all end by calling ListeDoldur, which uses the index field to
 * carry the focused row across reloads. The layout is kept in cari.xml through DXSerializer, and
 * which buttons show depends on the picker flag and the BAGIMSIZ_KULLANIM setting.
 */
using DevExpress.Xpf.Core.Serialization;
using ObroBex.BLL;
using ObroBex.DAL.Models;
using ObroBex.Wpf.Classes;
using ObroBex.Wpf.Popup;
using Microsoft.Win32;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media.Animation;

namespace ObroBex.Wpf.Pages
{
    public partial class CariKartlariPage : UserControl
    {

        /// <summary>
        /// True when the page acts as a picker inside a JalmevexPopup; a double-click then returns
        /// the row instead of enabling the edit buttons.
        /// </summary>
        public bool IsCariSecPopup { get; set; }
        /// <summary>
        /// Row handle refocused after each ListeDoldur. Only the refresh handler updates it, so
        /// other reloads return to the last refreshed position, which is 0 at start.
        /// </summary>
        private int index = 0;

        public CariKartlariPage(bool IsVeresiyeSecPopup, string filter_cari_adi)
        {

            IsCariSecPopup = IsVeresiyeSecPopup;
            InitializeComponent();
            Loaded += CariKartlariPage_Loaded;

            // Picker mode shows the select button and the on-screen keyboard button, and tab-page
            // mode hides both.
            if (IsVeresiyeSecPopup)
            {
                btn_veresiye_sec.Visibility = Visibility.Visible;
                btnKlavye.Visibility = Visibility.Visible;
            }
            else
            {
                btn_veresiye_sec.Visibility = Visibility.Collapsed;
                btnKlavye.Visibility = Visibility.Collapsed;
            }

            if (IsCariSecPopup)
            {
                // In picker mode the page takes the primary screen size less 250 pixels each way,
                // so a 1920x1080 screen gives 1670x830.
                this.Width = SystemParameters.PrimaryScreenWidth - 250;
                this.Height = SystemParameters.PrimaryScreenHeight - 250;
            }
        }
        private void LoadGridLayoutAsync()
        {

            // The name is relative, so the file resolves against the process's current directory
            // and is shared by every instance of this page.
            string fileName = "cari.xml";
            if (File.Exists(fileName))
            {
                DXSerializer.Deserialize(grid, fileName, "GridLayout"); // grida kaydedilmiş harekt varsa yükle
            }

        }
        private void SaveGridLayoutAsync()
        {
            string fileName = "cari.xml";
            // Overwrites any earlier layout in cari.xml with the grid's current layout.
            DXSerializer.Serialize(grid, fileName, "GridLayout");
        }
        private async void CariKartlariPage_Loaded(object sender, RoutedEventArgs e)
        {
            LoadGridLayoutAsync();
            HotKeyPress hp = new HotKeyPress();
            // HotKeyPress supplies the command bindings, and its ESC and F5 events are routed to
            // close and refresh.
            this.CommandBindings.AddRange(hp.HotKeyPressList(true));
            hp.ESC_Press += btn_kapat_Click;
            hp.F5_Press += btn_yenile_my_Click;

            ListeDoldur(true);
            // In standalone mode the update, delete, statement and movements buttons are hidden
            // and the ERP sync button stays. Otherwise only the sync button is hidden.
            if (Genel.AYARLAR.BAGIMSIZ_KULLANIM == true)
            {
                btn_Guncelle.Visibility = Visibility.Collapsed;
                btn_Sil.Visibility = Visibility.Collapsed;
                btn_cari_ekstra.Visibility = Visibility.Collapsed;
                btn_cari_hareketleri.Visibility = Visibility.Collapsed;
            }
            else
            {
                btn_cari_esitle.Visibility = Visibility.Collapsed;
            }

        }

        /// <summary>
        /// Loads the whole view, binds it, then sets focus: with kontrol true it focuses the saved
        /// index row, and with false it moves to the last row. The method is async void, so callers
        /// go on before the grid is filled.
        /// </summary>
        private async void ListeDoldur(bool kontrol = true)
        {

            Genel.LoadingPanelOpen();
            // The query runs on a thread-pool task, and the await resumes on the UI thread before
            // grid is touched.
            var slowTask = await Task<List<DPV_CARILER>>.Factory.StartNew(() =>
            {
                return new CarilerViewRepository().GetAll().ToList();
            }
                       );
            grid.ItemsSource = slowTask;
            grid.RefreshData();
            if (kontrol)
            {
                grid.View.FocusedRowHandle = index;
            }
            else
            {
                grid.View.MoveLastRow();
            }
            Genel.LoadingPanelClose();
        }

        /// <summary>
        /// If the host window is not a JalmevexPopup, the cast throws and the active tab is closed
        /// instead.
        /// </summary>
        private void btn_kapat_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                var popup = (JalmevexPopup)Window.GetWindow(this);
                popup.Close();
            }
            catch (Exception)
            {
                Genel.AktifTabKapat();
            }
        }
        private void btn_tumunulistele_Click(object sender, RoutedEventArgs e)
        {
            ListeDoldur();
        }
        private void txt_cariadi_EditValueChanged(object sender, DevExpress.Xpf.Editors.EditValueChangedEventArgs e)
        {

        }
        private void txt_cari_code_EditValueChanged(object sender, DevExpress.Xpf.Editors.EditValueChangedEventArgs e)
        {

        }

        /// <summary>
        /// Puts the selected row (null if none) into the host popup's SeciliVeresiye, sets
        /// PopupDialogResult and closes it. The cast throws if the page is not hosted in a
        /// JalmevexPopup.
        /// </summary>
        private void btn_veresiye_sec_my_Click(object sender, EventArgs e)
        {
            var popup = (JalmevexPopup)Window.GetWindow(this);
            popup.SeciliVeresiye = (DPV_CARILER)grid.SelectedItem;
            popup.PopupDialogResult = true;
            popup.Close();
        }

        private void grid_MouseDoubleClick(object sender, MouseButtonEventArgs e)
        {
            // Picker mode treats a double-click as selection; a tab page only enables delete and
            // update.
            if (IsCariSecPopup)
            {
                btn_veresiye_sec_my_Click(sender, e);
            }
            else
            {
                btn_Sil.IsEnabled = true;
                btn_Guncelle.IsEnabled = true;
            }
        }
        /// <summary>
        /// Any exception is swallowed, so on a tab page, where there is no JalmevexPopup or no
        /// dialog to set DialogResult on, double-click does nothing.
        /// </summary>
        private void table_MouseDoubleClick(object sender, MouseButtonEventArgs e)
        {
            try
            {
                // Both settings branches act the same way: the selected row goes to SeciliVeresiye
                // and DialogResult true closes the popup.
                var ayarlar = new AyarlarRepository().GetAll().FirstOrDefault();
                if (ayarlar.BAGIMSIZ_KULLANIM == true)
                {
                    var popup = (JalmevexPopup)Window.GetWindow(this);
                    popup.SeciliVeresiye = (DPV_CARILER)grid.SelectedItem;
                    popup.DialogResult = true;
                    popup.Close();
                }
                else
                {
                    var popup = (JalmevexPopup)Window.GetWindow(this);
                    popup.SeciliVeresiye = (DPV_CARILER)grid.SelectedItem;
                    popup.DialogResult = true;
                    popup.Close();
                }

            }
            catch (Exception)
            {

            }

        }
        private void grid_SelectedItemChanged(object sender, DevExpress.Xpf.Grid.SelectedItemChangedEventArgs e)
        {
            var item = grid.SelectedItem as DPV_CARILER;
            // A null selection leaves the buttons as they were.
            if (item != null)
            {
                btn_Sil.IsEnabled = true;
                btn_Guncelle.IsEnabled = true;
            }

        }

        private void txt_cariadi_KeyDown(object sender, System.Windows.Input.KeyEventArgs e)
        {
            // Enter reloads the full list through ListeDoldur at the saved focus index.
            if (e.Key == Key.Return)
            {
                ListeDoldur();
            }
        }
        private void table_KeyDown(object sender, System.Windows.Input.KeyEventArgs e)
        {
            // Enter on the table returns the selected row the same way a double-click does, and
            // any exception, such as having no host popup, is ignored.
            if (e.Key == Key.Return)
            {
                try
                {
                    var popup = (JalmevexPopup)Window.GetWindow(this);
                    popup.SeciliVeresiye = (DPV_CARILER)grid.SelectedItem;
                    popup.DialogResult = true;
                    popup.Close();
                }
                catch (Exception)
                {

                }
            }
        }
        private void txt_cari_code_KeyDown(object sender, System.Windows.Input.KeyEventArgs e)
        {
            // The code box shares the name box's Enter handling.
            txt_cariadi_KeyDown(sender, e);
        }

        private void btn_yenile_my_Click(object sender, EventArgs e)
        {

            // Saves the focused row so the reload lands on it again; for example, row 12 stays
            // focused after F5.
            index = grid.View.FocusedRowHandle;
            ListeDoldur();

        }

        private void Contex_BakiyeSmsGonder_ItemClick(object sender, DevExpress.Xpf.Bars.ItemClickEventArgs e)

        {

        }

        private async void btn_excel_kaydet_Click(object sender, RoutedEventArgs e)
        {
            Microsoft.Win32.SaveFileDialog saveFileDialog = new Microsoft.Win32.SaveFileDialog();
            saveFileDialog.DefaultExt = ".xlsx";
            saveFileDialog.Filter = "Excel documents (.xlsx)|*.xlsx";
            if (saveFileDialog.ShowDialog() == true)
            {
                Genel.LoadingPanelOpen();
                var liste = new List<DPV_CARILER>();

                await Task.Factory.StartNew(() =>
                {
                    // Fetches the full view again in the background and rebinds it, so the export
                    // covers every row.
                    liste = new CarilerViewRepository().GetAll().ToList();
                });
                grid.ItemsSource = liste;
                grid.RefreshData();
                // Switches the grid to the table view, because ExportToXlsx is called on table.
                grid.View = table;
                table.ExportToXlsx(saveFileDialog.FileName);
                // The panel is closed before ListeDoldur, which opens and closes its own.
                Genel.LoadingPanelClose();

                // Reloads once more so focus returns to the saved index.
                ListeDoldur();

            }

        }

        private void cmbCariGrup_PreviewKeyDown(object sender, KeyEventArgs e)
        {

        }

        private void btn_Guncelle_Click(object sender, RoutedEventArgs e)
        {
            Opacity = 0.9;
            JalmevexPopup popup = new JalmevexPopup(new CariKartTanimlamaPopup((DPV_CARILER)grid.SelectedItem), true)
            {
                Baslik = "Cari Kartı Güncelle"
            };
            popup.ShowDialog();
            // The grid reloads only when the editor reports success through DialogResult.
            if (popup.DialogResult == true)
            {
                ListeDoldur();
            }
            Opacity = 1;

        }

        private void btn_Sil_Click(object sender, RoutedEventArgs e)
        {
            var cari = (DPV_CARILER)grid.SelectedItem;
            if (cari != null)
            {
                var soru = JalmevexMessageBox.Confirm("Cariyi Silmek İstiormusunuz?");
                if (soru)
                {
                    // Deletion goes ahead only when no movement row has a CLIENTREF equal to this
                    // account's LOGICALREF; otherwise a message explains why.
                    var hareketler = new CariHareketViewRepository().GetAll(x => x.CLIENTREF == cari.LOGICALREF).ToList();
                    if (hareketler.Count == 0)
                    {
                        // The grid row is a view record, so the matching card is loaded from
                        // CariKartRepository by LOGICALREF and that record is passed to Delete.
                        var del = new CariKartRepository().GetAll(x => x.LOGICALREF == cari.LOGICALREF).FirstOrDefault();
                        new CariKartRepository().Delete(del);
                        ListeDoldur();
                    }
                    else
                    {
                        MessageBox.Show("Cari hareketi olduğu için silemezsiniz.");
                    }

                }
            }
        }

        private void btn_Kaydet_Click(object sender, RoutedEventArgs e)
        {
            Opacity = 0.9;
            // Passing null opens the editor empty, for a new card.
            JalmevexPopup popup = new JalmevexPopup(new CariKartTanimlamaPopup(null), true)
            {
                Baslik = "Cari Kartı Ekle"
            };
            popup.ShowDialog();
            if (popup.DialogResult == true)
            {
                ListeDoldur();
            }
            Opacity = 1;
        }

        private void btn_cari_hareketleri_Click(object sender, RoutedEventArgs e)
        {
            var cari = (DPV_CARILER)grid.SelectedItem;
            if (cari != null)
            {
                Opacity = 0.9;
                JalmevexPopup popup = new JalmevexPopup(new CariHareketleriPopup(cari, true), true)
                {
                    Baslik = "Cari Hareketleri"
                };
                popup.ShowDialog();
                if (popup.DialogResult == true)
                {
                    ListeDoldur();
                }
                Opacity = 1;
            }
        }

        private void btn_cari_ekstra_Click(object sender, RoutedEventArgs e)
        {
            var cari = (DPV_CARILER)grid.SelectedItem;
            if (cari != null)
            {
                Opacity = 0.9;
                // Opens the statement report for the selected account; like the other dialogs, it
                // reloads only on a true result.
                JalmevexPopup popup = new JalmevexPopup(new CariEkstreRaporPopup(cari), true)
                {
                    Baslik = "Cari Hareketleri"
                };
                popup.ShowDialog();

                if (popup.DialogResult == true)
                {
                    ListeDoldur();
                }

                Opacity = 1;
            }
        }

        /// <summary>
        /// The ERP sync runs on the UI thread. The loading panel is closed on both paths before any
        /// message.
        /// </summary>
        private void btn_cari_esitle_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                Genel.LoadingPanelOpen();

                // Runs the ERP account sync and then reloads the list so synced rows appear.
                new OperasyonERP().carileri_esitle_ERP();

                Genel.LoadingPanelClose();
                JalmevexMessageBox.Information("İşlem Tamamlandı.");
                ListeDoldur();
            }
            catch (Exception ex)
            {
                Genel.LoadingPanelClose();
                JalmevexMessageBox.Alert("İşlem sırasında bir hata oluştu." + ex);
            }
        }

        private void UserControl_Unloaded(object sender, RoutedEventArgs e)
        {

        }

        private void MenuItem_Click(object sender, RoutedEventArgs e)
        {
            // Context menu action: saves the current layout to cari.xml.
            SaveGridLayoutAsync();
        }

        private void MenuItem_Click_1(object sender, RoutedEventArgs e)
        {

            // Works as a toggle. If cari.xml exists it is deleted, so the next load keeps the
            // grid's default layout; if not, the current layout is written. A delete failure is
            // shown in a message box, not thrown.
            string fileName = "cari.xml";
            if (File.Exists(fileName))
            {
                try
                {
                    File.Delete(fileName);
                }
                catch (Exception ex)
                {
                    MessageBox.Show("Dosya silinirken hata oluştu: " + ex.Message, "Hata", MessageBoxButton.OK, MessageBoxImage.Error);
                }
            }
            else
            {
                DXSerializer.Serialize(grid, fileName, "GridLayout");
            }

        }
        private void btnKlavye_Click(object sender, RoutedEventArgs e)
        {
            // Opens the on-screen keyboard, whose button shows only in picker mode.
            Genel.klavyeAc();
        }

    }
}
