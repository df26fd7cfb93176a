/*
 * Turns key releases in this user control's barcode box into basket actions or product searches,
 * depending on the AramaAktifMi flag. With search off, numpad plus and minus change the quantity
 * of the selected basket item, or the first item if none is selected. Delete removes that item,
 * and Enter resolves the typed code to a stock record that SepeteUrunEkle adds. A code is read as
 * a 13-character scale label, a "quantity*barcode" entry, or a plain barcode. Each lookup tries
 * the extra-barcode table first, then the stock view's Barcode and Barcode2 columns, and can open
 * a stock-card popup for unknown codes. In search mode, Enter runs UrunAramaYap, and Backspace on
 * an empty box rebuilds the PLU product grid.
 */
using LiveCharts.Defaults;
using LiveCharts.Wpf;
using ObroBex.BLL;
using ObroBex.DAL;
using ObroBex.DAL.Models;
using ObroBex.Report;
using ObroBex.Wpf.Classes;
using static ObroBex.Wpf.Classes.Genel;
using ObroBex.Wpf.Popup;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Forms;
using System.Windows.Input;
using System.Windows.Media;
using Button = System.Windows.Controls.Button;
using DataGrid = System.Windows.Controls.DataGrid;
using MessageBox = System.Windows.MessageBox;
using Orientation = System.Windows.Controls.Orientation;
using TextBox = System.Windows.Controls.TextBox;
using Binding = System.Windows.Data.Binding;
using Image = System.Windows.Controls.Image;
using MessageBoxButton = System.Windows.MessageBoxButton;
using UserControl = System.Windows.Controls.UserControl;
using FontAwesome.Sharp;
using Brushes = System.Windows.Media.Brushes;
using System.Windows.Threading;

namespace ObroBex.Wpf.UserControls
{
    /// <summary>
    /// AraSatisAlisEkrani.xaml etkileşim mantığı
    /// </summary>
    public partial class AraSatisAlisEkrani : UserControl
    {

        /// <summary>
        /// Handles KeyUp, so the key's effect on the box's text has already happened when this
        /// runs. One handler serves both modes, and the AramaAktifMi check below picks which set of
        /// keys is read.
        /// </summary>
        private void txtBarcode_KeyUp_1(object sender, System.Windows.Input.KeyEventArgs e)
        {
            // Quantity for a 13-character code whose first two characters are not a scale flag.
            // The other Enter paths pass a quantity read from the text or none at all.
            int varsayilanMiktar = 1;
            // A box holding exactly one space switches to search mode. The check comes before the
            // mode branch, so the same key release is already handled as a search-mode key. The
            // space stays in the box, and the later search trims it off.
            if (txtBarcode.Text == " ")
            {
                AramaAktifMi = true;
            }
            if (AramaAktifMi == false)
            {
                // Basket mode. Plus and minus act on SeciliSepetItem when one is selected.
                // Otherwise they act on the first entry of SepeturunListesi, and nothing happens
                // when the basket is empty.
                if (e.Key == Key.Add)
                {
                    // Empties the box so that any typed text is dropped and is not later read as a
                    // barcode.
                    this.txtBarcode.Text = "";
                    if (SeciliSepetItem != null)
                    {
                        SeciliSepetItem.Miktar = SeciliSepetItem.Miktar + 1;
                        // TutarHesapla runs after every quantity change here. The customer display
                        // is refreshed only when MUSTERI_EKRANI_AKTIF is true.
                        TutarHesapla();
                        if (AYARLAR.MUSTERI_EKRANI_AKTIF == true)
                            UpdateCustomerDisplay();
                    }
                    else
                    {
                        var seciliUrun = SepeturunListesi.FirstOrDefault();
                        if (seciliUrun != null)
                        {
                            seciliUrun.Miktar = seciliUrun.Miktar + 1;
                            TutarHesapla();
                            if (AYARLAR.MUSTERI_EKRANI_AKTIF == true)
                                UpdateCustomerDisplay();
                        }
                    }
                }
                else if (e.Key == Key.Subtract)
                {
                    this.txtBarcode.Text = "";
                    if (SeciliSepetItem != null)
                    {
                        // Quantity is never lowered below 1 by this key. An item at 1 is left
                        // unchanged, and only Delete takes it out.
                        if (SeciliSepetItem.Miktar > 1)
                        {
                            SeciliSepetItem.Miktar = SeciliSepetItem.Miktar - 1;
                            TutarHesapla();
                            if (AYARLAR.MUSTERI_EKRANI_AKTIF == true)
                                UpdateCustomerDisplay();
                        }
                    }
                    else
                    {
                        var seciliUrun = SepeturunListesi.FirstOrDefault();
                        if (seciliUrun != null)
                        {
                            if (seciliUrun.Miktar > 1)
                            {
                                seciliUrun.Miktar = seciliUrun.Miktar - 1;
                                TutarHesapla();
                                if (AYARLAR.MUSTERI_EKRANI_AKTIF == true)
                                    UpdateCustomerDisplay();
                            }
                        }
                    }
                }
                else if (e.Key == Key.Delete)
                {
                    this.txtBarcode.Text = "";
                    if (SeciliSepetItem != null)
                    {
                        // Delete removes the selected item. With no selection, it passes the first
                        // basket entry to UrunCikart, which is null when the basket is empty.
                        UrunCikart(SeciliSepetItem);
                    }
                    else
                    {
                        var Urun = SepeturunListesi.FirstOrDefault();
                        UrunCikart(Urun);
                    }
                }
                else if (e.Key == Key.Enter && txtBarcode.Text.NullorEmtyCheck())
                {
                    // Holds the count flags and the weight flags from the terminal settings
                    // together. It is used only to decide whether a 13-character code is a scale
                    // label.
                    List<string> BarkodKodlariListesi = new List<string>();
                    // Both flag settings must exist before any Enter is processed, even for codes
                    // that are not scale labels. In that case the box is not cleared, because
                    // these returns skip the clearing at the end.
                    if (TerminalAyar.BARKOD_TERAZI_ADET_BAYRAK_KODLARI == null)
                    {
                        JalmevexMessageBox.Alert("Barkod Terazi Adet Bayrak Kodu Ayarlı Değil'");
                        return;
                    }
                    if (TerminalAyar.BARKOD_TERAZI_AGIRLIK_BAYRAK_KODLARI == null)
                    {
                        JalmevexMessageBox.Alert("Barkod Terazi Ağırlık Bayrak Kodu Ayarlı Değil'");
                        return;
                    }

                    // Splits on commas with no trimming, so "27, 28" yields "27" and " 28". The
                    // second entry never equals a two-character flag.
                    var BarkodTerzaisiAgirlikBayrakKoduList = TerminalAyar.BARKOD_TERAZI_ADET_BAYRAK_KODLARI.Split(',');
                    var BarkodTerzaisiAgirlikKoduList = TerminalAyar.BARKOD_TERAZI_AGIRLIK_BAYRAK_KODLARI.Split(',');
                    foreach (var bk in BarkodTerzaisiAgirlikBayrakKoduList)
                    {
                        BarkodKodlariListesi.Add(bk);
                    }
                    foreach (var bk in BarkodTerzaisiAgirlikKoduList)
                    {
                        BarkodKodlariListesi.Add(bk);
                    }
                    // Only exactly 13 characters are tried as a scale label. Other lengths go to
                    // the '*' form or to a plain barcode lookup.
                    if (txtBarcode.Text.Length == 13)
                    {
                        var bayrak = txtBarcode.Text.Substring(0, 2);
                        if (BarkodKodlariListesi.Contains(bayrak))
                        {

                            // If the two-character flag occurs in the raw weight-flag setting
                            // text, the weight divisor is used; otherwise the count divisor is
                            // used. Carpan is the value the label digits are divided by at the
                            // quantity step.
                            int? Carpan = TerminalAyar.BARKOD_TERAZI_AGIRLIK_BAYRAK_KODLARI.Contains(bayrak) ? TerminalAyar.BARKOD_TERAZI_AGIRLIK_BAYRAK_KODLARI_BOLEN : TerminalAyar.BARKOD_TERAZI_ADET_BAYRAK_KODLARI_BOLEN;
                            if (Carpan == null)
                            {
                                JalmevexMessageBox.Alert("Barkod Terazi Bölen Ayarlı Değil");
                                return;
                            }
                            // Layout used: characters 0–6 are the product code that is looked up,
                            // and characters 7–11 are the quantity. Character 12 is not read. For
                            // example, "2800123012345" with divisor 1000 gives code "2800123" and
                            // quantity 1.234.
                            var barkod = txtBarcode.Text.Substring(0, 7);
                            var miktarMetinCevrilmis = Convert.ToDecimal(txtBarcode.Text.Substring(7, 5));
                            // Quantity digits of all zeros add nothing and show no message, but
                            // the box is still cleared at the end.
                            if (miktarMetinCevrilmis != 0)
                            {
                                var miktar = Convert.ToDecimal(txtBarcode.Text.Substring(7, 5)) / Convert.ToDecimal(Carpan);
                                var urun = new DPV_STOKLAR();

                                // The extra-barcode table is matched on the full 13-character
                                // text, not the 7-character prefix. When its STOK_ID finds no
                                // stock record, the fallback also searches the full text rather
                                // than the prefix.
                                var ekBarkod = new StokKartEkBarkodRepository().GetAll(x => x.BARCODE == txtBarcode.Text).FirstOrDefault();
                                if (ekBarkod != null)
                                {
                                    urun = new StoklarViewRepository().GetAll(a => a.Logicalref == ekBarkod.STOK_ID).FirstOrDefault();
                                    if (urun == null)
                                    {
                                        urun = new StoklarViewRepository().GetAll(a => (a.Barcode == txtBarcode.Text) || (a.Barcode2 == txtBarcode.Text)).FirstOrDefault();
                                    }
                                }
                                else
                                {
                                    // Without an extra-barcode match, only the 7-character prefix
                                    // is matched against Barcode and Barcode2.
                                    urun = new StoklarViewRepository().GetAll(a => (a.Barcode == barkod) || (a.Barcode2 == barkod)).FirstOrDefault();
                                }

                                if (urun != null)
                                {
                                    // Only the scale path passes true as the third argument to
                                    // SepeteUrunEkle.
                                    SepeteUrunEkle(urun, miktar, true);
                                }
                                else
                                {
                                    // When BAGIMSIZ_KULLANIM is false, the user is offered a new
                                    // stock card for the unknown code. Otherwise an alert is shown
                                    // and nothing is added.
                                    if (AYARLAR.BAGIMSIZ_KULLANIM == false)
                                    {
                                        Genel.BeepPlay();
                                        bool result = JalmevexMessageBox.Confirm(txtBarcode.Text + " Barkodlu Ürün Bulunamadı \n Eklemek İstermisiniz ?");
                                        if (result)
                                        {
                                            // The new card is prefilled with the 7-character
                                            // prefix. It is then looked up by Barcode only and
                                            // added with the quantity read from the label.
                                            JalmevexPopup popup = new JalmevexPopup(new StokKartTanimlamaPopup(new DP_STOKLAR() { Barcode = barkod }, true), true);
                                            popup.Baslik = "Stok Karti Ekle";
                                            popup.ShowDialog();
                                            if (popup.DialogResult == true)
                                            {
                                                var newUrun = new StoklarViewRepository().GetAll(a => a.Barcode == barkod).FirstOrDefault();
                                                if (newUrun != null)
                                                {
                                                    SepeteUrunEkle(newUrun, miktar, true);
                                                }
                                            }
                                        }
                                    }
                                    else
                                    {
                                        Genel.BeepPlay();
                                        JalmevexMessageBox.Alert(barkod + " Barkodlu Ürün Bulunamadı");
                                    }
                                }
                            }
                        }
                        else
                        {
                            // A 13-character code whose first two characters are not a scale flag
                            // is handled as an ordinary barcode, with quantity varsayilanMiktar.
                            string barkodnew = txtBarcode.Text;
                            var urun = new DPV_STOKLAR();
                            // Same two-step lookup as the other paths. An extra-barcode match
                            // resolves through STOK_ID, with a fallback to Barcode or Barcode2
                            // equal to the full text.
                            var ekBarkod = new StokKartEkBarkodRepository().GetAll(x => x.BARCODE == txtBarcode.Text).FirstOrDefault();
                            if (ekBarkod != null)
                            {
                                urun = new StoklarViewRepository().GetAll(a => a.Logicalref == ekBarkod.STOK_ID).FirstOrDefault();
                                if (urun == null)
                                {
                                    urun = new StoklarViewRepository().GetAll(a => (a.Barcode == txtBarcode.Text) || (a.Barcode2 == txtBarcode.Text)).FirstOrDefault();
                                }
                            }
                            else
                            {
                                urun = new StoklarViewRepository().GetAll(a => (a.Barcode == txtBarcode.Text) || (a.Barcode2 == txtBarcode.Text)).FirstOrDefault();
                            }
                            if (urun != null)
                            {
                                SepeteUrunEkle(urun, varsayilanMiktar);
                            }
                            else
                            {
                                if (AYARLAR.BAGIMSIZ_KULLANIM == false)
                                {
                                    Genel.BeepPlay();
                                    bool result = JalmevexMessageBox.Confirm(txtBarcode.Text + " Barkodlu Ürün Bulunamadı \n Eklemek İstermisiniz ?");
                                    if (result)
                                    {
                                        // The new card is prefilled with the full text as both
                                        // Barcode and Code. This is the only popup here that sets
                                        // Code.
                                        JalmevexPopup popup = new JalmevexPopup(new StokKartTanimlamaPopup(new DP_STOKLAR() { Barcode = txtBarcode.Text, Code = txtBarcode.Text }, true), true);
                                        popup.Baslik = "Stok Karti Ekle";
                                        popup.ShowDialog();
                                        if (popup.DialogResult == true)
                                        {
                                            var newUrun = new DPV_STOKLAR();
                                            // After the card is saved, the full two-step lookup
                                            // runs again, including the extra-barcode table.
                                            var ekbarkod = new StokKartEkBarkodRepository().GetAll(x => x.BARCODE == txtBarcode.Text).FirstOrDefault();
                                            if (ekbarkod != null)
                                            {
                                                newUrun = new StoklarViewRepository().GetAll(a => a.Logicalref == ekbarkod.STOK_ID).FirstOrDefault();
                                                if (newUrun == null)
                                                {
                                                    newUrun = new StoklarViewRepository().GetAll(a => (a.Barcode == txtBarcode.Text) || (a.Barcode2 == txtBarcode.Text)).FirstOrDefault();
                                                }
                                            }
                                            else
                                            {
                                                newUrun = new StoklarViewRepository().GetAll(a => (a.Barcode == txtBarcode.Text) || (a.Barcode2 == txtBarcode.Text)).FirstOrDefault();
                                            }
                                            if (newUrun != null)
                                            {
                                                // Called without a quantity, unlike the
                                                // found-product call above that passes
                                                // varsayilanMiktar.
                                                SepeteUrunEkle(newUrun);
                                            }
                                        }
                                    }
                                }
                                else
                                {
                                    Genel.BeepPlay();
                                    JalmevexMessageBox.Alert(barkodnew + " Barkodlu Ürün Bulunamadı");
                                }
                            }
                        }
                    }
                    else if (txtBarcode.Text.Contains("*"))
                    {
                        string[] arrListStr = txtBarcode.Text.Split('*');
                        decimal miktar;
                        // A point or a comma is taken as the decimal separator. A failed parse
                        // leaves 0, which is reported as "Hatalı Barkod". Example: "3*X" adds
                        // quantity 3 of the product with barcode "X".
                        decimal.TryParse(arrListStr[0].Replace(',', '.'), NumberStyles.Number, CultureInfo.InvariantCulture, out miktar);
                        // The text contains '*', so Split yields at least two parts and index 1
                        // always exists. Text ending in '*' gives an empty barkod.
                        var barkod = arrListStr[1];
                        // Exactly one '*' is accepted. "2*3*X" splits into three parts and is
                        // rejected as "Hatalı Barkod".
                        if (arrListStr.Length == 2)
                        {
                            // NumberStyles.Number allows a leading sign. So "-2*X" parses to -2,
                            // passes this check and is added with that quantity.
                            if (miktar != 0)
                            {

                                var urun = new DPV_STOKLAR();
                                // The extra-barcode table and the stock view are searched with the
                                // part after '*' only, never the whole text.
                                var ekBarkod = new StokKartEkBarkodRepository().GetAll(x => x.BARCODE == barkod).FirstOrDefault();
                                if (ekBarkod != null)
                                {
                                    urun = new StoklarViewRepository().GetAll(a => a.Logicalref == ekBarkod.STOK_ID).FirstOrDefault();
                                    if (urun == null)
                                    {
                                        urun = new StoklarViewRepository().GetAll(a => (a.Barcode == barkod) || (a.Barcode2 == barkod)).FirstOrDefault();
                                    }
                                }
                                else
                                {
                                    urun = new StoklarViewRepository().GetAll(a => (a.Barcode == barkod) || (a.Barcode2 == barkod)).FirstOrDefault();
                                }
                                if (urun != null)
                                {
                                    SepeteUrunEkle(urun, miktar);
                                }
                                else
                                {
                                    // Unknown barcodes in the '*' form follow the same
                                    // BAGIMSIZ_KULLANIM rule. The popup is prefilled with the part
                                    // after '*'.
                                    if (AYARLAR.BAGIMSIZ_KULLANIM == false)
                                    {
                                        Genel.BeepPlay();
                                        bool result = JalmevexMessageBox.Confirm(barkod + " Barkodlu Ürün Bulunamadı \n Eklemek İstermisiniz ?");
                                        if (result)
                                        {
                                            JalmevexPopup popup = new JalmevexPopup(new StokKartTanimlamaPopup(new DP_STOKLAR() { Barcode = barkod }, true), true);
                                            popup.Baslik = "Stok Karti Ekle";
                                            popup.ShowDialog();
                                            if (popup.DialogResult == true)
                                            {
                                                // After a card is created, it is found by either
                                                // Barcode or Barcode2 and added with the typed
                                                // multiplier.
                                                var newUrun = new StoklarViewRepository().GetAll(a => (a.Barcode == barkod) || (a.Barcode2 == barkod)).FirstOrDefault();
                                                if (newUrun != null)
                                                {
                                                    SepeteUrunEkle(newUrun, miktar);
                                                }
                                            }
                                        }
                                    }
                                    else
                                    {
                                        Genel.BeepPlay();
                                        JalmevexMessageBox.Alert(barkod + " Barkodlu Ürün Bulunamadı");
                                    }
                                }
                            }
                            else
                            {
                                Genel.BeepPlay();
                                JalmevexMessageBox.Alert("Hatalı Barkod");
                            }
                        }
                        else
                        {
                            Genel.BeepPlay();
                            JalmevexMessageBox.Alert("Hatalı Barkod");
                        }
                    }
                    else
                    {
                        // Plain lookup, used for any text without '*' whose length is not 13. The
                        // full text is matched as typed, with no trimming.
                        var urun = new DPV_STOKLAR();
                        var ekBarkod = new StokKartEkBarkodRepository().GetAll(x => x.BARCODE == txtBarcode.Text).FirstOrDefault();
                        if (ekBarkod != null)
                        {
                            urun = new StoklarViewRepository().GetAll(a => a.Logicalref == ekBarkod.STOK_ID).FirstOrDefault();
                            if (urun == null)
                            {
                                urun = new StoklarViewRepository().GetAll(a => (a.Barcode == txtBarcode.Text) || (a.Barcode2 == txtBarcode.Text)).FirstOrDefault();
                            }
                        }
                        else
                        {
                            urun = new StoklarViewRepository().GetAll(a => (a.Barcode == txtBarcode.Text) || (a.Barcode2 == txtBarcode.Text)).FirstOrDefault();
                        }
                        if (urun != null)
                        {
                            // Added with no explicit quantity, so the quantity is whatever
                            // SepeteUrunEkle applies by default.
                            SepeteUrunEkle(urun);
                        }
                        else
                        {
                            if (AYARLAR.BAGIMSIZ_KULLANIM == false)
                            {
                                Genel.BeepPlay();
                                bool result = JalmevexMessageBox.Confirm(txtBarcode.Text + " Barkodlu Ürün Bulunamadı \n Eklemek İstermisiniz ?");
                                if (result)
                                {
                                    // The new card gets only Barcode prefilled. Code is left unset
                                    // here, unlike the 13-character non-flag path.
                                    JalmevexPopup popup = new JalmevexPopup(new StokKartTanimlamaPopup(new DP_STOKLAR() { Barcode = txtBarcode.Text }, true), true);
                                    popup.Baslik = "Stok Karti Ekle";
                                    popup.ShowDialog();
                                    if (popup.DialogResult == true)
                                    {
                                        // After the card is saved, only the Barcode column is
                                        // searched. The extra-barcode table and Barcode2 are not
                                        // consulted, unlike in the 13-character non-flag path.
                                        var newUrun = new StoklarViewRepository().GetAll(a => a.Barcode == txtBarcode.Text).FirstOrDefault();
                                        if (newUrun != null)
                                        {
                                            SepeteUrunEkle(newUrun);
                                        }
                                    }
                                }
                            }
                            else
                            {
                                Genel.BeepPlay();
                                JalmevexMessageBox.Alert(txtBarcode.Text + " Barkodlu Ürün Bulunamadı");
                            }
                        }
                    }
                    // The box is cleared after every Enter path except the missing-setting
                    // returns above.
                    txtBarcode.Text = null;
                    // Leaves the key event unhandled, so it keeps routing to handlers above this
                    // text box.
                    e.Handled = false;
                }
            }
            else
            {
                // Because this runs on key release, the Backspace that deletes the last character,
                // including the activating space, already sees an empty box and leaves search
                // mode.
                if (e.Key == Key.Back && string.IsNullOrEmpty(txtBarcode.Text))
                {
                    //arama
                    AramaAktifMi = false;
                    // The grid is hidden while CreateDynamicGrid sizes it for the PLU product
                    // count and the configured column count, then shown again.
                    UrunlerGrid.Visibility = Visibility.Hidden;
                    Genel.CreateDynamicGrid(UrunlerGrid, PLUUrunListesi.Count(), TerminalAyar.SATIS_EKRANI_SUTUN_SAYISI.Value);
                    UrunlerGrid.Visibility = Visibility.Visible;
                    // Detaches the LayoutUpdated handler before the grid is refilled, so refilling
                    // does not trigger it. Repeated removal is harmless if it was already
                    // detached.
                    UrunlerGrid.LayoutUpdated -= UrunlerGrid_LayoutUpdated;
                    // ana ekran urunlerını doldururuluyor
                    PLUUrunDoldur(PLUUrunListesi.ToList()).ContinueWith(t =>
                    {

                        // Hedef thread'de çalıştırmak istediğimiz kod
                        Dispatcher.Invoke(() =>
                        {
                            // UI thread'inde yapılacak işlemler
                            SpecodeButonlariOlustur();
                        });
                    });
                }
                else if (e.Key == Key.Enter && !string.IsNullOrEmpty(txtBarcode.Text))
                {
                    // A search needs more than two characters, counting the leading space. For
                    // example, " ab" is three characters and passes, then is trimmed to "ab"
                    // before UrunAramaYap.
                    if (txtBarcode.Text.Length > 2)
                    {
                        UrunAramaYap(txtBarcode.Text.Trim());
                    }
                }
            }
        }
    }
}
