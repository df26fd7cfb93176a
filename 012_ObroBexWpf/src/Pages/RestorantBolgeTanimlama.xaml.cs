/*
 * Lists restaurant regions (DP_BOLGE) in a grid and lets the user add, edit or delete them through
 * RestoranBolgeTanimlamaPopup shown inside a modal JalmevexPopup. On load it registers hot-key
 * command bindings and fills the grid from BolgeRepository. Selecting a row stores it in
 * aktifBolge and enables the edit and delete buttons, and clearing the selection resets both. Edit
 * and delete read the dialog's DialogResult and the popup's SilIstegi flag, call the repository,
 * and then reload the whole list so the grid shows the stored data.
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
    /// Interaction logic for RestorantBolgeTanimlama.xaml
    /// </summary>
    public partial class RestorantBolgeTanimlama : UserControl
    {
        /// <summary>
        /// Row currently selected in the grid; null means nothing is selected, and the edit and
        /// delete handlers then show a warning instead of opening a popup.
        /// </summary>
        private DP_BOLGE aktifBolge;
        /// <summary>
        /// Last list read from the repository and used directly as the grid's ItemsSource, so
        /// aktifBolge refers to an object inside it.
        /// </summary>
        private List<DP_BOLGE> bolgeListesi;
        private BolgeRepository bolgeRepository;

        public RestorantBolgeTanimlama()
        {
            InitializeComponent();
            bolgeRepository = new BolgeRepository();
            Loaded += RestorantBolgeTanimlama_Loaded;
        }

        private void RestorantBolgeTanimlama_Loaded(object sender, RoutedEventArgs e)
        {
            grid.Focus();
            var keys = new HotKeyPress();
            CommandBindings.AddRange(keys.HotKeyPressList());
            ListeDoldur();
        }

        private void ListeDoldur()
        {
            try
            {
                // Reads every region, active or not, into a new list, hands that list to the grid
                // and redraws it with RefreshData; if the read throws, the previous list and grid
                // contents stay as they were.
                bolgeListesi = bolgeRepository.GetAll().ToList();
                grid.ItemsSource = bolgeListesi;
                grid.RefreshData();
            }
            catch (Exception ex)
            {
                MessageBox.Show("Veri yüklenirken hata oluştu: " + ex.Message, "Hata",
                    MessageBoxButton.OK, MessageBoxImage.Error);
            }
        }

        /// <summary>
        /// Resets only this page's selection state and buttons; the grid's own selected row is left
        /// untouched.
        /// </summary>
        private void FormuTemizle()
        {
            aktifBolge = null;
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
                if (aktifBolge == null)
                {
                    MessageBox.Show("Silinecek kayıt seçiniz!", "Uyarı", MessageBoxButton.OK, MessageBoxImage.Warning);
                    return;
                }

                // Dims the page while the modal popup is open; the finally block restores full
                // opacity on every exit path, including exceptions.
                Opacity = 0.9;
                var edit = new RestoranBolgeTanimlamaPopup(aktifBolge);
                var pencere = new JalmevexPopup(edit, true);
                pencere.Baslik = "Bölge Sil";
                pencere.ShowDialog();

                // Deletion needs both an OK result and the popup's delete request, so closing or
                // cancelling the popup leaves the record intact.
                if (pencere.DialogResult == true && edit.SilIstegi)
                {
                    bolgeRepository.Delete(aktifBolge);
                    MessageBox.Show("Bölge başarıyla silindi.", "Bilgi", MessageBoxButton.OK, MessageBoxImage.Information);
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

        private void btn_duzelt_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                if (aktifBolge == null)
                {
                    MessageBox.Show("Güncellenecek kayıt seçiniz!", "Uyarı", MessageBoxButton.OK,
                        MessageBoxImage.Warning);
                    return;
                }

                Opacity = 0.9;
                var edit = new RestoranBolgeTanimlamaPopup(aktifBolge);
                var pencere = new JalmevexPopup(edit, true);
                pencere.Baslik = "Bölge Düzenle";
                pencere.ShowDialog();

                // The edit popup can also request deletion, so an OK result branches on SilIstegi:
                // either delete the record, or copy values from the popup's Kayit onto the
                // selected object and update it.
                if (pencere.DialogResult == true)
                {
                    if (edit.SilIstegi)
                    {
                        bolgeRepository.Delete(aktifBolge);
                        MessageBox.Show("Bölge başarıyla silindi.", "Bilgi", MessageBoxButton.OK, MessageBoxImage.Information);
                    }
                    else
                    {
                        // Only NAME and ACTIVE are copied, so the other fields of the selected
                        // record keep their loaded values.
                        aktifBolge.NAME = edit.Kayit.NAME;
                        aktifBolge.ACTIVE = edit.Kayit.ACTIVE;
                        bolgeRepository.Update(aktifBolge);
                        MessageBox.Show("Bölge başarıyla güncellendi.", "Bilgi", MessageBoxButton.OK, MessageBoxImage.Information);
                    }
                    // Reloads after either outcome so a deleted row disappears and an updated row
                    // shows its stored values.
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

        private void btn_yeni_ekle_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                Opacity = 0.9;
                // A null argument opens the popup without an existing record; this handler calls
                // no repository method itself and reloads the list once the dialog closes,
                // whatever its result.
                var edit = new RestoranBolgeTanimlamaPopup(null);
                var pencere = new JalmevexPopup(edit, true);
                pencere.Baslik = "Bölge Ekle";
                pencere.ShowDialog();
                ListeDoldur();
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

        private void grid_SelectedItemChanged(object sender, DevExpress.Xpf.Grid.SelectedItemChangedEventArgs e)
        {
            if (grid.SelectedItem != null)
            {
                // The cast yields null for a row that is not a DP_BOLGE, in which case the buttons
                // keep their previous state.
                aktifBolge = grid.SelectedItem as DP_BOLGE;
                if (aktifBolge != null)
                {
                    btn_duzelt.IsEnabled = true;
                    btn_sil.IsEnabled = true;
                }
            }
            else
            {
                FormuTemizle();
            }
        }
    }
}
