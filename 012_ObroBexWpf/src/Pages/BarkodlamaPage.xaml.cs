/*
 * Shows the stock list in a DevExpress grid so the user can print product barcodes and shelf
 * labels, and, outside popup mode, manage stock cards. Rows are wrapped in StokListesiTemp, and
 * the Secili check mark mirrors a stored shelf-label list (RafEtiketListesiRepository). Checking a
 * row adds an entry to that list, unchecking removes it, and both print actions delete the entries
 * they printed before reloading the grid. When hosted in a JalmevexPopup, selecting or
 * double-clicking a row hands the stock back through the popup's SeciliStok and closes it. The
 * grid's column layout can be saved to, restored from or reset through barkodlama.xml.
 */
using DevExpress.Xpf.Core;
using ObroBex.BLL;
using ObroBex.DAL.Dto;
using ObroBex.DAL.Models;
using ObroBex.Report;
using ObroBex.Wpf.Classes;
using ObroBex.Wpf.Popup;
using Microsoft.Win32;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using Application = System.Windows.Application;
using MessageBox = System.Windows.MessageBox;
using Window = System.Windows.Window;

namespace ObroBex.Wpf.Pages
{
    /// <summary>
    /// Interaction logic for BarkodlamaPage.xaml
    /// </summary>
    public partial class BarkodlamaPage : UserControl
    {
        /// <summary>
        /// Host window, set in UserControl_Loaded only in popup mode; btn_sec_Click and
        /// grid_MouseDoubleClick_1 write the chosen stock into it and close it.
        /// </summary>
        private JalmevexPopup popup;
        /// <summary>
        /// Row handle that ListeDoldur focuses after rebinding the grid.
        /// </summary>
        private int index;
        /// <summary>
        /// Chooses between the normal toolbar and the select-and-return toolbar when the control
        /// loads.
        /// </summary>
        private readonly bool isPopup;
        public BarkodlamaPage(bool isPopup)
        {
            InitializeComponent();
            // In independent-use mode the add, update, delete, bulk price and stock-movement
            // buttons are hidden, leaving ERP stock sync. In every other mode only the ERP sync
            // button is hidden.
            if (Genel.AYARLAR.BAGIMSIZ_KULLANIM == true) // Bağımsız Kullanım ise : sadece stok esitle
            {
                btn_Ekle.Visibility = Visibility.Collapsed;
                btn_Guncelle.Visibility = Visibility.Collapsed;
                btn_Sil.Visibility = Visibility.Collapsed;
                btn_toplu_fiyat_guncelle.Visibility = Visibility.Collapsed;
                btn_stok_hareketleri.Visibility = Visibility.Collapsed;
            }
            else
            {
                btn_stok_esitle_erp.Visibility = Visibility.Collapsed;
            }
            this.isPopup = isPopup;
        }

        private void btn_barkod_yazdır_my_Click(object sender, EventArgs e)
        {
            List<DPV_STOKLAR> list = new List<DPV_STOKLAR>();
            // Stops before reading the queue when the terminal has no default barcode printer, so
            // nothing is printed or removed.
            if (string.IsNullOrEmpty(Genel.TerminalAyar.ONDEGER_BARKOD_YAZICI))
            {
                JalmevexMessageBox.Alert("Ön Tanımlı Barkod Yazıcı Tanımlı Değil");
                return;
            }

            // Prints one barcode label per entry in the stored shelf-label list, which holds the
            // rows the user has checked.
            List<DP_RAF_ETIKET_LISTESI> liste = new RafEtiketListesiRepository().GetAll().ToList<DP_RAF_ETIKET_LISTESI>();
            List<DPV_STOKLAR> stklar = new List<DPV_STOKLAR>();
            foreach (var item in liste)
            {
                // Runs one view query per queued entry to get the current name, prices and barcode
                // of that stock.
                var stok = new StoklarViewRepository().GetAll(x => x.Logicalref == item.STOCKREF).FirstOrDefault();
                if (!stok.PRICE_DATE.HasValue)
                {
                    // A stock with no price date gets January 1 of the current year, so the label
                    // always has a date to print.
                    var year = DateTime.Now.Year;
                    DateTime theDate = new DateTime(year, 1, 1);
                    stok.PRICE_DATE = theDate;
                }
                // Names pass through Genel.ReplaceTurksihEnglishCharacter and each price is
                // formatted with two decimals, so 7.5 becomes the text 7.50. The copy count is
                // passed on as the raw text of txt_Printer_Adet.
                BarkodTanimlariDto barkodDto = new BarkodTanimlariDto
                {
                    Name = Genel.ReplaceTurksihEnglishCharacter(stok.Name),
                    Name2 = Genel.ReplaceTurksihEnglishCharacter(stok.Name2 ?? ""),
                    Code = stok.Code,
                    Barcode = stok.Barcode,
                    VAT = stok.VAT.ToString(),
                    Price1 = Convert.ToDecimal(stok.Price1.Value.ToString("0.00")).ToString(),
                    Price2 = Convert.ToDecimal(stok.Price2.Value.ToString("0.00")).ToString(),
                    Price3 = Convert.ToDecimal(stok.Price3.Value.ToString("0.00")).ToString(),
                    Price4 = Convert.ToDecimal(stok.Price4.Value.ToString("0.00")).ToString(),
                    Group = stok.Group,
                    Mark = stok.Mark,
                    Specode = stok.Specode,
                    Unitname = stok.Unitname,
                    Mensei = stok.COUNTRYNAME,
                    FiyatSonDegisimTarihi = stok.PRICE_DATE.Value.ToShortDateString(),
                    Amount = txt_Printer_Adet.Text

                };
                // Uses the label design chosen in ComboPrinterFormat.
                Genel.UrunFormatliBarkodYazdir(Genel.TerminalAyar.ONDEGER_BARKOD_YAZICI, (DP_TASARIM)ComboPrinterFormat.SelectedItem, barkodDto);
                DP_RAF_ETIKET_LISTESI etke = new DP_RAF_ETIKET_LISTESI();
                etke.ID = item.ID;
                // Deletes the queue entry by ID alone after printing, so the same stock is not
                // printed again on the next run.
                new RafEtiketListesiRepository().Delete(etke);
                Genel.LoadingPanelClose();
            }
            // Reloading rebuilds Secili from the now smaller queue, so the printed rows lose their
            // check marks.
            ListeDoldur();
        }

        private void UserControl_Loaded(object sender, RoutedEventArgs e)
        {

            ListeDoldur();
            // In popup mode the normal action bar is hidden and the select bar is shown. Outside
            // popup mode the reverse happens.
            if (isPopup)
            {
                popup = Window.GetWindow(this) as JalmevexPopup;
                islemler_layout.Visibility = Visibility.Hidden;
                popup_islem_layout.Visibility = Visibility.Visible;
            }
            else
            {
                islemler_layout.Visibility = Visibility.Visible;
                popup_islem_layout.Visibility = Visibility.Hidden;
            }
        }
      

        /// <summary>
        /// Restores the saved grid layout from barkodlama.xml, a path relative to the working
        /// directory, and does nothing when the file does not exist.
        /// </summary>
        private async Task LoadGridLayoutAsync()
        {
            string filePath = "barkodlama.xml";
            if (File.Exists(filePath))
            {
                // Arka planda veri okuma
                string layoutData = await Task.Run(() => File.ReadAllText(filePath));
                // UI iş parçacığında deserialize işlemi
                await Application.Current.Dispatcher.InvokeAsync(() =>
                {
                    // DXSerializer touches the grid, so the call is marshalled onto the UI
                    // dispatcher. It reads the layout from the file path.
                    DevExpress.Xpf.Core.Serialization.DXSerializer.Deserialize(this.grid, filePath, "GridLayout",null);
                });
            }
        }

        /// <summary>
        /// Writes the grid's current layout to the same barkodlama.xml that LoadGridLayoutAsync
        /// reads.
        /// </summary>
        private async Task SaveGridLayoutAsync()
        {
            string filePath = "barkodlama.xml";
          
                // UI iş parçacığında serialize işlemi
                await Application.Current.Dispatcher.InvokeAsync(() =>
                {
                    DevExpress.Xpf.Core.Serialization.DXSerializer.Serialize(this.grid, filePath, "GridLayout", null);
                });
        }
       
        /// <summary>
        /// Full reload. Designs and stocks are fetched on a background task while the loading panel
        /// shows. Each stock is then wrapped and checked when the shelf-label queue holds its
        /// Logicalref. The saved layout is restored before the rows are bound.
        /// </summary>
        public async void ListeDoldur()
        {
            List<DPV_STOKLAR> liste = new List<DPV_STOKLAR>();
            List<DP_TASARIM> tasarim = new List<DP_TASARIM>();
            Genel.LoadingPanelOpen();
            await Task.Factory.StartNew(() =>
            {
                tasarim = new TasarimRepository().GetAll().ToList();
                // Keeps only stocks whose ACTIVE value equals aktif_stoklari_goster, so unticking
                // the Active box lists inactive stocks instead of all stocks.
                liste = new StoklarViewRepository().GetAll(a=>a.ACTIVE== aktif_stoklari_goster==true?true:false).ToList();
            });
            Genel.LoadingPanelClose();
            genelliste = new List<StokListesiTemp>();
            List<DP_RAF_ETIKET_LISTESI> rfListesi = new RafEtiketListesiRepository().GetAll().ToList();
            foreach (var item in liste)
            {
                StokListesiTemp tmp = new StokListesiTemp();
                // A stock queued twice still yields a single checked row.
                var varmi = rfListesi.Where(x => x.STOCKREF == item.Logicalref).ToList();
                if (varmi.Count > 0)
                {
                    tmp.Secili = true;
                }
                else
                {
                    tmp.Secili = false;
                }
                tmp.StokKartiView = item;
                this.genelliste.Add(tmp);
            }
            ComboPrinterFormat.ItemsSource = tasarim;
            await LoadGridLayoutAsync();
            this.grid.ItemsSource = genelliste;
            this.grid.RefreshData();
            // Refocuses the row stored in index after rebinding.
            this.grid.View.FocusedRowHandle = this.index;
        }
        /// <summary>
        /// Lighter reload used after editing a card. It runs on the calling thread, leaves the
        /// layout and design list untouched, and starts every row unchecked whatever the
        /// shelf-label queue holds.
        /// </summary>
        public async void ListeDoldur2()
        {
            List<DPV_STOKLAR> liste = new List<DPV_STOKLAR>();
            liste = new StoklarViewRepository().GetAll(a => a.ACTIVE == aktif_stoklari_goster == true ? true : false).ToList();
            genelliste = new List<StokListesiTemp>();
            foreach (var item in liste)
            {
                StokListesiTemp tmp = new StokListesiTemp();
                tmp.Secili = false;
                tmp.StokKartiView = item;
                this.genelliste.Add(tmp);
            }
            this.grid.ItemsSource = genelliste;
            this.grid.RefreshData();
        }

        private void btn_raf_etiketi_yaz_my_Click(object sender, EventArgs e)
        {
        }
        private void btn_excel_kaydet_my_Click(object sender, EventArgs e)
        {
            // Exports the grid view's visible rows to an .xlsx file the user picks. Cancelling the
            // dialog exports nothing.
            SaveFileDialog sfd = new SaveFileDialog();
            sfd.DefaultExt = ".xlsx";
            sfd.Filter = "Excel documents (.xlsx)|*.xlsx";
            if (sfd.ShowDialog() == true)
            {
                Genel.LoadingPanelOpen();
                table.ExportToXlsx(sfd.FileName);
                Genel.LoadingPanelClose();
            }
        }
        private void btn_Sil_Click(object sender, RoutedEventArgs e)
        {
            DPV_STOKLAR stok = new DPV_STOKLAR();
            StokListesiTemp seciliStok = this.grid.SelectedItem as StokListesiTemp;
            stok = seciliStok?.StokKartiView;
            // Does nothing when no row is selected.
            if (stok != null)
            {
                var result = JalmevexMessageBox.Confirm("Stok Kartını Silmek İstiyormusunuz?");
                if (result == true)
                {
                    var fisler = new FisHareketleriViewRepository().GetAll(x => x.STOCKREF == stok.Logicalref).ToList();
                    // A stock card is deleted only when no receipt movement row references its
                    // Logicalref. Otherwise the user is told why it stays.
                    if (fisler.Count == 0)
                    {
                        var urun = new StokKartRepository().GetAll(x => x.Logicalref == stok.Logicalref).FirstOrDefault();
                        new StokKartRepository().Delete(urun);
                        ListeDoldur();
                    }
                    else
                        MessageBox.Show("Stok Fiş hareketi olduğu için silemezsiniz.");
                }
            }
        }

        private void btn_Guncelle_Click(object sender, RoutedEventArgs e)
        {
            Duzelt();
        }

        /// <summary>
        /// Opens an empty stock-card form in a modal popup while dimming this page, and reloads the
        /// list only when the form closes with a true DialogResult.
        /// </summary>
        public async void Ekle()
        {
            try
            {
                this.Opacity = 0.9;
                JalmevexPopup Popup = new JalmevexPopup(new StokKartTanimlamaPopup(null, false), true);
                Popup.Baslik = "Stok Kartı Ekle";
                Popup.ShowDialog();
                var result = Popup.DialogResult;
                if (result == true)
                {
                    ListeDoldur();
                }

                this.Opacity = 1;
            }
            catch (Exception ex)
            {

            }
        }

        public async void Duzelt()
        {
            DP_STOKLAR stok = new DP_STOKLAR();
            // Picks the card to edit: the only row left when the filter leaves exactly one,
            // otherwise seciliStok, which clicking, double-clicking or choosing a row sets.
            var lst = this.grid.DataController.GetAllFilteredAndSortedRows().Cast<StokListesiTemp>().ToList();
            // Captured before the dialog so the same row can be focused again after ListeDoldur2
            // rebinds the grid.
            int currentRowHandle = grid.View.FocusedRowHandle;
            if (lst.Count == 1)
            {
                var logicalref = lst[0].StokKartiView.Logicalref;

                stok = new StokKartRepository().FirstOrDefault(a => a.Logicalref == logicalref);
            }
            else
                stok = new StokKartRepository().FirstOrDefault(a => a.Logicalref == seciliStok.Logicalref);

            this.Opacity = 0.9;
            JalmevexPopup Popup = new JalmevexPopup(new StokKartTanimlamaPopup(stok, false), true);
            Popup.Baslik = "Stok Kartı Düzenleme";
            Popup.ShowDialog();
            var result = Popup.DialogResult;
            if (result == true)
            {
                ListeDoldur2();
                grid.View.FocusedRowHandle = currentRowHandle;
            }


            this.Opacity = 1;
        }

        private void btn_Ekle_Click(object sender, RoutedEventArgs e)
        {
            Ekle();
        }
        /// <summary>
        /// Last stock picked by clik_MouseDown, btn_sec_Click or grid_MouseDoubleClick_1. Duzelt
        /// edits it and the popup receives it.
        /// </summary>
        DPV_STOKLAR seciliStok { get; set; }
        /// <summary>
        /// Backing list bound to the grid. The select-all handlers change its Secili flags in
        /// place.
        /// </summary>
        List<StokListesiTemp> genelliste = new List<StokListesiTemp>();
        /// <summary>
        /// Filter value for the ACTIVE column, driven by chb_Aktif.
        /// </summary>
        bool aktif_stoklari_goster = true;
        /// <summary>
        /// Grid row wrapper that pairs a stock view row with its check state. Secili starts from
        /// the shelf-label queue in ListeDoldur.
        /// </summary>
        public class StokListesiTemp
        {
            public DPV_STOKLAR StokKartiView { get; set; }
            public bool Secili { get; set; } = false;
        }




        private void clik_MouseDown(object sender, System.Windows.Input.MouseButtonEventArgs e)
        {
            DPV_STOKLAR stok = new DPV_STOKLAR();
            StokListesiTemp seciliStok = this.grid.SelectedItem as StokListesiTemp;
            if (seciliStok == null) return;
            stok = seciliStok.StokKartiView;
            this.seciliStok = stok;
            // Update and delete stay disabled until a row has been picked this way.
            btn_Guncelle.IsEnabled = true;
            btn_Sil.IsEnabled = true;
        }

        private void btn_raf_etiketi_yaz_Click(object sender, RoutedEventArgs e)
        {
            // Opens the shelf-label print options as a context menu anchored to the clicked
            // button.
            ContextMenu menu = this.FindResource("menu_raf_etiketi") as ContextMenu;
            menu.PlacementTarget = sender as System.Windows.Controls.Button;
            menu.IsOpen = true;
        }

        /// <summary>
        /// Prints shelf labels for the queued stocks, then empties the queue entry by entry and
        /// reloads.
        /// </summary>
        private void btn_secim_raf_etiketi_yazdir_Click(object sender, RoutedEventArgs e)
        {
            List<DP_RAF_ETIKET_LISTESI> liste = new RafEtiketListesiRepository().GetAll().ToList<DP_RAF_ETIKET_LISTESI>();
            List<DPV_STOKLAR> stklar = new List<DPV_STOKLAR>();
            foreach (var item in liste)
            {
                var stok = new StoklarViewRepository().GetAll(x => x.Logicalref == item.STOCKREF).FirstOrDefault();
                stklar.Add(stok);
            }
            int adet = 1;
            // Copy count comes from txt_Printer_Adet. Empty or non-numeric text falls back to 1,
            // and 0 or a negative number runs the loop zero times, so nothing is printed. With 3,
            // Genel.rafetiketiBas receives the whole list three times.
            if (!string.IsNullOrEmpty(txt_Printer_Adet.Text))
            {
                if (int.TryParse(txt_Printer_Adet.Text, out int result))
                {
                    adet = result;
                }
            }
            for (int i = 0; i < adet; i++)
            {
                Genel.rafetiketiBas(stklar);
            }
            foreach (var item in liste)
            {
                // Each delete is tried separately, so one failed delete does not stop the removal
                // of the remaining entries.
                try
                {
                    DP_RAF_ETIKET_LISTESI etke = new DP_RAF_ETIKET_LISTESI();
                    etke.ID = item.ID;
                    new RafEtiketListesiRepository().Delete(etke);
                    Genel.LoadingPanelClose();

                }
                catch (Exception)
                {
                    Genel.LoadingPanelClose();
                }

            }
            ListeDoldur();
        }

        /// <summary>
        /// Prints shelf labels once for every row the current grid filter and sort leave visible,
        /// whether checked or not. The shelf-label queue stays unchanged.
        /// </summary>
        private void btn_tumunu_raf_etiketi_yazdir_Click(object sender, RoutedEventArgs e)
        {
            var lst = this.grid.DataController.GetAllFilteredAndSortedRows().Cast<StokListesiTemp>().ToList();
            List<DPV_STOKLAR> stklar = new List<DPV_STOKLAR>();
            foreach (var item in lst)
            {
                // Each row's view data is copied field by field into a new DPV_STOKLAR before it
                // is sent to Genel.rafetiketiBas.
                DPV_STOKLAR stok = new DPV_STOKLAR();
                stok.Logicalref = item.StokKartiView.Logicalref;
                stok.ERP_ID = item.StokKartiView.ERP_ID;
                stok.Code = item.StokKartiView.Code;
                stok.Name = item.StokKartiView.Name;
                stok.Name2 = item.StokKartiView.Name2;
                stok.VAT = item.StokKartiView.VAT;
                stok.Variantcode = item.StokKartiView.Variantcode;
                stok.Variantname = item.StokKartiView.Variantname;
                stok.Group = item.StokKartiView.Group;
                stok.Specode = item.StokKartiView.Specode;
                stok.Mark = item.StokKartiView.Mark;
                stok.AMOUNT = item.StokKartiView.AMOUNT;
                stok.Unitname = item.StokKartiView.Unitname;
                stok.Barcode = item.StokKartiView.Barcode;
                stok.Barcode2 = item.StokKartiView.Barcode2;
                stok.Price0 = item.StokKartiView.Price0;
                stok.Price1 = item.StokKartiView.Price1;
                stok.Price2 = item.StokKartiView.Price2;
                stok.Price3 = item.StokKartiView.Price3;
                stok.Price4 = item.StokKartiView.Price4;
                stok.PRICE_DATE = item.StokKartiView.PRICE_DATE;
                stok.CONVFACT1 = item.StokKartiView.CONVFACT1;
                stok.CONVFACT2 = item.StokKartiView.CONVFACT2;
                stok.VARIANTREF = item.StokKartiView.VARIANTREF;
                stok.PLU = item.StokKartiView.PLU;
                stok.EkranSiraNo = item.StokKartiView.EkranSiraNo;
                stok.UOMREF = item.StokKartiView.UOMREF;
                stok.USREF = item.StokKartiView.USREF;
                stok.UINFO1 = item.StokKartiView.UINFO1;
                stok.UINFO2 = item.StokKartiView.UINFO2;
                stok.IMAGE = item.StokKartiView.IMAGE;
                stok.COUNTRYNAME = item.StokKartiView.COUNTRYNAME;
                stok.NETPRICE = item.StokKartiView.NETPRICE;
                stok.WEIGHT = item.StokKartiView.WEIGHT;
                stok.ACTIVE = item.StokKartiView.ACTIVE;
                stok.Cikan = item.StokKartiView.Cikan;
                stok.Giren = item.StokKartiView.Giren;
                stok.Kalan = item.StokKartiView.Kalan;
                stok.EkBarkod = item.StokKartiView.EkBarkod;
                stklar.Add(stok);
            }
            Genel.rafetiketiBas(stklar);
        }

        /// <summary>
        /// Opens HizliSatisUrunDuzenlePopup for printing shelf labels. The grid is not reloaded
        /// when it closes.
        /// </summary>
        private void btn_barkod_raf_etiketi_yazdir_Click(object sender, RoutedEventArgs e)
        {
            this.Opacity = 0.9;
            HizliSatisUrunDuzenlePopup Content = new HizliSatisUrunDuzenlePopup(false);
            JalmevexPopup Popup = new JalmevexPopup(Content, true);
            Popup.Baslik = "Raf Etiketi Yazdır";
            Popup.ShowDialog();
            this.Opacity = 1;
        }

        /// <summary>
        /// Opens bulk price update in a modal popup. The list is not refreshed when it closes.
        /// </summary>
        private void btn_toplu_fiyat_guncelle_Click(object sender, RoutedEventArgs e)
        {
            this.Opacity = 0.9;
            TopluFiyatGuncellePage Content = new TopluFiyatGuncellePage();
            JalmevexPopup Popup = new JalmevexPopup(Content, true);
            Popup.Baslik = "Toplu Fiyat Güncelle";
            Popup.ShowDialog();
            this.Opacity = 1;
        }

        private void btn_stok_hareketleri_Click(object sender, RoutedEventArgs e)
        {
            DPV_STOKLAR stok = new DPV_STOKLAR();
            StokListesiTemp seciliStok = this.grid.SelectedItem as StokListesiTemp;
            stok = seciliStok?.StokKartiView;
            // Needs a selected row. The list reloads only when the movements popup closes with a
            // true DialogResult.
            if (stok != null)
            {

                this.Opacity = 0.9;
                JalmevexPopup Popup = new JalmevexPopup(new StokHareketleriPopup(stok,true), true);
                Popup.Baslik = "Stok Hareketleri";
                Popup.ShowDialog();
                var result = Popup.DialogResult;
                if (result == true)
                {
                    ListeDoldur();
                }
                this.Opacity = 1;

            }
        }


        /// <summary>
        /// Popup-mode confirm: hands the selected stock to the host window through SeciliStok and
        /// closes it with a true result.
        /// </summary>
        private void btn_sec_Click(object sender, RoutedEventArgs e)
        {
            DPV_STOKLAR stok = new DPV_STOKLAR();
            StokListesiTemp seciliStok = this.grid.SelectedItem as StokListesiTemp;
            if (seciliStok == null) return;
            stok = seciliStok.StokKartiView;
            this.seciliStok = stok;
            popup.SeciliStok = this.seciliStok;
            popup.DialogResult = true;
            popup.Close();
        }



        /// <summary>
        /// Double-click always records the row and enables update and delete. In popup mode it also
        /// returns the row to the host, like btn_sec_Click.
        /// </summary>
        private void grid_MouseDoubleClick_1(object sender, System.Windows.Input.MouseButtonEventArgs e)
        {
            DPV_STOKLAR stok = new DPV_STOKLAR();
            StokListesiTemp seciliStok = this.grid.SelectedItem as StokListesiTemp;
            if (seciliStok == null) return;
            stok = seciliStok.StokKartiView;
            this.seciliStok = stok;
            btn_Guncelle.IsEnabled = true;
            btn_Sil.IsEnabled = true;
            if (isPopup)
            {

                popup.SeciliStok = this.seciliStok;
                popup.DialogResult = true;
                popup.Close();
            }
        }

        /// <summary>
        /// An error is shown in an alert and ends here.
        /// </summary>
        private void btn_stok_esitle_erp_Click(object sender, RoutedEventArgs e)
        {
            // Pulls stock cards from the ERP through OperasyonERP, then reloads the grid so the
            // synced data shows.
            try
            {
                Genel.LoadingPanelOpen();

                OperasyonERP erp = new OperasyonERP();
                erp.stoklari_getir_ERP();
                Genel.LoadingPanelClose();
                JalmevexMessageBox.Information("İşlem Tamamlandı.");
                ListeDoldur();
            }
            catch (Exception ex)
            {
                Genel.LoadingPanelClose();
                // The alert text carries the full exception text, stack trace included.
                JalmevexMessageBox.Alert("İşlem sırasında bir hata oluştu." + ex?.ToString());
            }
        }

        private void chb_Aktif_Click(object sender, RoutedEventArgs e)
        {
            // Stores the new box state and reloads, so the grid switches between active and
            // inactive stocks.
            aktif_stoklari_goster = chb_Aktif.IsChecked.Value;
            ListeDoldur();
        }

        /// <summary>
        /// Unticks every row in memory only; the stored shelf-label queue keeps its entries.
        /// </summary>
        private void chbTumunuSec_Unchecked(object sender, RoutedEventArgs e)
        {
            foreach (var item in this.genelliste)
            {
                item.Secili = false;
            }
            this.grid.RefreshData();
        }

        /// <summary>
        /// Ticks every row in memory only; no shelf-label entries are added, so the queue-based
        /// print prints only rows checked one by one.
        /// </summary>
        private void chbTumunuSec_Checked(object sender, RoutedEventArgs e)
        {
            foreach (var item in this.genelliste)
            {

                item.Secili = true;
            }
            this.grid.RefreshData();
        }

        /// <summary>
        /// Queues the selected row's stock for shelf-label printing, using fixed ID and SALESMANREF
        /// values of 1. It acts on grid.SelectedItem, so a check box ticked on a row that is not
        /// selected queues the selected row instead.
        /// </summary>
        private void chbItem_Checked(object sender, RoutedEventArgs e)
        {
            StokListesiTemp urun = (StokListesiTemp)grid.SelectedItem;
            if (urun != null)
            {
                try
                {
                    DP_RAF_ETIKET_LISTESI etke = new DP_RAF_ETIKET_LISTESI();
                    etke.ID = 1;
                    etke.STOCKREF = urun.StokKartiView.Logicalref;
                    etke.SALESMANREF = 1;
                    RafEtiketListesiRepository rep = new RafEtiketListesiRepository();
                    // Any failure while adding is swallowed, so the check mark can show without a
                    // queued entry.
                    rep.Add(etke);


                }
                catch (Exception)
                {

                }

            }
        }

        /// <summary>
        /// Removes every queue entry for the selected stock, however many times it was added.
        /// Errors are swallowed.
        /// </summary>
        private void chbItem_Unchecked(object sender, RoutedEventArgs e)
        {
            StokListesiTemp urun = (StokListesiTemp)grid.SelectedItem;
            if (urun != null)
            {
                try
                {
                    var varmi = new RafEtiketListesiRepository().GetAll(x => x.STOCKREF == urun.StokKartiView.Logicalref).ToList();
                    foreach (var etke in varmi)
                    {
                        new RafEtiketListesiRepository().Delete(etke);
                    }
                }
                catch (Exception)
                {


                }
            }
        }

        private async void UserControl_Unloaded(object sender, RoutedEventArgs e)
        {
        }

        /// <summary>
        /// Context-menu action that saves the current column layout, so the next ListeDoldur
        /// restores it.
        /// </summary>
        private async void MenuItem_Click(object sender, RoutedEventArgs e)
        {
            await SaveGridLayoutAsync();
        
        }

        /// <summary>
        /// Toggle: when a saved layout exists it is deleted, so later loads keep the default
        /// layout. When none exists, the current layout is saved.
        /// </summary>
        private void MenuItem_Click_1(object sender, RoutedEventArgs e)
        {
            // Dosya yolu
            string filePath = "barkodlama.xml";

            if (File.Exists(filePath))
            {
                try
                {
                    // Dosya kilitli değilse sil
                    File.Delete(filePath);
                }
                catch (Exception ex)
                {
                    // A file that cannot be deleted, for example because it is locked, leaves the
                    // saved layout in place and shows the error.
                    MessageBox.Show($"Dosya silinirken hata oluştu: {ex.Message}", "Hata", MessageBoxButton.OK, MessageBoxImage.Error);
                }
            }
            else
            {
                DevExpress.Xpf.Core.Serialization.DXSerializer.Serialize(this.grid, filePath, "GridLayout",null);
            }
        }
    }
}
