/*
 * Lets the user look up a receipt by its number and shows each of its movement lines as a
 * selectable basket item. It then closes the host popup window with a true or false dialog result.
 * The search loads the receipt and its lines on a background task, then joins the lines to stock
 * view rows on the stock reference to build the items. Clicking an item toggles its selection and
 * keeps the list of selected movement LOGICALREF values in step; the confirm button is enabled
 * only while at least one item is selected. The receipt, its lines and the selected ids stay in
 * public fields after the window closes.
 */
using DevExpress.Mvvm.Native;
using DevExpress.Xpf.Printing;
using ObroBex.BLL;
using ObroBex.DAL.Models;
using ObroBex.Wpf.Classes;
using ObroBex.Wpf.UserControls;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace ObroBex.Wpf.Popup
{
    
    public partial class IadeAlPopup : UserControl
    {
        /// <summary>
        /// Host window, taken from Window.GetWindow on Loaded; both close handlers use it, so they
        /// must not run before the control has loaded.
        /// </summary>
        private JalmevexPopup popup;

        /// <summary>
        /// Holds the built items in reverse receipt order, because each item is inserted at index
        /// 0.
        /// </summary>
        public List<SepetItem> SepeturunListesi = new List<SepetItem>();
        /// <summary>
        /// Holds the LOGICALREF values of the selected movement lines; each search clears it.
        /// </summary>
        public List<int> SeciliSepetHareketIds = new List<int>();

        public DP_FIS fis;
        public List<DP_FIS_HAREKETLERI> fisHareketleri;

        /// <summary>
        /// Replaced on Loaded by the first settings row; each SepetItem is constructed with it.
        /// </summary>
        private DP_AYARLAR ayar = new DP_AYARLAR();
        public IadeAlPopup()
        {
            InitializeComponent();
        }

        private void UserControl_Loaded(object sender, RoutedEventArgs e)
        {
            this.txt_fisNo.Focus();
            popup = (JalmevexPopup)Window.GetWindow(this);

            HotKeyPress hotKey = new HotKeyPress();
            this.CommandBindings.AddRange(hotKey.HotKeyPressList(true));
            ayar = new AyarlarRepository().GetAll().FirstOrDefault();
            hotKey.ESC_Press += btn_kapat_Click;
        }

        private void btn_kapat_Click(object sender, RoutedEventArgs e)
        {
            popup.DialogResult = false;
            popup.Close();
        }

        public async void aramaYap()
        {
            // Clearing happens first, so a failed search leaves an empty basket rather than the
            // previous receipt's items.
            this.SepetLayout.Children.Clear();
            SepeturunListesi.Clear();
            SeciliSepetHareketIds.Clear();
            string fisno = this.txt_fisNo.Text;
            Genel.LoadingPanelOpen();
            // Only the database reads run off the UI thread; the fields they set are read after
            // the await, back on the UI thread, where the controls are built.
            await Task.Factory.StartNew((() =>
            {
                fis = new FisRepository().FirstOrDefault(a => a.FICHENO == fisno);

                if (fis != null)
                {
                    // Lines are fetched only when the header exists; the null check below returns
                    // before they would be used.
                    fisHareketleri = new FisHareketleriRepository().GetAll(a => a.FICHENO == fisno).ToList();
                }
            }));
            Genel.LoadingPanelClose();

            if(fis == null)
            {
                JalmevexMessageBox.Alert("Fiş Numarası Bulunamadı");
                return;
            }

            // STOCKREF is cast to int, and one query then loads every referenced stock row instead
            // of one query per line.
            List<int> stokListesiIds = fisHareketleri.Select(a => (int)a.STOCKREF).ToList();
            List<DPV_STOKLAR> stokListesi = new StoklarViewRepository().GetAll(a => stokListesiIds.Contains(a.Logicalref)).ToList();

            foreach (DP_FIS_HAREKETLERI hareket in fisHareketleri)
            {

                var urun = stokListesi.FirstOrDefault(a => a.Logicalref == hareket.STOCKREF);
                // Lines whose stock row isn't found are skipped, so the basket can hold fewer
                // items than the receipt has lines.
                if (urun == null) continue;
                SepetItem item = new SepetItem(urun, ayar);
                item.Barcode1 = urun.Barcode;
                item.UrunAdi = urun.Name;
                item.KalanStokMiktari = Convert.ToDecimal(urun.AMOUNT);
                item.FisHareketi = hareket;
                item.UrunId = urun.Logicalref;
                // Quantity and unit price come from the receipt line, while the remaining stock
                // comes from the stock row; a null VAT becomes 0.
                item.Miktar = Convert.ToDecimal(hareket.AMOUNT);
                item.Tag = urun;
                item.BirimFiyati = Convert.ToDecimal(hareket.PRICE);
                item.BirimTuru = urun.Unitname;
                item.KDV = hareket.VAT ?? 0;

                item.JalmevexSepetItemClick += İtem_JalmevexSepetItemClick;
                SepetLayoutEkle(item);
                SepeturunListesi.Insert(0, item);
                // The total is computed after all fields are set, so it uses this line's quantity
                // and price.
                item.TutarHesapla();
            }



        }

        private void İtem_JalmevexSepetItemClick(object sender, EventArgs e)
        {
            SepetSecimKontrol(sender);
        }

        void SepetSecimKontrol(object sender)
        {
            SepetItem item = (SepetItem)sender;
            // Each click flips the state, so a second click on the same item deselects it and
            // removes its id.
            item.IsSecilimi = !item.IsSecilimi;

            if (item.IsSecilimi) SeciliSepetHareketIds.Add(item.FisHareketi.LOGICALREF);
            else SeciliSepetHareketIds.Remove(item.FisHareketi.LOGICALREF);

            // The button state is recomputed from every item in the layout rather than from the id
            // list.
            btn_tmm.IsEnabled = false;

            foreach (SepetItem secilisepetItem in SepetLayout.Children.OfType<SepetItem>())
            {
                if (secilisepetItem.IsSecilimi)
                {
                    btn_tmm.IsEnabled = true;
                    break;
                }
                    
            }
        }

        private void SepetLayoutEkle(SepetItem item)
        {
            item.Margin = new Thickness(0, 0, 0, 0);
            // Inserting at index 0 puts the newest item on top; for example, lines A, B, C end up
            // displayed as C, B, A.
            SepetLayout.Children.Insert(0, item);
            SepetLayotSirala();
        }

        /// <summary>
        /// Numbers the items 1..n in their displayed order; in the example above C gets 1 and A
        /// gets 3, so the numbers are reassigned after every insert.
        /// </summary>
        private void SepetLayotSirala()
        {
            var sira = 1;
            foreach (SepetItem item in this.SepetLayout.Children.OfType<SepetItem>())
            {
                item.Sira = sira;
                sira++;
            }
            sira = 0;
        }

        private void btn_tmm_Click(object sender, RoutedEventArgs e)
        {
            popup.DialogResult = true;
            popup.Close();
        }

        private void txt_fisNo_KeyUp(object sender, KeyEventArgs e)
        {
            // Enter runs the same check as the search button: an empty number shows an alert
            // instead of searching.
            if(e.Key == Key.Return)
            {
                if(!string.IsNullOrEmpty(txt_fisNo.Text))
                {
                    aramaYap();
                }
                else
                {
                    JalmevexMessageBox.Alert("Fiş Numarası Giriniz");
                }
            }
        }

        private void btn_fis_ara_Click(object sender, RoutedEventArgs e)
        {
            if (!string.IsNullOrEmpty(txt_fisNo.Text))
            {
                aramaYap();
            }
            else
            {
                JalmevexMessageBox.Alert("Fiş Numarası Giriniz");
            }
        }

        private void btn_tumunu_Sec_Click(object sender, RoutedEventArgs e)
        {
            // The list is cleared first, so ids that were already selected are not added twice.
            SeciliSepetHareketIds.Clear();

            foreach (SepetItem secilisepetItem in SepetLayout.Children.OfType<SepetItem>())
            {
                secilisepetItem.IsSecilimi = true;
                SeciliSepetHareketIds.Add(secilisepetItem.FisHareketi.LOGICALREF);
            }
        }
    }
}
