/*
 * Shows stock cards in a DevExpress grid, where each row's checkbox marks whether the stock is in
 * the restaurant products table, and shows a side panel with one button per restaurant product. On
 * load, ListeDoldur reads stocks on a background task, marks each row by matching STOCKREF against
 * the restaurant entries, restores any saved grid layout and binds the grid. LoadRestoranUrunleri
 * builds the panel. Checking a row adds an entry, while unchecking a row or pressing a panel ✕
 * deletes one, and each of these rebuilds the panel. Toolbar handlers open modal JalmevexPopup
 * dialogs, print shelf labels, export to Excel and save or delete the layout file. In popup mode,
 * a chosen stock is handed back to the hosting popup window.
 */
using ClosedXML.Excel;
using DevExpress.Data;
using DevExpress.Mvvm;
using DevExpress.Mvvm.Native;
using DevExpress.Utils;
using DevExpress.Xpf.Bars;
using DevExpress.Xpf.Data;
using DevExpress.Xpf.Grid;
using DevExpress.Xpf.LayoutControl;
using ObroBex.BLL;
using ObroBex.DAL.Models;
using ObroBex.Report;
using ObroBex.Wpf.Classes;
using Microsoft.Win32;
using Newtonsoft.Json.Linq;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Documents;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Media.Animation;
using DevExpress.Xpf.Core.Serialization;
using System.IO;
using System.Threading.Tasks;
using System.Windows.Threading;

namespace ObroBex.Wpf.Pages
{
    /// <summary>
    /// RestoranUrunleriPage.xaml etkileşim mantığı
    /// </summary>
    public partial class RestoranUrunleriPage : UserControl
    {
        /// <summary>
        /// Host window, set in UserControl_Loaded only when isPopup is true; btn_sec and the
        /// double-click handler write the chosen stock into it and close it.
        /// </summary>
        JalmevexPopup popup;

        public RestoranUrunleriPage()
        {
            this.InitializeComponent();
        }

        /// <summary>
        /// Last stock picked by a row click or double-click; Duzelt falls back to it when the
        /// filtered grid does not hold exactly one row.
        /// </summary>
        ObroBex.DAL.Models.DPV_STOKLAR seciliStok { get; set; }

        /// <summary>
        /// Row models bound to the grid; ListeDoldur and ListeDoldur2 replace the whole list
        /// instead of editing it, and the select-all handlers flip flags on it in place.
        /// </summary>
        List<StokListesiTemp> genelliste = new List<StokListesiTemp>();
        /// <summary>
        /// Row handle focused after each ListeDoldur reload.
        /// </summary>
        int index;
        /// <summary>
        /// Filter value for the stock view's ACTIVE column in both list loaders.
        /// </summary>
        bool aktif_stoklari_goster = true;
        /// <summary>
        /// Chooses between the normal toolbar (islemler_layout) and the picker toolbar
        /// (popup_islem_layout) when the control loads.
        /// </summary>
        private readonly bool isPopup;

        private void btn_barkod_yazdır_my_Click(object sender, EventArgs e)
        {
        }

        private void UserControl_Loaded(object sender, RoutedEventArgs e)
        {
            // Async void, so the grid load continues in the background while the restaurant panel
            // below is built at once.
            ListeDoldur();

            // Restoran ürünlerini yükle
            LoadRestoranUrunleri();

            // Eğer popup modunda ise popup'ı al, değilse null bırak
            if (isPopup)
            {
                // Popup mode requires the host window to be a JalmevexPopup, or this cast throws.
                popup = (Classes.JalmevexPopup)Window.GetWindow(this);
                // In popup mode only the picker toolbar is shown, so the edit and print buttons
                // are hidden.
                islemler_layout.Visibility = Visibility.Collapsed;
                popup_islem_layout.Visibility = Visibility.Visible;
            }
            else
            {
                islemler_layout.Visibility = Visibility.Visible;
                popup_islem_layout.Visibility = Visibility.Collapsed;
            }
        }

        private void UserControl_Unloaded(object sender, RoutedEventArgs e)
        {
        }

        /// <summary>
        /// DevExpress DXSerializer kullanarak Grid layout'unu yükler
        /// </summary>
        private async Task LoadGridLayoutAsync()
        {
            // Relative path, so the layout file is looked up in the process's current working
            // directory.
            string filePath = "barkodlama.xml";
            
            // With no saved layout the grid keeps the column setup from its XAML.
            if (!File.Exists(filePath))
                return;

            // Dosyayı asenkron okuma için Task.Run kullan (DXSerializer.Deserialize sync olduğu için)
            var layoutData = await Task.Run(() =>
            {
                // Dosyayı oku
                return File.ReadAllText(filePath);
            });

            // UI thread'de DXSerializer kullanarak layout'u yükle
            await Application.Current.Dispatcher.InvokeAsync(() =>
            {
                // The grid is a UI object, so deserialization runs through the dispatcher rather
                // than inside the Task.Run above; the layout is read from filePath itself.
                DXSerializer.Deserialize(
                    grid,
                    filePath,
                    "GridLayout",
                    null);
            });
        }

        /// <summary>
        /// DevExpress DXSerializer kullanarak Grid layout'unu kaydeder (Asenkron)
        /// </summary>
        private async Task SaveGridLayoutAsync()
        {
            // Same relative path that LoadGridLayoutAsync and MenuItem_Click_1 use; an existing
            // file is overwritten.
            string filePath = "barkodlama.xml";
            
            // UI thread'de DXSerializer kullanarak layout'u kaydet
            // DXSerializer.Serialize sync metod olduğu için UI thread'de çalıştırıyoruz
            await Application.Current.Dispatcher.InvokeAsync(() =>
            {
                // Writes the grid's current columns, widths and sorting under the "GridLayout"
                // application name, which must match the name used when loading.
                DXSerializer.Serialize(
                    grid,
                    filePath,
                    "GridLayout",
                    null);
            });
        }

        /// <summary>
        /// Full reload: fetches stocks and designs off the UI thread, sets each row's checkmark
        /// from the restaurant table, then binds the grid. Callers do not await it, because it is
        /// async void.
        /// </summary>
        public async void ListeDoldur()
        {
            Genel.LoadingPanelOpen();
            List<DPV_STOKLAR> liste = new List<DPV_STOKLAR>();
            List<DP_TASARIM> tasarim = new List<DP_TASARIM>();
            Genel.LoadingPanelOpen();
            await Task.Factory.StartNew(() =>
            {
                tasarim = new TasarimRepository().GetAll().ToList();
                // The comparison groups as (a.ACTIVE == aktif_stoklari_goster) == true, so the
                // view returns rows whose ACTIVE equals the flag.
                liste = new StoklarViewRepository().GetAll(a => a.ACTIVE == aktif_stoklari_goster == true ? true : false).ToList();
            });
            Genel.LoadingPanelClose();

            genelliste = new List<StokListesiTemp>();

            // Read on the UI thread after the background task, once per reload, so the loop below
            // can match in memory instead of querying per stock.
            List<DP_RESTORAN_URUNLERI> rfListesi = new RestoranUrunleriRepository().GetAll().ToList();

            foreach (DPV_STOKLAR item in liste)
            {
                StokListesiTemp tmp = new StokListesiTemp();

                // A stock is pre-checked when it has at least one restaurant product entry, however
                // many it has.
                List<DP_RESTORAN_URUNLERI> varmi = rfListesi.Where(x => x.STOCKREF == item.Logicalref).ToList();

                // For example, a stock with two entries in rfListesi gives Count 2 and is checked,
                // and a stock with none gives Count 0 and is unchecked.
                if (varmi.Count > 0)
                {
                    tmp.Secili = true;
                }
                else
                {
                    tmp.Secili = false;
                }

                tmp.StokKartiView = item;
                genelliste.Add(tmp);
            }

            // Layout'u yükle (asenkron)
            await LoadGridLayoutAsync();
            
            grid.ItemsSource = genelliste;
            grid.RefreshData();
            // Focus goes back to the handle in index; a handle beyond the filtered row count
            // leaves the grid with no matching row.
            grid.View.FocusedRowHandle = index;
        }

        /// <summary>
        /// Lighter reload used after an edit: it runs synchronously on the UI thread, skips the
        /// layout file and the restaurant table, and leaves every row unchecked.
        /// </summary>
        public async void ListeDoldur2()
        {
            List<DPV_STOKLAR> liste = new List<DPV_STOKLAR>();
            liste = new StoklarViewRepository().GetAll(a => a.ACTIVE == aktif_stoklari_goster == true ? true : false).ToList();
            genelliste = new List<StokListesiTemp>();

            foreach (DPV_STOKLAR item in liste)
            {
                StokListesiTemp tmp = new StokListesiTemp();
                tmp.Secili = false;
                tmp.StokKartiView = item;
                genelliste.Add(tmp);
            }
            grid.ItemsSource = genelliste;

        }

        private void btn_raf_etiketi_yaz_my_Click(object sender, EventArgs e)
        {
        }

        private void btn_excel_kaydet_my_Click(object sender, EventArgs e)
        {
            // The default extension and filter make the dialog return a .xlsx path when the user
            // types a bare name.
            SaveFileDialog sfd = new SaveFileDialog();
            sfd.DefaultExt = ".xlsx";
            sfd.Filter = "Excel documents (.xlsx)|*.xlsx";

            if (sfd.ShowDialog().GetValueOrDefault())
            {
                Genel.LoadingPanelOpen();
                // Exports the grid view as currently shown, with its filtered rows and visible
                // columns, not the whole genelliste.
                table.ExportToXlsx(sfd.FileName);
                Genel.LoadingPanelClose();
            }
        }

        private void btn_Sil_Click(object sender, RoutedEventArgs e)
        {

        }

        /// <summary>
        /// The edit button is enabled only after a row is clicked or double-clicked.
        /// </summary>
        private void btn_Guncelle_Click(object sender, RoutedEventArgs e)
        {
            Duzelt();
        }

        /// <summary>
        /// Opens the stock-card popup with no stock, which means a new card, and reloads the grid
        /// with checkmarks only when the dialog returns true.
        /// </summary>
        public async void Ekle()
        {
            try
            {
                // Dims the page while the modal dialog is open; ShowDialog blocks until it closes,
                // and the next line restores the opacity.
                this.Opacity = 0.9;
                Classes.JalmevexPopup Popup = new Classes.JalmevexPopup(new Popup.StokKartTanimlamaPopup(null, false), true);
                Popup.Baslik = "Stok Kartı Ekle";
                Popup.ShowDialog();

                if (Popup.DialogResult == true)
                {
                    ListeDoldur();
                }
                this.Opacity = 1;
            }
            catch (Exception ex)
            {

            }
        }
        /// <summary>
        /// Chooses which stock to edit and reloads through ListeDoldur2 after a confirmed save.
        /// </summary>
        public async void Duzelt()
        {
            DP_STOKLAR stok = new DP_STOKLAR();

            //seçim liste
            var lst = grid.DataController.GetAllFilteredAndSortedRows().Cast<StokListesiTemp>().ToList();
            // When a filter narrows the grid to one row, that row is edited whatever is selected;
            // for example, a search that leaves one stock edits that stock even if another row was
            // clicked earlier.
            if (lst.Count == 1) 
            {
                int logicalref = lst[0].StokKartiView.Logicalref;
                // The popup edits the DP_STOKLAR table entity, so the view row is resolved back to
                // it by Logicalref.
                stok = new StokKartRepository().FirstOrDefault(a => a.Logicalref == logicalref);
            }
            else
                stok = new StokKartRepository().FirstOrDefault(a => a.Logicalref == seciliStok.Logicalref);

            this.Opacity = 0.9;
            Classes.JalmevexPopup Popup = new Classes.JalmevexPopup(new Popup.StokKartTanimlamaPopup(stok, false), true);
            Popup.Baslik = "Stok Kartı Düzenleme";
            Popup.ShowDialog();

            if (Popup.DialogResult == true)
            {

                // ListeDoldur2 leaves all restaurant checkmarks cleared until the next full
                // ListeDoldur.
                ListeDoldur2();
            }
            this.Opacity = 1;


            this.Opacity = 1;
        }

        private void btn_Ekle_Click(object sender, RoutedEventArgs e)
        {
            Ekle();
        }

        private void clik_MouseDown(object sender, MouseButtonEventArgs e)
        {
            ObroBex.DAL.Models.DPV_STOKLAR temp = new ObroBex.DAL.Models.DPV_STOKLAR();
            // SelectedItem is null when the click lands outside a data row, such as on a header,
            // and the selection is then kept.
            StokListesiTemp dataRow = grid.SelectedItem as StokListesiTemp;
            if (dataRow == null)
                return;
            temp = dataRow.StokKartiView;
            seciliStok = temp;
            btn_Guncelle.IsEnabled = true;
        }


        private void btn_raf_etiketi_yaz_Click(object sender, RoutedEventArgs e)
        {
            // The shelf-label menu is defined as a resource in the XAML and opens anchored to the
            // clicked button.
            var menu = this.FindResource("menu_raf_etiketi") as System.Windows.Controls.ContextMenu;
            menu.PlacementTarget = sender as Button;
            menu.IsOpen = true;
        }

        private void btn_secim_raf_etiketi_yazdir_Click(object sender, RoutedEventArgs e)
        {
            // This prints the stocks in the shelf-label list, not the grid's checkbox state. Each
            // entry is then deleted by ID, and the grid is reloaded.
            var listeEtiket = new RafEtiketListesiRepository().GetAll().ToList();
            List<ObroBex.DAL.Models.DPV_STOKLAR> listeStok = new List<ObroBex.DAL.Models.DPV_STOKLAR>();
            if (listeEtiket.Count > 0)
            {
                foreach (var item in listeEtiket)
                {
                    // One view query per label entry, each looked up by its STOCKREF.
                    var stok = new StoklarViewRepository().GetAll(x => x.Logicalref == item.STOCKREF).FirstOrDefault();
                    listeStok.Add(stok);
                }

            }
            // All collected stocks are printed in one call before any label entry is removed.
            Genel.rafetiketiBas(listeStok);
            foreach (var item in listeEtiket)
            {
                try
                {
                    ObroBex.DAL.Models.DP_RAF_ETIKET_LISTESI tmp = new ObroBex.DAL.Models.DP_RAF_ETIKET_LISTESI();
                    tmp.ID = item.ID;
                    // A new entity carrying only the ID is enough for the repository to delete the
                    // matching row.
                    new RafEtiketListesiRepository().Delete(tmp);
                    // LoadingPanelClose runs once per entry whether or not its delete succeeds; a
                    // failed delete leaves that entry for the next print.
                    Genel.LoadingPanelClose();
                }
                catch
                {
                    Genel.LoadingPanelClose();
                }
            }

            // The reload re-reads the restaurant product list to set the checkmarks.
            ListeDoldur();



        }

        private void btn_tumunu_raf_etiketi_yazdir_Click(object sender, RoutedEventArgs e)
        {
            //seçim liste
            var lst = grid.DataController.GetAllFilteredAndSortedRows().Cast<StokListesiTemp>().ToList();

            List<ObroBex.DAL.Models.DPV_STOKLAR> listeEtiket = new List<ObroBex.DAL.Models.DPV_STOKLAR>();
            foreach (var item in lst)
            {
                // Each visible row is copied field by field into a new DPV_STOKLAR, so the printed
                // list holds separate objects from the grid's rows.
                ObroBex.DAL.Models.DPV_STOKLAR tmp = new ObroBex.DAL.Models.DPV_STOKLAR();
                tmp.Logicalref = item.StokKartiView.Logicalref;
                tmp.ERP_ID = item.StokKartiView.ERP_ID;
                tmp.Code = item.StokKartiView.Code;
                tmp.Name = item.StokKartiView.Name;
                tmp.Name2 = item.StokKartiView.Name2;
                tmp.VAT = item.StokKartiView.VAT;
                tmp.Variantcode = item.StokKartiView.Variantcode;
                tmp.Variantname = item.StokKartiView.Variantname;
                tmp.Group = item.StokKartiView.Group;
                tmp.Specode = item.StokKartiView.Specode;
                tmp.Mark = item.StokKartiView.Mark;
                tmp.AMOUNT = item.StokKartiView.AMOUNT;
                tmp.Unitname = item.StokKartiView.Unitname;
                tmp.Barcode = item.StokKartiView.Barcode;
                tmp.Barcode2 = item.StokKartiView.Barcode2;
                tmp.Price0 = item.StokKartiView.Price0;
                tmp.Price1 = item.StokKartiView.Price1;
                tmp.Price2 = item.StokKartiView.Price2;
                tmp.Price3 = item.StokKartiView.Price3;
                tmp.Price4 = item.StokKartiView.Price4;
                tmp.PRICE_DATE = item.StokKartiView.PRICE_DATE;
                tmp.CONVFACT1 = item.StokKartiView.CONVFACT1;
                tmp.CONVFACT2 = item.StokKartiView.CONVFACT2;
                tmp.VARIANTREF = item.StokKartiView.VARIANTREF;
                tmp.PLU = item.StokKartiView.PLU;
                tmp.EkranSiraNo = item.StokKartiView.EkranSiraNo;
                tmp.UOMREF = item.StokKartiView.UOMREF;
                tmp.USREF = item.StokKartiView.USREF;
                tmp.UINFO1 = item.StokKartiView.UINFO1;
                tmp.UINFO2 = item.StokKartiView.UINFO2;
                tmp.IMAGE = item.StokKartiView.IMAGE;
                tmp.COUNTRYNAME = item.StokKartiView.COUNTRYNAME;
                tmp.NETPRICE = item.StokKartiView.NETPRICE;
                tmp.WEIGHT = item.StokKartiView.WEIGHT;
                tmp.ACTIVE = item.StokKartiView.ACTIVE;
                tmp.Cikan = item.StokKartiView.Cikan;
                tmp.Giren = item.StokKartiView.Giren;
                tmp.Kalan = item.StokKartiView.Kalan;
                tmp.EkBarkod = item.StokKartiView.EkBarkod;
                listeEtiket.Add(tmp);
            }

            Genel.rafetiketiBas(listeEtiket);

        }

        private void btn_barkod_raf_etiketi_yazdir_Click(object sender, RoutedEventArgs e)
        {
            this.Opacity = 0.9;

            // The false argument is passed into the popup's constructor; the dialog result is not
            // checked and the grid is not reloaded afterwards.
            Popup.HizliSatisUrunDuzenlePopup Page = new Popup.HizliSatisUrunDuzenlePopup(false);

            Classes.JalmevexPopup Popup = new Classes.JalmevexPopup(Page, true);
            Popup.Baslik = "Raf Etiketi Yazdır";
            Popup.ShowDialog();
            this.Opacity = 1;
        }

        private void btn_toplu_fiyat_guncelle_Click(object sender, RoutedEventArgs e)
        {
            this.Opacity = 0.9;
            // Opens the bulk price page in a modal popup; prices shown in the grid stay as they
            // were until the next reload.
            TopluFiyatGuncellePage Page = new TopluFiyatGuncellePage();
            Classes.JalmevexPopup Popup = new Classes.JalmevexPopup(Page, true);
            Popup.Baslik = "Toplu Fiyat Güncelle";
            Popup.ShowDialog();
            this.Opacity = 1;
        }

        private void btn_stok_hareketleri_Click(object sender, RoutedEventArgs e)
        {
            DPV_STOKLAR temp = new DPV_STOKLAR();
            StokListesiTemp dataRow = grid.SelectedItem as StokListesiTemp;
            // Null-conditional, so having no selected row skips the popup instead of throwing.
            temp = dataRow?.StokKartiView;

            if (temp != null)
            {
                this.Opacity = 0.9;
                // The selected view row is passed straight into the stock movements popup; the
                // grid is reloaded only if the dialog returns true.
                Classes.JalmevexPopup Popup = new Classes.JalmevexPopup(new Popup.StokHareketleriPopup(temp,true), true);
                Popup.Baslik = "Stok Hareketleri";
                Popup.ShowDialog();

                if (Popup.DialogResult == true)
                {
                    ListeDoldur();
                }
                this.Opacity = 1;
            }
        }

        private void btn_sec_Click(object sender, RoutedEventArgs e)
        {
            ObroBex.DAL.Models.DPV_STOKLAR temp = new ObroBex.DAL.Models.DPV_STOKLAR();
            StokListesiTemp dataRow = grid.SelectedItem as StokListesiTemp;
            // btn_sec is only visible in popup mode.
            if (dataRow == null)
                return;
            temp = dataRow.StokKartiView;
            seciliStok = temp;

            // Hands the stock to the host popup, and DialogResult true tells the code that opened
            // the popup that a stock was chosen.
            popup.SeciliStok = seciliStok;
            popup.DialogResult = true;
            popup.Close();
        }

        /// <summary>
        /// Double-click selects the row like a click; in popup mode it also returns the stock and
        /// closes the window, like btn_sec.
        /// </summary>
        private void grid_MouseDoubleClick_1(object sender, MouseButtonEventArgs e)
        {
            ObroBex.DAL.Models.DPV_STOKLAR temp = new ObroBex.DAL.Models.DPV_STOKLAR();
            StokListesiTemp dataRow = grid.SelectedItem as StokListesiTemp;
            if (dataRow == null)
                return;
            temp = dataRow.StokKartiView;
            seciliStok = temp;
            btn_Guncelle.IsEnabled = true;
            
            if (isPopup)
            {
                popup.SeciliStok = seciliStok;
                popup.DialogResult = true;
                popup.Close();
            }
        }


        /// <summary>
        /// Grid row wrapper that pairs a stock view row with its checkbox state; Secili says
        /// whether the stock has a restaurant product entry.
        /// </summary>
        public class StokListesiTemp
        {

            public DPV_STOKLAR StokKartiView { get; set; }
            public bool Secili { get; set; } = false;

        }

        private void btn_stok_esitle_erp_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                Genel.LoadingPanelOpen();
                // The ERP stock sync runs on the UI thread, so the window is unresponsive until it
                // returns.
                new OperasyonERP().stoklari_getir_ERP();
                Genel.LoadingPanelClose();
                JalmevexMessageBox.Information("İşlem Tamamlandı.");
                ListeDoldur();
            }
            catch (Exception ex)
            {
                Genel.LoadingPanelClose();

                // ex is concatenated as a whole, so the alert shows the exception's full text,
                // including its stack trace.
                JalmevexMessageBox.Alert("İşlem sırasında bir hata oluştu." + ex);
            }
        }

        private void chb_Aktif_Click(object sender, RoutedEventArgs e)
        {
            // Reloads with the current aktif_stoklari_goster value, which this handler leaves
            // unchanged.
            ListeDoldur();
        }

        private void chbTumunuSec_Unchecked(object sender, RoutedEventArgs e)
        {
            // Only the in-memory flags change here; no repository call is made, so the restaurant
            // table and the side panel stay as they were.
            foreach (var item in genelliste)
            {
                item.Secili = false;
            }
            grid.RefreshData();
        }

        private void chbTumunuSec_Checked(object sender, RoutedEventArgs e)
        {
            foreach (var item in genelliste)
            {
                item.Secili = true;
            }
            grid.RefreshData();
        }

        private void chbItem_Checked(object sender, RoutedEventArgs e)
        {
            // Acts on the grid's selected row, not on the row whose checkbox raised the event, so
            // it depends on the clicked row also being the selected one.
            var urun = (StokListesiTemp)grid.SelectedItem;
            if (urun != null)
            {
                try
                {
                    // Seçili row'un StokKartiView'ini al
                    var stokKarti = new StokKartRepository().GetAll(x => x.Logicalref == urun.StokKartiView.Logicalref).FirstOrDefault();
                    if (stokKarti != null)
                    {
                        AddToRestoranUrunleri(stokKarti);
                    }
                }
                catch (Exception ex)
                {
                    MessageBox.Show($"Ürün eklenirken hata oluştu: {ex.Message}", "Hata", MessageBoxButton.OK, MessageBoxImage.Error);
                }
            }
        }

        private void chbItem_Unchecked(object sender, RoutedEventArgs e)
        {
            var urun = (StokListesiTemp)grid.SelectedItem;
            if (urun != null)
            {
                try
                {
                    // Seçili row'un StokKartiView'ini al
                    var restoranUrun = new RestoranUrunleriRepository().GetAll(x => x.STOCKREF == urun.StokKartiView.Logicalref).FirstOrDefault();
                    if (restoranUrun != null)
                    {
                        var repo = new RestoranUrunleriRepository();
                        repo.Delete(restoranUrun);
                        // Only the side panel is rebuilt; the grid rows are not reloaded.
                        LoadRestoranUrunleri();
                    }
                }
                catch (Exception ex)
                {
                    MessageBox.Show($"Ürün kaldırılırken hata oluştu: {ex.Message}", "Hata", MessageBoxButton.OK, MessageBoxImage.Error);
                }
            }
        }

        /// <summary>
        /// Kaydet butonu - Grid layout'unu XML dosyasına asenkron olarak kaydeder
        /// </summary>
        private async void MenuItem_Click(object sender, RoutedEventArgs e)
        {
            // Async void event handler; the awaited save stores the layout that ListeDoldur
            // applies on the next load.
            await SaveGridLayoutAsync();
        }

        /// <summary>
        /// Dosyayı sil butonu - barkodlama.xml dosyasını siler, dosya yoksa Grid layout'unu kaydeder
        /// </summary>
        private void MenuItem_Click_1(object sender, RoutedEventArgs e)
        {
            // Works as a toggle on one file: if the layout file exists it is deleted, so the next
            // load uses the XAML columns; if not, the current layout is saved.
            string filePath = "barkodlama.xml";
            if (File.Exists(filePath))
            {
                try
                {
                    File.Delete(filePath);
                }
                catch (Exception ex)
                {
                    MessageBox.Show($"Dosya silinirken hata oluştu: {ex.Message}", "Hata", MessageBoxButton.OK, MessageBoxImage.Error);
                }
            }
            else
            {
                // Synchronous save on the UI thread, with the same "GridLayout" name that
                // LoadGridLayoutAsync reads.
                DXSerializer.Serialize(
                    grid,
                    filePath,
                    "GridLayout",
                    null);
            }
        }

        #region Restoran Ürünleri İşlemleri

        /// <summary>
        /// Rebuilds the side panel from scratch, with one button per restaurant entry whose stock
        /// card still exists; entries with no matching card are skipped without a message.
        /// </summary>
        private void LoadRestoranUrunleri()
        {
            try
            {
                // Mevcut butonları temizle
                RestoranUrunleriPanel.Children.Clear();

                var restoranUrunleri = new RestoranUrunleriRepository().GetAll().ToList();
                
                foreach (var urun in restoranUrunleri)
                {
                    // One stock-card query per restaurant entry, each looked up by STOCKREF.
                    var stokKarti = new StokKartRepository().GetAll(x => x.Logicalref == urun.STOCKREF).FirstOrDefault();
                    if (stokKarti != null)
                    {
                        CreateRestoranUrunButton(stokKarti, urun);
                    }
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show($"Restoran ürünleri yüklenirken hata oluştu: {ex.Message}", "Hata", MessageBoxButton.OK, MessageBoxImage.Error);
            }
        }

        /// <summary>
        /// Builds one product button holding the stock name and a nested ✕ button; both carry the
        /// restaurant entry in Tag, but only the ✕ has a Click handler.
        /// </summary>
        private void CreateRestoranUrunButton(DP_STOKLAR stokKarti, DP_RESTORAN_URUNLERI restoranUrun)
        {
            // Kaldırma butonu
            var removeButton = new Button
            {
                Content = "✕",
                Width = 20,
                Height = 20,
                FontSize = 10,
                Background = Brushes.Red,
                Foreground = Brushes.White,
                BorderThickness = new Thickness(0),
                Margin = new Thickness(2),
                Tag = restoranUrun
            };
            // The handler reads the entry to delete back from this button's Tag.
            removeButton.Click += RemoveFromRestoranUrunleri_Click;

            // Ürün butonu
            var urunButton = new Button
            {
                Content = new StackPanel
                {
                    Orientation = System.Windows.Controls.Orientation.Horizontal,
                    Children =
                    {
                        new TextBlock
                        {
                            // The text block has a fixed width of 120 and wraps, so long names
                            // grow the button taller rather than wider.
                            Text = stokKarti.Name,
                            FontSize = 12,
                            FontWeight = System.Windows.FontWeights.Normal,
                            Foreground = Brushes.Black,
                            TextWrapping = System.Windows.TextWrapping.Wrap,
                            Width = 120,
                            Margin = new Thickness(5, 2, 5, 2)
                        },
                        removeButton
                    }
                },
                Background = Brushes.LightBlue,
                BorderThickness = new Thickness(1),
                BorderBrush = Brushes.Gray,
                Margin = new Thickness(2),
                Padding = new Thickness(0),
                Tag = restoranUrun
            };

            // Panel'e ekle
            RestoranUrunleriPanel.Children.Add(urunButton);
        }

        /// <summary>
        /// Deletes the entry stored in the ✕ button's Tag and rebuilds the panel; the grid's
        /// checkmarks are not refreshed, so the row stays checked until ListeDoldur runs.
        /// </summary>
        private void RemoveFromRestoranUrunleri_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                var button = sender as Button;
                // The as-casts yield null for a sender that is not a Button or a Tag that is not
                // an entry; a non-Button sender throws on .Tag and ends in the catch below.
                var restoranUrun = button.Tag as DP_RESTORAN_URUNLERI;
                
                if (restoranUrun != null)
                {
                    var repo = new RestoranUrunleriRepository();
                    repo.Delete(restoranUrun);
                    
                    // Listeyi yenile
                    LoadRestoranUrunleri();
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show($"Ürün kaldırılırken hata oluştu: {ex.Message}", "Hata", MessageBoxButton.OK, MessageBoxImage.Error);
            }
        }

        /// <summary>
        /// Adds a restaurant entry for the stock unless one with the same STOCKREF already exists,
        /// then rebuilds the side panel.
        /// </summary>
        private void AddToRestoranUrunleri(DP_STOKLAR stokKarti)
        {
            try
            {
                // Aynı ürün zaten ekli mi kontrol et
                var mevcutUrun = new RestoranUrunleriRepository().GetAll(x => x.STOCKREF == stokKarti.Logicalref).FirstOrDefault();
                // A duplicate adds nothing and shows an information message, so checking an
                // already listed stock leaves the table unchanged.
                if (mevcutUrun == null)
                {
                    // Yeni restoran ürünü oluştur
                    var yeniRestoranUrun = new DP_RESTORAN_URUNLERI
                    {
                        STOCKREF = stokKarti.Logicalref,
                        DATE_ = DateTime.Now,
                        ACTIVE = true
                    };

                    var repo = new RestoranUrunleriRepository();
                    // New entries are stamped with the local time and saved as active.
                    repo.Add(yeniRestoranUrun);
                    
                    // Listeyi yenile
                    LoadRestoranUrunleri();
                }
                else
                {
                    MessageBox.Show("Bu ürün zaten restoran ürünleri listesinde bulunmaktadır.", "Bilgi", MessageBoxButton.OK, MessageBoxImage.Information);
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show($"Ürün eklenirken hata oluştu: {ex.Message}", "Hata", MessageBoxButton.OK, MessageBoxImage.Error);
            }
        }

        #endregion
    }

}
