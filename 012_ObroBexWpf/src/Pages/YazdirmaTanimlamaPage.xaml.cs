/*
 * Shows the stored print definitions in a grid and lets the user add, edit or delete them through
 * a modal popup. On load the page binds hotkeys, loads the stock and region lists, then fills the
 * grid. Selecting a grid row stores its record in aktifYazdirma and enables the edit and delete
 * buttons. Each add, edit or delete calls the repository, then reloads the whole grid through
 * ListeDoldur.
 */
using ObroBex.BLL;
using ObroBex.DAL.Models;
using ObroBex.Wpf.Classes;
using ObroBex.Wpf.Popup;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using DevExpress.Xpf.Grid;

namespace ObroBex.Wpf.Pages
{
    public partial class YazdirmaTanimlamaPage : UserControl
    {
        #region Değişkenler

        /// <summary>
        /// Record behind the selected grid row. Only grid_SelectedItemChanged sets it and
        /// FormuTemizle clears it; the edit and delete buttons act on this instance.
        /// </summary>
        DP_YAZDIRMA aktifYazdirma = null;
        /// <summary>
        /// Records from the last ListeDoldur call; the grid rows are built from this list.
        /// </summary>
        List<DP_YAZDIRMA> yazdirmaListesi = null;
        YazdirmaRepository yazdirmaRepository = null;

        /// <summary>
        /// Filled on page load. If loading fails it is set to an empty list instead of staying
        /// null.
        /// </summary>
        List<DP_STOKLAR> stokListesi = null;
        StokKartRepository stokRepository = null;

        /// <summary>
        /// Filled on page load with active regions only; set to an empty list if loading fails.
        /// </summary>
        List<DP_BOLGE> bolgeListesi = null;
        BolgeRepository bolgeRepository = null;

        StoklarViewRepository stoklarViewRepository = null;

        #endregion

        /// <summary>
        /// Creates the repositories here, but loads data only in the Loaded handler, after the page
        /// is in the visual tree.
        /// </summary>
        public YazdirmaTanimlamaPage()
        {
            InitializeComponent();

            yazdirmaRepository = new YazdirmaRepository();
            stokRepository = new StokKartRepository();
            bolgeRepository = new BolgeRepository();
            stoklarViewRepository = new StoklarViewRepository();

            Loaded += YazdirmaTanimlamaPage_Loaded;
        }

        #region Sayfa Yükleme Olayları

        /// <summary>
        /// Stocks and regions load before the grid is filled. Each loader catches its own errors,
        /// so a failed stock query does not stop the regions or grid from loading. The outer catch
        /// covers focus, hotkey binding and anything else.
        /// </summary>
        private void YazdirmaTanimlamaPage_Loaded(object sender, RoutedEventArgs e)
        {
            try
            {
                grid.Focus();

                HotKeyPress hotKeyPress = new HotKeyPress();
                this.CommandBindings.AddRange(hotKeyPress.HotKeyPressList(true));

                StokListesiniYukle();
                BolgeListesiniYukle();
                ListeDoldur();
            }
            catch (Exception ex)
            {
                MessageBox.Show("Sayfa yüklenirken hata oluştu: " + ex.Message, "Hata", MessageBoxButton.OK, MessageBoxImage.Error);
            }
        }

        private void StokListesiniYukle()
        {
            try
            {
                // Keeps stocks with a non-empty name, sorts them by name and takes at most 1000.
                // For example, 1500 named stocks leave the first 1000 in alphabetical order.
                stokListesi = stokRepository.GetAll().Where(x => !string.IsNullOrEmpty(x.Name)).OrderBy(x => x.Name).Take(1000).ToList();
            }
            catch (Exception ex)
            {
                MessageBox.Show("Stok listesi yüklenirken hata oluştu: " + ex.Message, "Hata", MessageBoxButton.OK, MessageBoxImage.Error);
                stokListesi = new List<DP_STOKLAR>();
            }
        }

        private void BolgeListesiniYukle()
        {
            try
            {
                // Any region whose ACTIVE is not exactly true is dropped.
                bolgeListesi = bolgeRepository.GetAll().Where(x => x.ACTIVE == true).OrderBy(x => x.NAME).ToList();
            }
            catch (Exception ex)
            {
                MessageBox.Show("Bölge listesi yüklenirken hata oluştu: " + ex.Message, "Hata", MessageBoxButton.OK, MessageBoxImage.Error);
                bolgeListesi = new List<DP_BOLGE>();
            }
        }

        #endregion

        #region Liste ve Form İşlemleri

        private void ListeDoldur()
        {
            try
            {
                yazdirmaListesi = yazdirmaRepository.GetAll().ToList();

                // Each row is an anonymous object that carries the original entity in Yazdirma,
                // which the selection handler reads back; the other properties are display
                // columns. STOK_NAME runs one lookup per row that has a STOCKREF. A null STOCKREF,
                // or one with no matching Logicalref, gives an empty string.
                grid.ItemsSource = yazdirmaListesi.Select(y => new
                {
                    Yazdirma = y,
                    ID = y.ID,
                    YAZICI_ADI = y.PRINTERNAME,
                    STOK_KODU = y.STOCKREF,
                    STOK_ADI = ((y.STOCKREF != null) ? (stoklarViewRepository.FirstOrDefault(s => s.Logicalref == (int)y.STOCKREF)?.Name ?? "") : ""),
                    BOLGE_ADI = y.AREA
                }).ToList();

                // Makes the grid redraw its rows from the new ItemsSource.
                grid.RefreshData();
            }
            catch (Exception ex)
            {
                // If the query fails, the grid keeps the rows it already had.
                MessageBox.Show("Veri yüklenirken hata oluştu: " + ex.Message, "Hata", MessageBoxButton.OK, MessageBoxImage.Error);
            }
        }

        /// <summary>
        /// Clears the selection state and disables the buttons that need a selected record.
        /// </summary>
        private void FormuTemizle()
        {
            aktifYazdirma = null;
            btn_duzelt.IsEnabled = false;
            btn_sil.IsEnabled = false;
        }

        #endregion

        #region Buton Olayları

        private void btn_vazgec_Click(object sender, RoutedEventArgs e)
        {
            FormuTemizle();
        }

        private void btn_sil_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                if (aktifYazdirma == null)
                {
                    MessageBox.Show("Silinecek kayıt seçiniz!", "Uyarı", MessageBoxButton.OK, MessageBoxImage.Warning);
                    return;
                }

                // Dims the page while the modal popup is open. The finally block resets Opacity to
                // 1 on every path, including the early return above.
                Opacity = 0.9;

                // The popup is built from the selected record; whether the user asked to delete is
                // read from SilIstegi after the dialog closes.
                var popup = new YazdirmaTanimlamaPopup(aktifYazdirma);
                var popupWindow = new JalmevexPopup(popup, true);
                popupWindow.Baslik = "Yazdırma Sil";

                popupWindow.ShowDialog();

                // Both conditions must hold. Closing the dialog with a positive result but no
                // delete request leaves the record in place.
                if (popupWindow.DialogResult == true && popup.SilIstegi)
                {
                    yazdirmaRepository.Delete(aktifYazdirma);
                    MessageBox.Show("Yazdırma kaydı başarıyla silindi.", "Bilgi", MessageBoxButton.OK, MessageBoxImage.Information);
                    ListeDoldur();
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show("Kayıt silinirken hata oluştu: " + ex.Message, "Hata", MessageBoxButton.OK, MessageBoxImage.Error);
            }
            finally
            {
                Opacity = 1;
            }
        }

        private void btn_duzelt_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                if (aktifYazdirma == null)
                {
                    MessageBox.Show("Güncellenecek kayıt seçiniz!", "Uyarı", MessageBoxButton.OK, MessageBoxImage.Warning);
                    return;
                }

                Opacity = 0.9;

                var popup = new YazdirmaTanimlamaPopup(aktifYazdirma);
                var popupWindow = new JalmevexPopup(popup, true);
                popupWindow.Baslik = "Yazdırma Düzenle";

                popupWindow.ShowDialog();

                // The edit popup can also ask for a delete, so SilIstegi is checked before any
                // update.
                if (popupWindow.DialogResult == true)
                {
                    if (popup.SilIstegi)
                    {
                        yazdirmaRepository.Delete(aktifYazdirma);
                        MessageBox.Show("Yazdırma kaydı başarıyla silindi.", "Bilgi", MessageBoxButton.OK, MessageBoxImage.Information);
                    }
                    else
                    {
                        // Güncelle
                        aktifYazdirma.PRINTERNAME = popup.Kayit.PRINTERNAME;
                        // Only PRINTERNAME, STOCKREF and AREA are copied onto aktifYazdirma, and
                        // that instance, not popup.Kayit, is passed to Update.
                        aktifYazdirma.STOCKREF = popup.Kayit.STOCKREF;
                        aktifYazdirma.AREA = popup.Kayit.AREA;

                        yazdirmaRepository.Update(aktifYazdirma);
                        MessageBox.Show("Yazdırma kaydı başarıyla güncellendi.", "Bilgi", MessageBoxButton.OK, MessageBoxImage.Information);
                    }

                    // Reloads the grid after either a delete or an update.
                    ListeDoldur();
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show("Kayıt güncellenirken hata oluştu: " + ex.Message, "Hata", MessageBoxButton.OK, MessageBoxImage.Error);
            }
            finally
            {
                Opacity = 1;
            }
        }

        private void btn_yeni_ekle_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                Opacity = 0.9;

                // A null argument opens the popup for a new record. Its Kayit is then added as it
                // is.
                var popup = new YazdirmaTanimlamaPopup(null);
                var popupWindow = new JalmevexPopup(popup, true);
                popupWindow.Baslik = "Yazdırma Ekle";

                popupWindow.ShowDialog();

                if (popupWindow.DialogResult == true)
                {
                    var kayit = popup.Kayit;
                    // Add runs only when the dialog returns true. Cancelling skips it.
                    yazdirmaRepository.Add(kayit);
                    MessageBox.Show("Yazdırma kaydı başarıyla eklendi.", "Bilgi", MessageBoxButton.OK, MessageBoxImage.Information);
                    ListeDoldur();
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show("Kayıt eklenirken hata oluştu: " + ex.Message, "Hata", MessageBoxButton.OK, MessageBoxImage.Error);
            }
            finally
            {
                Opacity = 1;
            }
        }

        #endregion

        #region Grid Olayları

        private void grid_SelectedItemChanged(object sender, DevExpress.Xpf.Grid.SelectedItemChangedEventArgs e)
        {

            try
            {
                // e.NewItem kullanarak seçili öğeye erişim
                if (e.NewItem != null)
                {
                    // The row is an anonymous type, so dynamic is used to read its Yazdirma
                    // property at runtime. A binding failure is caught by the handler below.
                    dynamic selectedItem = e.NewItem;

                    // Anonymous type'dan Yazdirma özelliğini al
                    if (selectedItem?.Yazdirma != null)
                    {
                        // The as cast gives null if Yazdirma is not a DP_YAZDIRMA, but the buttons
                        // are still enabled in that case.
                        aktifYazdirma = selectedItem.Yazdirma as DP_YAZDIRMA;
                        btn_duzelt.IsEnabled = true;
                        btn_sil.IsEnabled = true;
                    }
                    else
                    {
                        FormuTemizle();
                    }
                }
                else
                {
                    // An empty selection clears aktifYazdirma and disables edit and delete.
                    FormuTemizle();
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show("Kayıt seçilirken hata oluştu: " + ex.Message, "Hata", MessageBoxButton.OK, MessageBoxImage.Error);
            }
        }
        #endregion
    }
}
