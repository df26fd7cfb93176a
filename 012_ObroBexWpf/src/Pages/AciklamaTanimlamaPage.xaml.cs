/*
 * Lets the user browse, add, edit and delete DP_ACIKLAMA records in a DevExpress grid, with each
 * change made through a modal AciklamaTanimlamaPopup hosted in a JalmevexPopup. On load the page
 * registers hot keys, reads up to 1000 named stock records and fills the grid. Every successful
 * add, update or delete calls ListeDoldur again, so the grid is rebuilt from the repository. Grid
 * selection sets the shared aktifAciklama field and enables the edit and delete buttons, whose
 * handlers both require it to be non-null; FormuTemizle resets that state.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using DevExpress.Xpf.Grid;
using ObroBex.BLL;
using ObroBex.DAL.Models;
using ObroBex.Wpf.Classes;
using ObroBex.Wpf.Popup;
using DevExpress.Xpf.Editors;

namespace ObroBex.Wpf.Pages
{
    /// <summary>
    /// AciklamaTanimlamaPage.xaml etkileşim mantığı
    /// </summary>
    public partial class AciklamaTanimlamaPage : UserControl
    {
        /// <summary>
        /// Record chosen in the grid; null means nothing is selected, and the edit and delete
        /// handlers then only show a warning.
        /// </summary>
        private DP_ACIKLAMA aktifAciklama;
        /// <summary>
        /// Last list read from the repository by ListeDoldur; the grid rows wrap these same
        /// objects.
        /// </summary>
        private List<DP_ACIKLAMA> aciklamaListesi;
        private AciklamaRepository aciklamaRepository;
        /// <summary>
        /// Filled by StokListesiniYukle with at most 1000 records, or with an empty list if loading
        /// fails.
        /// </summary>
        private List<DP_STOKLAR> stokListesi;
        private StokKartRepository stokRepository;
        private StoklarViewRepository stoklarViewRepository;

        public AciklamaTanimlamaPage()
        {
            InitializeComponent();
            aciklamaRepository = new AciklamaRepository();
            stokRepository = new StokKartRepository();
            stoklarViewRepository = new StoklarViewRepository();
            this.Loaded += AciklamaTanimlamaPage_Loaded;
        }

        /// <summary>
        /// Runs when the control is loaded. Stocks are read before the grid is filled, and any
        /// failure is shown in one error box instead of propagating.
        /// </summary>
        private void AciklamaTanimlamaPage_Loaded(object sender, RoutedEventArgs e)
        {
            try
            {
                grid.Focus();

                HotKeyPress hotKeyPress = new HotKeyPress();
                this.CommandBindings.AddRange(hotKeyPress.HotKeyPressList(true));

                StokListesiniYukle();
                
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
                // Skips records whose Name is null or empty, sorts by Name and keeps the first
                // 1000, so with 1500 named stocks only the 1000 alphabetically lowest are held.
                stokListesi = stokRepository.GetAll()
                    .Where(x => !string.IsNullOrEmpty(x.Name))
                    .OrderBy(x => x.Name)
                    .Take(1000) // İlk 1000 kayıt - performans için
                    .ToList();
            }
            catch (Exception ex)
            {
                MessageBox.Show("Stok listesi yüklenirken hata oluştu: " + ex.Message, "Hata", MessageBoxButton.OK, MessageBoxImage.Error);
                // Keeps stokListesi non-null after a failure so later code can still enumerate it.
                stokListesi = new List<DP_STOKLAR>();
            }
        }

        private void ListeDoldur()
        {
            try
            {
                aciklamaListesi = aciklamaRepository.GetAll().ToList();
                
                // Each row carries the entity itself in Aciklama so the selection handler can get
                // it back; the other members are flat copies for the grid columns. STOCKNAME is
                // looked up in stoklarViewRepository once per row, and only when STOCKREF is above
                // zero; a missing match or a STOCKREF of zero or less gives an empty string.
                var gridData = aciklamaListesi.Select(a => new { 
                    Aciklama = a, 
                    ID = a.ID, 
                    TEXT = a.TEXT, 
                    TYPE = a.TYPE, 
                    STOCKREF = a.STOCKREF,
                    STOCKNAME = a.STOCKREF > 0 ? stoklarViewRepository.FirstOrDefault(s => s.Logicalref == a.STOCKREF)?.Name ?? "" : "",
                    PRICE = a.PRICE,
                    ACTIVE = a.ACTIVE
                }).ToList();
                
                grid.ItemsSource = gridData;
                grid.RefreshData();
            }
            catch (Exception ex)
            {
                MessageBox.Show("Veri yüklenirken hata oluştu: " + ex.Message, "Hata", MessageBoxButton.OK, MessageBoxImage.Error);
            }
        }
        /// <summary>
        /// Drops the current selection state and disables editing; the grid's own selected row is
        /// left as it is.
        /// </summary>
        private void FormuTemizle()
        {
            aktifAciklama = null;
            btn_duzelt.IsEnabled = false;
            btn_sil.IsEnabled = false;
        }

        private void btn_vazgec_Click(object sender, RoutedEventArgs e)
        {
            FormuTemizle();
        }

        private void btn_sil_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                // Deleting needs a selected row. The finally block still runs after this early
                // return and sets opacity to 1.0.
                if (aktifAciklama == null)
                {
                    MessageBox.Show("Silinecek kayıt seçiniz!", "Uyarı", MessageBoxButton.OK, MessageBoxImage.Warning);
                    return;
                }

                // Dims the page while the modal dialog is open; finally restores it even if the
                // dialog or the delete throws.
                this.Opacity = 0.9;
                var popup = new AciklamaTanimlamaPopup(aktifAciklama);
                var minimax = new JalmevexPopup(popup);
                minimax.Baslik = "Açıklama Sil";
                // ShowDialog blocks until the popup closes, so the checks below see its final
                // DialogResult and SilIstegi.
                minimax.ShowDialog();

                // The record is deleted only when the dialog closed with true and the popup asked
                // for deletion; any other way of closing leaves it untouched.
                if (minimax.DialogResult == true && popup.SilIstegi)
                {
                    aciklamaRepository.Delete(aktifAciklama);
                    MessageBox.Show("Açıklama başarıyla silindi.", "Bilgi", MessageBoxButton.OK, MessageBoxImage.Information);
                    ListeDoldur();
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show("Kayıt silinirken hata oluştu: " + ex.Message, "Hata", MessageBoxButton.OK, MessageBoxImage.Error);
            }
            finally
            {
                this.Opacity = 1.0;
            }
        }

        private void btn_duzelt_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                if (aktifAciklama == null)
                {
                    MessageBox.Show("Güncellenecek kayıt seçiniz!", "Uyarı", MessageBoxButton.OK, MessageBoxImage.Warning);
                    return;
                }

                this.Opacity = 0.9;
                var popup = new AciklamaTanimlamaPopup(aktifAciklama);
                var minimax = new JalmevexPopup(popup);
                minimax.Baslik = "Açıklama Düzenle";
                minimax.ShowDialog();

                if (minimax.DialogResult == true)
                {
                    // The edit dialog can also request deletion, which is handled the same way as
                    // in btn_sil_Click.
                    if (popup.SilIstegi)
                    {
                        aciklamaRepository.Delete(aktifAciklama);
                        MessageBox.Show("Açıklama başarıyla silindi.", "Bilgi", MessageBoxButton.OK, MessageBoxImage.Information);
                    }
                    else
                    {
                        // Güncelleme
                        aktifAciklama.TEXT = popup.Kayit.TEXT;
                        aktifAciklama.TYPE = popup.Kayit.TYPE;
                        aktifAciklama.STOCKREF = popup.Kayit.STOCKREF;
                        aktifAciklama.PRICE = popup.Kayit.PRICE;
                        aktifAciklama.ACTIVE = popup.Kayit.ACTIVE;
                        
                        // The selected entity keeps its own ID, and only TEXT, TYPE, STOCKREF,
                        // PRICE and ACTIVE are taken from popup.Kayit before it is sent to Update.
                        aciklamaRepository.Update(aktifAciklama);
                        MessageBox.Show("Açıklama başarıyla güncellendi.", "Bilgi", MessageBoxButton.OK, MessageBoxImage.Information);
                    }
                    // Runs after either branch so the grid shows what is now stored.
                    ListeDoldur();
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show("Kayıt güncellenirken hata oluştu: " + ex.Message, "Hata", MessageBoxButton.OK, MessageBoxImage.Error);
            }
            finally
            {
                this.Opacity = 1.0;
            }
        }

        private void btn_yeni_ekle_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                this.Opacity = 0.9;
                var popup = new AciklamaTanimlamaPopup();
                var minimax = new JalmevexPopup(popup);
                minimax.Baslik = "Açıklama Ekle";
                
                // Subscribed before ShowDialog because that call blocks. The add happens inside
                // this handler whenever the popup raises KayitEklendi, and its own try/catch
                // reports failures without passing them to the outer catch.
                popup.KayitEklendi += (s, kayit) =>
                {
                    try
                    {
                        aciklamaRepository.Add(kayit);
                        MessageBox.Show("Açıklama başarıyla eklendi.", "Bilgi", MessageBoxButton.OK, MessageBoxImage.Information);
                        ListeDoldur();
                    }
                    catch (Exception ex)
                    {
                        MessageBox.Show("Kayıt eklenirken hata oluştu: " + ex.Message, "Hata", MessageBoxButton.OK, MessageBoxImage.Error);
                    }
                };
                
                minimax.ShowDialog();
            }
            catch (Exception ex)
            {
                MessageBox.Show("Kayıt eklenirken hata oluştu: " + ex.Message, "Hata", MessageBoxButton.OK, MessageBoxImage.Error);
            }
            finally
            {
                this.Opacity = 1.0;
            }
        }

       

        /// <summary>
        /// Rows are the anonymous objects built in ListeDoldur, read through dynamic. A row without
        /// an Aciklama member makes the runtime binder throw, and the catch reports that.
        /// </summary>
        private void grid_SelectedItemChanged(object sender, SelectedItemChangedEventArgs e)
        {
            try
            {
                if (e.NewItem != null)
                {
                    var aciklama = e.NewItem as dynamic;
                    if (aciklama?.Aciklama != null)
                    {
                        aktifAciklama = aciklama.Aciklama as DP_ACIKLAMA;
                        btn_duzelt.IsEnabled = true;
                        btn_sil.IsEnabled = true;
                    }
                    else
                    {
                        // A row whose Aciklama is null, and a cleared selection below, both
                        // disable editing.
                        FormuTemizle();
                    }
                }
                else
                {
                    FormuTemizle();
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show("Kayıt seçilirken hata oluştu: " + ex.Message, "Hata", MessageBoxButton.OK, MessageBoxImage.Error);
            }
        }

        private void cmb_stok_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {

        }
    }
}
