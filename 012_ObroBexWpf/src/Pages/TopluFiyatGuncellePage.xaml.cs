/*
 * Lets the user load stock rows into a DevExpress grid, raise or lower one chosen price column of
 * every loaded row by a percentage with optional rounding, edit cells by hand, and write the
 * changed prices back to the stock card table. ListeDoldur and the barcode box fill genelliste,
 * which is bound as the grid's item source. The percentage buttons and cell edits change those row
 * objects in place and append them to GuncellenenListe. Saving reads that queue, loads the
 * matching DP_STOKLAR records, copies the five prices and VAT from the last queued copy of each
 * row, and updates them one at a time. A non-empty queue makes closing ask for confirmation, and
 * the grid layout can be saved to, restored from or reset through a local XML file.
 */
using DevExpress.Xpf.Core;
using DevExpress.Xpf.Core.Serialization;
using DevExpress.Xpf.Grid;
using ObroBex.BLL;
using ObroBex.DAL.Models;
using ObroBex.Wpf.Classes;
using Microsoft.Extensions.DependencyInjection;
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Linq.Expressions;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace ObroBex.Wpf.Pages
{
    /// <summary>
    /// TopluFiyatGuncellePage.xaml etkileşim mantığı
    /// </summary>
    public partial class TopluFiyatGuncellePage : UserControl
    {
        /// <summary>
        /// Focused row handle to restore after the grid is refilled; the F5 refresh stores it
        /// before reloading, and it starts at 0 so the first row gets focus.
        /// </summary>
        int index;
        /// <summary>
        /// Rows currently bound to the grid. ListeDoldur replaces it, the barcode box appends to
        /// it, and the percentage buttons swap it for a list holding the same objects.
        /// </summary>
        List<DPV_STOKLAR> genelliste = new List<DPV_STOKLAR>();
        List<DPV_STOKLAR> genelliste_temp = new List<DPV_STOKLAR>();
        /// <summary>
        /// Queue of edited row objects waiting to be saved. The same row can appear many times,
        /// once per edit or per button press, and it is emptied only by saving or cancelling.
        /// </summary>
        List<DPV_STOKLAR> GuncellenenListe = new List<DPV_STOKLAR>();
        public TopluFiyatGuncellePage()
        {
            InitializeComponent();
            // Both combo lists are filled here, before any handler reads cmbFiyatTur or
            // cmbYuvarlamaTur.
            FiyatTurDoldur();
            YuvarlaTurDoldur();
            // Layout loading and hotkey binding wait for Loaded rather than running here in the
            // constructor.
            Loaded += TopluFiyatGuncellePage_Loaded;
            GuncellemeListeKontrol();
        }
        void FiyatTurDoldur()
        {
            // The Ids 0 to 4 pick Price0 to Price4 in btnArttir and btnEksilt, so their order must
            // stay in step with those branches.
            List<FiyatTur> fiyatturleri = new List<FiyatTur>();
            fiyatturleri.Add(new FiyatTur()
            {
                Id = 0,
                Adi = "Alış Fiyatı"
            });
            fiyatturleri.Add(new FiyatTur()
            {
                Id = 1,
                Adi = "Satış Fiyatı 1"
            });
            fiyatturleri.Add(new FiyatTur()
            {
                Id = 2,
                Adi = "Satış Fiyatı 2"
            });
            fiyatturleri.Add(new FiyatTur()
            {
                Id = 3,
                Adi = "Satış Fiyatı 3"
            });
            fiyatturleri.Add(new FiyatTur()
            {
                Id = 4,
                Adi = "Satış Fiyatı 4"
            });
            cmbFiyatTur.ItemsSource = fiyatturleri;
        }
        void YuvarlaTurDoldur()
        {
            // The Ids 0 to 3 pick the branches in yuvarla; Id 0 leaves the price as computed.
            List<FiyatTur> yuvarlamaturlist = new List<FiyatTur>();

            yuvarlamaturlist.Add(new FiyatTur()
            {
                Id = 0,
                Adi = "Yuvarlama"
            });
            yuvarlamaturlist.Add(new FiyatTur()
            {
                Id = 1,
                Adi = "Büyük Sayıya Yuvarla"
            });
            yuvarlamaturlist.Add(new FiyatTur()
            {
                Id = 2,
                Adi = "Kuruşu Yuvarla"
            });
            yuvarlamaturlist.Add(new FiyatTur()
            {
                Id = 3,
                Adi = "Kuruşu Sil"
            });
            cmbYuvarlamaTur.ItemsSource = yuvarlamaturlist;
        }
        private void TopluFiyatGuncellePage_Loaded(object sender, System.Windows.RoutedEventArgs e)
        {
            LoadGridLayoutAsync();
            var HotKey = new HotKeyPress();
            // ESC and F3 both run the close handler, which means pending edits still trigger its
            // confirmation; F5 runs the refresh that keeps the focused row.
            CommandBindings.AddRange(HotKey.HotKeyPressList(true));
            HotKey.ESC_Press += btn_kapat_Click;
            HotKey.F3_Press += btn_kapat_Click;
            HotKey.F5_Press += btn_yenile_my_Click;
        }

        private async void ListeDoldur()
        {
            // The text boxes are read here on the UI thread, because the query below runs on a
            // worker task where WPF controls cannot be touched.
            var barkod = txt_barkod.Text;
            var stokadi = txt_stokadi.Text;
            Genel.LoadingPanelOpen();
            await System.Threading.Tasks.Task.Factory.StartNew(() =>
            {
                // Each part of the filter becomes true when its box is empty. A non-empty barcode
                // must equal Barcode, Barcode2 or EkBarkod, and a non-empty name must be contained
                // in Name. With both boxes empty every stock row is returned; with barkod empty
                // and stokadi "kalem", only rows whose Name contains "kalem" are returned.
                var result = new StoklarViewRepository().GetAll(
                    a =>
                    ((!string.IsNullOrEmpty(barkod) ? a.Barcode.Equals(barkod) : true) ||
                            (!string.IsNullOrEmpty(barkod) ? a.Barcode2.Equals(barkod) : true) ||
                            (!string.IsNullOrEmpty(barkod) ? a.EkBarkod.Equals(barkod) : true)) &&

                    (!string.IsNullOrEmpty(stokadi) ? a.Name.Contains(stokadi) : true));
                // Any row objects that were edited but not saved are replaced by fresh ones from
                // the query, so unsaved in-memory prices disappear from the grid.
                // GuncellenenListe, however, still holds the old objects.
                genelliste = result.ToList();

            });
            Genel.LoadingPanelClose();
            grid.ItemsSource = genelliste;
            grid.RefreshData();
            // Puts focus back on the row handle kept in index, which lets an F5 refresh stay on
            // the same row.
            grid.View.FocusedRowHandle = index;
        }
        private static IList foobar(Type t)
        {
            // Note: no checking of nulls, no safety if "t" isn't a class, etc
            Type listType = typeof(List<>);
            Type concreteType = listType.MakeGenericType(new[] { t });
            object list = Activator.CreateInstance(concreteType);
            return (IList)list;
        }
        private void btn_kapat_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            // Only a non-empty edit queue asks for confirmation; answering no returns before the
            // tab is closed.
            if (GuncellenenListe != null && GuncellenenListe.Count > 0)
            {
                var result = JalmevexMessageBox.Confirm("Sayfada değişiklik yapılmış ancak kaydedilmemiş. Kaydetmeden çıkmak istediğinize emin misiniz?");

                if (!result)
                {
                    return;
                }
            }
            Genel.AktifTabKapat();
        }


        private void btn_tumunulistele_my_Click(object sender, System.EventArgs e)
        {
            txt_barkod.Text = "";
            txt_stokadi.Text = "";
            txt_barkod.Focus();
            ListeDoldur();
        }

        private void btn_yenile_my_Click(object sender, System.EventArgs e)
        {
            // Stores the focused row before the reload so that ListeDoldur can restore it.
            index = grid.View.FocusedRowHandle;
            ListeDoldur();
        }

        private void ComboMarkalar_SelectedIndexChanged(object sender, System.Windows.RoutedEventArgs e)
        {
            ListeDoldur();
        }

        private void ComboKategoriler_SelectedIndexChanged(object sender, System.Windows.RoutedEventArgs e)
        {
            ListeDoldur();
        }

        private void btn_ara_my_Click(object sender, System.EventArgs e)
        {
            ListeDoldur();
        }

        private async void txt_barkod_Down(object sender, System.Windows.Input.KeyEventArgs e)
        {
            if (e.Key == System.Windows.Input.Key.Return)
            {
                // Pressing Enter adds one scanned stock to the current list rather than replacing
                // the list, so repeated scans build up a working set.
                var barkod = txt_barkod.Text;
                DPV_STOKLAR data = null;
                Genel.LoadingPanelOpen();

                await System.Threading.Tasks.Task.Factory.StartNew(() =>
                {
                    // Only the primary Barcode column is matched here. ListeDoldur also checks
                    // Barcode2 and EkBarkod.
                    data = new StoklarViewRepository().FirstOrDefault(a => a.Barcode.Equals(barkod));

                });
                Genel.LoadingPanelClose();
                if (data == null)
                {
                    JalmevexMessageBox.Alert("Stok Bulunamadı");
                }
                else
                {
                    // Rows are compared by Logicalref, so scanning the same barcode twice adds it
                    // only once.
                    if (genelliste.Any(a => a.Logicalref == data.Logicalref) == false)
                        genelliste.Add(data);
                }

                grid.ItemsSource = genelliste;
                grid.RefreshData();
                grid.View.FocusedRowHandle = index;
            }
        }

        private void txt_stokadi_KeyUp(object sender, System.Windows.Input.KeyEventArgs e)
        {
            if (e.Key == System.Windows.Input.Key.Return)
            {
                ListeDoldur();
            }
        }

        private void btn_yenile_Click(object sender, System.Windows.RoutedEventArgs e)
        {

        }
        private async void btn_guncelle_my_Click(object sender, System.EventArgs e)
        {
            List<int> IdListesi = new List<int>();
            // Ids repeat when a row was queued more than once; Contains in the query below still
            // loads each stock card a single time.
            IdListesi = GuncellenenListe.Select(a => a.Logicalref).ToList();

            List<DP_STOKLAR> GuncellenecekUrunListesi = new List<DP_STOKLAR>();
            
            Genel.LoadingPanelOpen();
            await System.Threading.Tasks.Task.Factory.StartNew(() =>
            {
                GuncellenecekUrunListesi = new StokKartRepository()
                .GetAll(a => IdListesi.Contains(a.Logicalref)).ToList();
                foreach (var mx001Items in GuncellenecekUrunListesi)
                {
                    // Entries are queued in edit order, and a refresh brings new row objects, so the
                    // last match carries the latest values.
                    var liste = GuncellenenListe.LastOrDefault(a => a.Logicalref == mx001Items.Logicalref);
                    // A queued row always exists here, because each loaded record's Logicalref
                    // came from GuncellenenListe. All five prices and VAT are copied, whichever
                    // column was actually changed.
                    mx001Items.Price0 = liste.Price0;
                    mx001Items.Price1 = liste.Price1;
                    mx001Items.Price2 = liste.Price2;
                    mx001Items.Price3 = liste.Price3;
                    mx001Items.Price4 = liste.Price4;
                    mx001Items.VAT = liste.VAT;


                    // Each record is written with its own repository call. A large queue therefore
                    // means one update per distinct stock.
                    new StokKartRepository().Update(mx001Items);
                }

            });
            Genel.LoadingPanelClose();


            // The queue is cleared only after the worker task has finished all of its updates.
            GuncellenenListe.Clear();
            GuncellemeListeKontrol();
        }

        /// <summary>
        /// Every edit queues the current grid row object, so a later edit of the same row is saved
        /// even after a refresh.
        /// </summary>
        private void table_CellValueChanged(object sender, CellValueChangedEventArgs e)
        {

            // The as-cast yields null for anything that is not a DPV_STOKLAR row, and in that case
            // nothing is queued.
            var items = grid.GetRow(e.RowHandle) as DPV_STOKLAR;
            if (items != null)
            {
                GuncellenenListe.Add(items);
                GuncellemeListeKontrol();
            }
        }

        void GuncellemeListeKontrol()
        {


        }

        public double yuvarla(double fiyat)
        {
            double dondurulecekfiyat = fiyat;
            // With no rounding mode chosen, or with Id 0, the price is returned exactly as
            // computed.
            if (cmbYuvarlamaTur.SelectedItem == null) return dondurulecekfiyat;
            int index = ((FiyatTur)cmbYuvarlamaTur.SelectedItem).Id;
            if (index == 0) return dondurulecekfiyat;
            // Id 1 rounds to a whole number, sending halves away from zero: 12.5 becomes 13 and
            // 12.49 becomes 12. Id 2 keeps one decimal: 12.37 becomes 12.4.
            if (index == 1) dondurulecekfiyat = Math.Round(fiyat, MidpointRounding.AwayFromZero);
            if (index == 2) dondurulecekfiyat = Math.Round(fiyat, 1, MidpointRounding.AwayFromZero);
            // Id 3 drops the fraction: 12.70 becomes 12 and 3.5 becomes 3.
            if (index == 3) dondurulecekfiyat = Math.Truncate(fiyat);
            return dondurulecekfiyat;
        }
        private void btn_guncelle_iptal_my_Click(object sender, System.EventArgs e)
        {
            GuncellenenListe.Clear();
            GuncellemeListeKontrol();
            ListeDoldur();
        }

        private void btnArttir_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            try
            {


                // An empty list shows an alert instead of changing anything.
                if (genelliste.Count > 0)
                {
                    // A rate that does not parse, or an empty price type selection, throws inside
                    // the try. The empty catch then swallows it, so nothing changes and no message
                    // is shown.
                    double oran = double.Parse(txt_Oran.Text);
                    List<DPV_STOKLAR> list = new List<DPV_STOKLAR>();

                    FiyatTur fiyattur = (FiyatTur)cmbFiyatTur.SelectedItem;
                    // This local index shadows the focused-row field and holds the chosen price
                    // column Id.
                    int index = fiyattur.Id;
                    if (index == 0)
                    {
                        foreach (var items in genelliste)
                        {

                            DPV_STOKLAR item = new DPV_STOKLAR();
                            // The new price is old plus oran percent of old. For Price0 = 100 and
                            // oran 15, it is 100 + 100 × 0.15 = 115, which is then passed through
                            // yuvarla. A null price counts as 0 and stays 0.
                            var newprice = items.Price0.GetValueOrDefault() +
                                (items.Price0.GetValueOrDefault() * (oran / 100));

                            // From here item is the row object already in genelliste, so the new
                            // price is written onto that object, and GuncellenenListe holds the
                            // same reference. Pressing the button again adds the row again; saving
                            // takes the last copy.
                            item = items;
                            item.Price0 = yuvarla(newprice);
                            list.Add(item);
                            GuncellenenListe.Add(item);
                        }
                    }
                    else if (index == 1)
                    {
                        foreach (var items in genelliste)
                        {
                            var item = new DPV_STOKLAR();
                            var newprice = items.Price1.GetValueOrDefault() +
                                (items.Price1.GetValueOrDefault() * (oran / 100));

                            item = items;
                            item.Price1 = yuvarla(newprice);
                            list.Add(item);
                            GuncellenenListe.Add(item);
                        }
                    }
                    else if (index == 2)
                    {
                        foreach (var items in genelliste)
                        {
                            var item = new DPV_STOKLAR();
                            var newprice = items.Price2.GetValueOrDefault() +
                                (items.Price2.GetValueOrDefault() * (oran / 100));

                            item = items;
                            item.Price2 = yuvarla(newprice);
                            list.Add(item);
                            GuncellenenListe.Add(item);
                        }
                    }
                    else if (index == 3)
                    {
                        foreach (var items in genelliste)
                        {
                            var item = new DPV_STOKLAR();
                            var newprice = items.Price3.GetValueOrDefault() +
                                (items.Price3.GetValueOrDefault() * (oran / 100));

                            item = items;
                            item.Price3 = yuvarla(newprice);
                            list.Add(item);
                            GuncellenenListe.Add(item);
                        }
                    }
                    else if (index == 4)
                    {
                        foreach (var items in genelliste)
                        {
                            var item = new DPV_STOKLAR();
                            var newprice = items.Price4.GetValueOrDefault() +
                                (items.Price4.GetValueOrDefault() * (oran / 100));

                            item = items;
                            item.Price4 = yuvarla(newprice);
                            list.Add(item);
                            GuncellenenListe.Add(item);
                        }
                    }


                    // list holds the same objects in the same order as genelliste. The old list is
                    // cleared and the grid is rebound to the new one so that it shows the changed
                    // prices.
                    genelliste.Clear();
                    genelliste = list;
                    grid.ItemsSource = genelliste;
                    grid.RefreshData();

                    GuncellemeListeKontrol();
                }
                else
                {
                    JalmevexMessageBox.Alert("Ürün Bulunamadı");
                }
            }
            catch { }
        }

        private void btnEksilt_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            try
            {

                if (genelliste.Count > 0)
                {
                    // The same parse and selection rules as the increase button apply, and
                    // failures are swallowed silently in the same way.
                    double oran = double.Parse(txt_Oran.Text);
                    List<DPV_STOKLAR> list = new List<DPV_STOKLAR>();

                    FiyatTur fiyattur = (FiyatTur)cmbFiyatTur.SelectedItem;
                    int index = fiyattur.Id;
                    if (index == 0)
                    {
                        foreach (var items in genelliste)
                        {
                            DPV_STOKLAR item = new DPV_STOKLAR();
                            // The new price is old minus oran percent of old. For 19.99 at 12.5 it
                            // is 19.99 − 2.49875 = 17.49125, which becomes 17 with rounding Id 1,
                            // 17.5 with Id 2 and 17 with Id 3.
                            var newprice = items.Price0.GetValueOrDefault() -
                                (items.Price0.GetValueOrDefault() * (oran / 100));

                            // As in the increase button, the change is written onto the bound row
                            // object itself, and every press queues that row once more.
                            item = items;
                            item.Price0 = yuvarla(newprice);
                            list.Add(item);
                            GuncellenenListe.Add(item);
                        }
                    }
                    if (index == 1)
                    {
                        foreach (var items in genelliste)
                        {
                            DPV_STOKLAR item = new DPV_STOKLAR();
                            var newprice = items.Price1.GetValueOrDefault() -
                                (items.Price1.GetValueOrDefault() * (oran / 100));

                            item = items;
                            item.Price1 = yuvarla(newprice);
                            list.Add(item);
                            GuncellenenListe.Add(item);
                        }
                    }
                    else if (index == 2)
                    {
                        foreach (var items in genelliste)
                        {
                            DPV_STOKLAR item = new DPV_STOKLAR();
                            var newprice = items.Price2.GetValueOrDefault() -
                                (items.Price2.GetValueOrDefault() * (oran / 100));

                            item = items;
                            item.Price2 = yuvarla(newprice);
                            list.Add(item);
                            GuncellenenListe.Add(item);
                        }
                    }
                    else if (index == 3)
                    {
                        foreach (var items in genelliste)
                        {
                            DPV_STOKLAR item = new DPV_STOKLAR();
                            var newprice = items.Price3.GetValueOrDefault() -
                                (items.Price3.GetValueOrDefault() * (oran / 100));

                            item = items;
                            item.Price3 = yuvarla(newprice);
                            list.Add(item);
                            GuncellenenListe.Add(item);
                        }
                    }
                    else if (index == 4)
                    {
                        foreach (var items in genelliste)
                        {
                            DPV_STOKLAR item = new DPV_STOKLAR();
                            var newprice = items.Price4.GetValueOrDefault() -
                                (items.Price4.GetValueOrDefault() * (oran / 100));

                            item = items;
                            item.Price4 = yuvarla(newprice);
                            list.Add(item);
                            GuncellenenListe.Add(item);
                        }
                    }


                    // The grid is rebound to the list of the same, now changed, objects.
                    genelliste.Clear();
                    genelliste = list;
                    grid.ItemsSource = genelliste;
                    grid.RefreshData();

                    GuncellemeListeKontrol();
                }
                else
                {
                    JalmevexMessageBox.Alert("Ürün Bulunamadı");
                }
            }
            catch { }
        }

        private void btn_filtrele_my_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            ListeDoldur();
        }
        private void MenuItem_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            SaveGridLayoutAsync();
        }

        

        private void LoadGridLayoutAsync()
        {
            // The relative file name resolves against the process's current directory, so the
            // saved layout belongs to wherever the application was started.
            var filename = "topluFiyatGuncelle.xml";
            if (File.Exists(filename))
            {
                // The "GridLayout" application name has to match the one used when the layout was
                // serialized, or the stored settings are not applied.
                DXSerializer.Deserialize(grid, filename, "GridLayout", null);
            }
        }
        private void SaveGridLayoutAsync()
        {
            var filename = "topluFiyatGuncelle.xml";

            // Any existing layout file is overwritten with the grid's current columns, order and
            // sizes.
            DXSerializer.Serialize(grid, filename, "GridLayout", null);
        }

        private void MenuItem_Click_1(object sender, RoutedEventArgs e)
        {
            // This menu item toggles. If a layout file exists it is deleted, so the default layout
            // applies the next time the page loads; otherwise the current layout is saved.
            var filename = "topluFiyatGuncelle.xml";
            if (File.Exists(filename))
            {
                try
                {
                    File.Delete(filename);
                }
                catch (Exception ex)
                {
                    // A failed delete only shows the error message, and the existing file stays in
                    // place.
                    MessageBox.Show($"Dosya silinirken hata oluştu: {ex.Message}", "Hata", MessageBoxButton.OK, MessageBoxImage.Error);
                }
            }
            else
            {
                DXSerializer.Serialize(grid, filename, "GridLayout", null);
            }
        }

        /// <summary>
        /// A plain Id and name pair used as the item type for both combo boxes; the handlers read
        /// Id to choose a price column or a rounding mode.
        /// </summary>
        public class FiyatTur
        {
            public int Id { get; set; }
            public string Adi { get; set; }
        }
    }
}
