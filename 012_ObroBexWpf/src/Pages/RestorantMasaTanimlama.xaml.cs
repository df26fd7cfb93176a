/*
 * Lists restaurant tables (DP_VARLIK) together with the name of the region each belongs to, and
 * lets the user add, edit or delete them through RestoranMasaTanimalamaPopup shown inside a
 * JalmevexPopup dialog. On load it reads the active regions first, then the tables, and builds
 * grid rows as anonymous objects that carry the entity in a Masa property plus a looked-up
 * AREA_NAME. Selecting a row pulls Masa out into aktifMasa and enables the edit and delete
 * buttons. Edit and delete act on that entity through VarliklarRepository and then rebuild every
 * row, while new tables are saved from the popup's KayitEklendi event.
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
using MessageBox = System.Windows.MessageBox;

namespace ObroBex.Wpf.Pages
{
    /// <summary>
    /// Interaction logic for RestorantMasaTanimlama.xaml
    /// </summary>
    public partial class RestorantMasaTanimlama : UserControl
    {
        /// <summary>
        /// Entity behind the selected grid row; null disables edit and delete and makes their
        /// handlers show a warning.
        /// </summary>
        private DP_VARLIK aktifMasa;
        private List<DP_VARLIK> masaListesi;
        /// <summary>
        /// Holds active regions only and is used by ListeDoldur to turn AREAID into a region name,
        /// so it must be loaded before ListeDoldur runs.
        /// </summary>
        private List<DP_BOLGE> bolgeListesi;
        private VarliklarRepository varliklarRepository;
        private BolgeRepository bolgeRepository;

        public RestorantMasaTanimlama()
        {
            InitializeComponent();
            varliklarRepository = new VarliklarRepository();
            bolgeRepository = new BolgeRepository();
            Loaded += RestorantMasaTanimlama_Loaded;
        }

        private void RestorantMasaTanimlama_Loaded(object sender, RoutedEventArgs e)
        {
            grid.Focus();
            var keys = new HotKeyPress();
            CommandBindings.AddRange(keys.HotKeyPressList());
            // Regions load first because the row projection in ListeDoldur looks up names in
            // bolgeListesi.
            BolgeListesiniYukle();
            ListeDoldur();
        }

        private void BolgeListesiniYukle()
        {
            try
            {
                bolgeListesi = bolgeRepository.GetAll().Where(x => x.ACTIVE == true).ToList();
            }
            catch (Exception ex)
            {
                MessageBox.Show("Bölge listesi yüklenirken hata oluştu: " + ex.Message, "Hata",
                    MessageBoxButton.OK, MessageBoxImage.Error);
            }
        }

        private void ListeDoldur()
        {
            try
            {
                masaListesi = varliklarRepository.GetAll().ToList();

                // Projects each table into a display row: Masa keeps the entity so a selection can
                // recover it, and the other properties feed the grid columns. Example: an AREAID
                // of null or 0 gives an empty AREA_NAME; AREAID 3 matching active region 3 gives
                // that region's NAME; AREAID 5 whose region is inactive or missing also gives an
                // empty string.
                var liste = masaListesi.Select(m => new
                {
                    Masa = m,
                    m.ID,
                    m.NAME,
                    m.AREAID,
                    AREA_NAME = (m.AREAID ?? 0) > 0
                        ? bolgeListesi.FirstOrDefault(b => b.ID == m.AREAID)?.NAME ?? ""
                        : "",
                    m.ACTIVE
                }).ToList();

                // ItemsSource is the projected list rather than masaListesi, so grid rows are
                // anonymous objects and not DP_VARLIK instances.
                grid.ItemsSource = liste;
                grid.RefreshData();
            }
            catch (Exception ex)
            {
                MessageBox.Show("Veri yüklenirken hata oluştu: " + ex.Message, "Hata",
                    MessageBoxButton.OK, MessageBoxImage.Error);
            }
        }

        /// <summary>
        /// Clears only this page's selection state and buttons; the grid's own selection stays.
        /// </summary>
        private void FormuTemizle()
        {
            aktifMasa = null;
            btn_duzelt.IsEnabled = false;
            btn_sil.IsEnabled = false;
        }


        private void btn_yeni_ekle_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                Opacity = 0.9;
                var edit = new RestoranMasaTanimalamaPopup(null);
                var pencere = new JalmevexPopup(edit, true);
                pencere.Baslik = "Masa Ekle";

                // Subscribed before ShowDialog because ShowDialog blocks until the popup closes.
                // Each time the popup raises KayitEklendi, the record is added and the grid is
                // rebuilt while the dialog is still open, and the handler's own catch reports a
                // failed save.
                edit.KayitEklendi += (s, kayit) =>
                {
                    try
                    {
                        varliklarRepository.Add(kayit);
                        MessageBox.Show("Masa başarıyla eklendi.", "Bilgi", MessageBoxButton.OK, MessageBoxImage.Information);
                        ListeDoldur();
                    }
                    catch (Exception ex)
                    {
                        MessageBox.Show("Kayıt eklenirken hata oluştu: " + ex.Message, "Hata",
                            MessageBoxButton.OK, MessageBoxImage.Error);
                    }
                };

                pencere.ShowDialog();
            }
            catch (Exception ex)
            {
                MessageBox.Show("Kayıt eklenirken hata oluştu: " + ex.Message, "Hata", MessageBoxButton.OK,
                    MessageBoxImage.Error);
            }
            finally
            {
                Opacity = 1.0;
            }
        }

        private void btn_duzelt_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                if (aktifMasa == null)
                {
                    MessageBox.Show("Güncellenecek kayıt seçiniz!", "Uyarı", MessageBoxButton.OK,
                        MessageBoxImage.Warning);
                    return;
                }

                // Dims the page while the dialog is open; the finally block restores opacity on
                // every exit, including exceptions.
                Opacity = 0.9;
                var edit = new RestoranMasaTanimalamaPopup(aktifMasa);
                var pencere = new JalmevexPopup(edit, true);
                pencere.Baslik = "Masa Düzenle";
                pencere.ShowDialog();

                // An OK result either deletes the table, when the popup requested it, or copies
                // NAME, AREAID and ACTIVE from the popup's Kayit onto the selected entity and
                // updates it; any other result changes nothing.
                if (pencere.DialogResult == true)
                {
                    if (edit.SilIstegi)
                    {
                        // Sil işlemi popup içinden tetiklendi
                        varliklarRepository.Delete(aktifMasa);
                        MessageBox.Show("Masa başarıyla silindi.", "Bilgi", MessageBoxButton.OK, MessageBoxImage.Information);
                    }
                    else
                    {
                        // Güncelleme
                        aktifMasa.NAME = edit.Kayit.NAME;
                        aktifMasa.AREAID = edit.Kayit.AREAID;
                        aktifMasa.ACTIVE = edit.Kayit.ACTIVE;
                        varliklarRepository.Update(aktifMasa);
                        MessageBox.Show("Masa başarıyla güncellendi.", "Bilgi", MessageBoxButton.OK, MessageBoxImage.Information);
                    }
                    // Rebuilds all rows so that changed region names and removed tables show up in
                    // the grid.
                    ListeDoldur();
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show("Kayıt güncellenirken hata oluştu: " + ex.Message, "Hata",
                    MessageBoxButton.OK, MessageBoxImage.Error);
            }
            finally
            {
                Opacity = 1.0;
            }
        }

        private void btn_sil_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                if (aktifMasa == null)
                {
                    MessageBox.Show("Silinecek kayıt seçiniz!", "Uyarı", MessageBoxButton.OK, MessageBoxImage.Warning);
                    return;
                }

                Opacity = 0.9;
                var edit = new RestoranMasaTanimalamaPopup(aktifMasa);
                var pencere = new JalmevexPopup(edit, true);
                pencere.Baslik = "Masa Sil";
                pencere.ShowDialog();

                // The table is removed only when the dialog returns OK and the popup has also
                // requested deletion.
                if (pencere.DialogResult == true && edit.SilIstegi)
                {
                    varliklarRepository.Delete(aktifMasa);
                    MessageBox.Show("Masa başarıyla silindi.", "Bilgi", MessageBoxButton.OK, MessageBoxImage.Information);
                    ListeDoldur();
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show("Kayıt silinirken hata oluştu: " + ex.Message, "Hata",
                    MessageBoxButton.OK, MessageBoxImage.Error);
            }
            finally
            {
                Opacity = 1.0;
            }
        }

        private void btn_vazgec_Click(object sender, RoutedEventArgs e)
        {
            FormuTemizle();
        }


        private void grid_SelectedItemChanged(object sender, DevExpress.Xpf.Grid.SelectedItemChangedEventArgs e)
        {
            try
            {
                if (e.NewItem != null)
                {
                    // Rows are anonymous types, so the Masa property is read dynamically; the
                    // surrounding catch reports any failure of that lookup instead of letting it
                    // escape the event handler.
                    dynamic selected = e.NewItem;
                    if (selected.Masa != null)
                    {
                        aktifMasa = selected.Masa as DP_VARLIK;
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
                    FormuTemizle();
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show("Kayıt seçilirken hata oluştu: " + ex.Message, "Hata",
                    MessageBoxButton.OK, MessageBoxImage.Error);
            }
        }
    }
}
