/*
 * Handles key releases in the restaurant order window's barcode box, which works in two modes
 * switched by AramaAktifMi. In barcode mode, numpad plus and minus change the quantity of the
 * selected basket line, or the first line of SepeturunListesi when none is selected. Delete
 * removes that line and saves the order. Enter resolves the typed text to a stock record and adds
 * it through SepeteUrunEkle. The text may be a 13-character scale barcode carrying a weight or
 * count, a quantity*barcode pair, or a plain barcode. In search mode, Enter runs a product-name
 * search and Backspace on an empty box returns to the PLU button grid.
 */
using DevExpress.XtraPrinting.BarCode;
using ObroBex.BLL;
using ObroBex.DAL.Models;
using ObroBex.Report;
using ObroBex.Wpf.Classes;
using ObroBex.Wpf.UserControls;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Windows;
using System.Windows.Documents;
using System.Windows.Input;
using Image = System.Windows.Controls.Image;

namespace ObroBex.Wpf.Popup
{
    /// <summary>
    /// Interaction logic for RestorantSiparisEkrani.xaml
    /// </summary>
    public partial class RestorantSiparisEkrani : System.Windows.Window
    {
        /// <summary>
        /// Reads AramaAktifMi, SeciliSepetItem, SepeturunListesi and PLUUrunListesi, which are
        /// shared with the rest of the window, and branches on the released key. Only Enter with
        /// text in the box leads to any database lookup or popup.
        /// </summary>
        private void txtBarcode_KeyUp_1(object sender, KeyEventArgs e)
        {
            // Quantity used for a 13-character barcode whose prefix is not a scale flag. The other
            // Enter paths pass the amount read from the text, or call the SepeteUrunEkle overload
            // without a quantity.
            int varsayilanMiktar = 1;
            // A box holding exactly one space switches on name search. This check runs before the
            // mode branch, so the same key release is already handled by the search branch below.
            if (txtBarcode.Text == " ")
            {
                AramaAktifMi = true;
            }
            if (!AramaAktifMi)
            {
                if (e.Key == Key.Add)
                {
                    // The box is emptied first, so a half-typed barcode is dropped when the
                    // quantity key is used.
                    txtBarcode.Text = "";
                    // A selected basket line takes priority. Otherwise the first element of
                    // SepeturunListesi is changed, and an empty basket leaves everything as it is.
                    if (SeciliSepetItem != null)
                    {
                        SeciliSepetItem.Miktar++;
                        // Totals are recomputed after every quantity change so that the displayed
                        // amount follows the basket.
                        TutarHesapla();
                    }
                    else
                    {
                        var sonUrun = SepeturunListesi.FirstOrDefault();
                        if (sonUrun != null)
                        {
                            sonUrun.Miktar++;
                            TutarHesapla();
                        }
                    }
                }
                else if (e.Key == Key.Subtract)
                {
                    txtBarcode.Text = "";
                    if (SeciliSepetItem != null)
                    {
                        // Quantity never drops below 1 here. A line already at 1 stays unchanged,
                        // and taking it out is left to Delete.
                        if (SeciliSepetItem.Miktar > 1)
                        {
                            SeciliSepetItem.Miktar--;
                            TutarHesapla();
                        }
                    }
                    else
                    {
                        var sonUrun = SepeturunListesi.FirstOrDefault();
                        if (sonUrun != null)
                        {
                            if (sonUrun.Miktar > 1)
                            {
                                sonUrun.Miktar--;
                                TutarHesapla();
                            }
                        }
                    }
                }
                else if (e.Key == Key.Delete)
                {
                    // As with plus and minus, the box is cleared and the selected line wins over
                    // the first line of the basket.
                    txtBarcode.Text = "";
                    if (SeciliSepetItem != null)
                    {
                        UrunCikart(SeciliSepetItem);
                    }
                    else
                    {
                        var sonUrun = SepeturunListesi.FirstOrDefault();
                        UrunCikart(sonUrun);
                    }
                    // The order is saved or updated after each removal, which keeps the stored
                    // order in step with the basket.
                    SiparisKaydetVeyaGuncelle();
                }
                else if (e.Key == Key.Return && txtBarcode.Text.NullorEmtyCheck())
                {

                    List<string> liste = new List<string>();
                    // Both flag-code settings must be present before anything is parsed. If either
                    // is null, an alert is shown and the method returns before the final clearing
                    // step, so the typed text stays in the box.
                    if (Classes.Genel.TerminalAyar.BARKOD_TERAZI_ADET_BAYRAK_KODLARI == null)
                    {
                        JalmevexMessageBox.Alert("Barkod Terazi Adet Bayrak Kodu Ayarlı Değil'");
                        return;
                    }
                    if(Classes.Genel.TerminalAyar.BARKOD_TERAZI_AGIRLIK_BAYRAK_KODLARI == null)
                    {
                        JalmevexMessageBox.Alert("Barkod Terazi Ağırlık Bayrak Kodu Ayarlı Değil'");
                        return;
                    }
                    // Each setting is a comma-separated list of two-character prefixes, and both
                    // lists are merged into liste, which decides whether a 13-character code is a
                    // scale barcode. For example, settings "27,28" and "21,22" give a list of four
                    // prefixes.
                    var adetBayrakKodlari = Classes.Genel.TerminalAyar.BARKOD_TERAZI_ADET_BAYRAK_KODLARI.Split(',');
                    var agirlikBayrakKodlari = Classes.Genel.TerminalAyar.BARKOD_TERAZI_AGIRLIK_BAYRAK_KODLARI.Split(',');
                    foreach (var kod in adetBayrakKodlari)
                    {
                        liste.Add(kod);
                    }
                    foreach (var kod in agirlikBayrakKodlari)
                    {
                        liste.Add(kod);
                    }
                    // Barkod Terazi 
                    if (txtBarcode.Text.Length == 13)
                    {

                        // The first two characters are the flag that is compared with the
                        // configured prefixes.
                        string s = txtBarcode.Text.Substring(0, 2);

                        if (liste.Contains(s))
                        {
                            // The divisor is chosen by testing the raw weight setting string, not
                            // the split list, for the prefix. Any prefix that is not found there
                            // uses the count divisor instead.
                            int? bolen = Classes.Genel.TerminalAyar.BARKOD_TERAZI_AGIRLIK_BAYRAK_KODLARI.Contains(s) ? Classes.Genel.TerminalAyar.BARKOD_TERAZI_AGIRLIK_BAYRAK_KODLARI_BOLEN : Classes.Genel.TerminalAyar.BARKOD_TERAZI_ADET_BAYRAK_KODLARI_BOLEN;
                            // A missing divisor stops processing with an alert and, like the
                            // checks above, leaves the text in the box.
                            if (bolen == null)
                            {
                                JalmevexMessageBox.Alert("Barkod Terazi Bölen Ayarlı Değil");
                                return;
                            }
                            // The first seven characters identify the product on the scale label,
                            // characters 7 to 11 hold the value, and the thirteenth character is
                            // never read.
                            var barkod = txtBarcode.Text.Substring(0, 7);
                            // 5 hanelik kilo bilgisi
                            var miktar = Convert.ToDecimal(txtBarcode.Text.Substring(7, 5));
                            // A value of zero adds nothing and falls through to clearing the box
                            // with no message. Convert.ToDecimal throws if the five characters are
                            // not numeric.
                            if (miktar != 0)
                            {
                                // The chosen divisor must be non-zero, or the division throws.
                                // For example, "2112345012505" gives barkod "2112345" and value
                                // 01250; with a divisor of 1000 that becomes a quantity of 1.25.
                                var tartim = (Convert.ToDecimal(txtBarcode.Text.Substring(7, 5)) / Convert.ToDecimal(bolen));
                                var stokUrun = new DPV_STOKLAR();
                                // The full 13-character text is looked up in the extra-barcode
                                // table first. A hit resolves the stock by its STOK_ID, and if
                                // that stock row is missing, the full text is matched against
                                // Barcode and Barcode2.
                                var ekBarkod = new StokKartEkBarkodRepository().GetAll(x => x.BARCODE == txtBarcode.Text).FirstOrDefault();
                                if (ekBarkod != null)
                                {
                                    stokUrun = new StoklarViewRepository().GetAll(a => a.Logicalref == ekBarkod.STOK_ID).FirstOrDefault();
                                    if (stokUrun == null)
                                    {
                                        stokUrun = new StoklarViewRepository().GetAll(a => a.Barcode == txtBarcode.Text || a.Barcode2 == txtBarcode.Text).FirstOrDefault();
                                    }
                                }
                                else
                                {
                                    // Without an extra barcode, the seven-character prefix is
                                    // matched against both barcode columns, so one stock card
                                    // covers every weight printed under that prefix.
                                    stokUrun = new StoklarViewRepository().GetAll(a => a.Barcode == barkod || a.Barcode2 == barkod).FirstOrDefault();
                                }

                                if (stokUrun != null)
                                {
                                    // The weighed or counted amount from the label becomes the
                                    // quantity of the new basket line.
                                    SepeteUrunEkle(stokUrun, tartim);
                                }
                                else
                                {
                                    // Burada eğer ürün bağımsız kullanımda ise sistemi durdurmayalım. O stoku eklemek istemediler bu modulü bağımsız isteyenlere satıyoruz. Stok borcu ve onun muhasebe hesapları bizim başımıza sorun yaratıyor. O yüzden bu şekil eklenti yaptık.
                                    if (Classes.Genel.AYARLAR.BAGIMSIZ_KULLANIM == false)
                                    {
                                        // When BAGIMSIZ_KULLANIM is false, the user is asked
                                        // whether to create the missing card. When it is true,
                                        // only a beep and an alert follow and the basket is not
                                        // touched.
                                        Classes.Genel.BeepPlay();
                                        // The question shows the full scanned text, while the card
                                        // that may be created carries only the prefix.
                                        var result = JalmevexMessageBox.Confirm($"{txtBarcode.Text} Barkodlu Ürün Bulunamadı \n Eklemek İstermisiniz ?");

                                        if (result)
                                        {

                                            // The new card is prefilled with the
                                            // seven-character prefix.
                                            JalmevexPopup popup = new(new Popup.StokKartTanimlamaPopup(new DAL.Models.DP_STOKLAR()
                                            {
                                                Barcode = barkod,
                                            }, true), true);
                                            popup.Baslik = "Stok Karti Ekle";
                                            // ShowDialog blocks until the popup closes. Only a
                                            // DialogResult of true leads to the new lookup, so
                                            // cancelling adds nothing.
                                            popup.ShowDialog();
                                            if (popup.DialogResult == true)
                                            {
                                                // After creation the lookup matches Barcode only,
                                                // against the prefix. The product is added with
                                                // the weighed amount.
                                                var newUrun = new StoklarViewRepository().GetAll(a => a.Barcode == barkod).FirstOrDefault();
                                                if (newUrun != null)
                                                {
                                                    SepeteUrunEkle(newUrun, tartim);
                                                }
                                            }
                                        }

                                    }
                                    else
                                    {
                                        Classes.Genel.BeepPlay();
                                        // The alert names the seven-character prefix, not the full
                                        // scanned text.
                                        JalmevexMessageBox.Alert($"{barkod} Barkodlu Ürün Bulunamadı");

                                    }
                                }
                            }

                        }
                        else
                        {
                            // Eğer 13 haneli ama barkod terazi değilse
                            var satir = txtBarcode.Text;
                            // A 13-character code whose prefix is not a scale flag is treated as
                            // an ordinary barcode, and the full text is used at every step of the
                            // lookup.
                            var stokUrun = new DPV_STOKLAR();
                            var ekBarkod = new StokKartEkBarkodRepository().GetAll(x => x.BARCODE == txtBarcode.Text).FirstOrDefault();
                            if (ekBarkod != null)
                            {
                                stokUrun = new StoklarViewRepository().GetAll(a => a.Logicalref == ekBarkod.STOK_ID).FirstOrDefault();
                                if (stokUrun == null)
                                {
                                    stokUrun = new StoklarViewRepository().GetAll(a => a.Barcode == txtBarcode.Text || a.Barcode2 == txtBarcode.Text).FirstOrDefault();
                                }
                            }
                            else
                            {
                                stokUrun = new StoklarViewRepository().GetAll(a => a.Barcode == txtBarcode.Text || a.Barcode2 == txtBarcode.Text).FirstOrDefault();
                            }
                            if (stokUrun != null)
                            {
                                // Ordinary 13-character barcodes are always added with a quantity
                                // of 1 from varsayilanMiktar.
                                SepeteUrunEkle(stokUrun, varsayilanMiktar);
                            }
                            else
                            {
                                // Burada eğer ürün bağımsız kullanımda ise sistemi durdurmayalım. O stoku eklemek istemediler bu modulü bağımsız isteyenlere satıyoruz. Stok borcu ve onun muhasebe hesapları bizim başımıza sorun yaratıyor. O yüzden bu şekil eklenti yaptık.
                                if (Classes.Genel.AYARLAR.BAGIMSIZ_KULLANIM == false)
                                {
                                    Classes.Genel.BeepPlay();
                                    var result = JalmevexMessageBox.Confirm($"{txtBarcode.Text} Barkodlu Ürün Bulunamadı \n Eklemek İstermisiniz ?");

                                    if (result)
                                    {

                                        // Here the new card is prefilled with the full text as
                                        // both Barcode and Code.
                                        JalmevexPopup popup = new(new Popup.StokKartTanimlamaPopup(new DAL.Models.DP_STOKLAR()
                                        {
                                            Barcode = txtBarcode.Text,
                                            Code = txtBarcode.Text,
                                        }, true), true);
                                        popup.Baslik = "Stok Karti Ekle";
                                        popup.ShowDialog();
                                        if (popup.DialogResult == true)
                                        {
                                            // After creation, the full lookup (extra-barcode
                                            // table, then stock view) is repeated. A match is
                                            // added through the overload that takes no quantity.
                                            var stokUrun2 = new DPV_STOKLAR();
                                            var ekBarkod2 = new StokKartEkBarkodRepository().GetAll(x => x.BARCODE == txtBarcode.Text).FirstOrDefault();
                                            if (ekBarkod2 != null)
                                            {
                                                stokUrun2 = new StoklarViewRepository().GetAll(a => a.Logicalref == ekBarkod2.STOK_ID).FirstOrDefault();
                                                if (stokUrun2 == null)
                                                {
                                                    stokUrun2 = new StoklarViewRepository().GetAll(a => a.Barcode == txtBarcode.Text || a.Barcode2 == txtBarcode.Text).FirstOrDefault();
                                                }
                                            }
                                            else
                                            {
                                                stokUrun2 = new StoklarViewRepository().GetAll(a => a.Barcode == txtBarcode.Text || a.Barcode2 == txtBarcode.Text).FirstOrDefault();
                                            }
                                            if (stokUrun2 != null)
                                            {
                                                SepeteUrunEkle(stokUrun2);

                                            }
                                        }
                                    }

                                }
                                else
                                {
                                    Classes.Genel.BeepPlay();
                                    // satir was captured before the lookup, and the box is not
                                    // changed in between, so the alert shows the scanned text.
                                    JalmevexMessageBox.Alert($"{satir} Barkodlu Ürün Bulunamadı");
                                }
                                // Barkodlu Ürün Bulunamadı
                            }
                        }
                    }
                    else if (txtBarcode.Text.Contains("*"))
                    {
                        // Text such as "3*8690001" splits into a quantity part and a barcode part.
                        // Because the text contains '*', the split always yields at least two
                        // parts, so reading index 1 before the count check below cannot go out of
                        // range.
                        var quantityLine = txtBarcode.Text.Split('*');
                        decimal quantity;
                        // A point or a comma is taken as the decimal separator, so "1,5" and "1.5"
                        // are both one and a half. Text that does not parse becomes 0 and is
                        // rejected as "Hatalı Barkod".
                        if (!decimal.TryParse(quantityLine[0].Replace(',', '.'), NumberStyles.Number, CultureInfo.InvariantCulture, out quantity))
                        {
                            quantity = 0;
                        }
                        var barkod = quantityLine[1];
                        // More than one star, as in "2*3*8690001", gives three parts and is
                        // rejected as "Hatalı Barkod".
                        if (quantityLine.Length == 2)
                        {
                            if (quantity != 0)
                            {
                                var stokUrun = new DPV_STOKLAR();
                                // The barcode after the star goes through the same lookup:
                                // extra-barcode table first, then Barcode and Barcode2. A match is
                                // added with the parsed quantity, so "1,5*8690001" adds 1.5.
                                var ekBarkod = new StokKartEkBarkodRepository().GetAll(x => x.BARCODE == barkod).FirstOrDefault();
                                if (ekBarkod != null)
                                {
                                    stokUrun = new StoklarViewRepository().GetAll(a => a.Logicalref == ekBarkod.STOK_ID).FirstOrDefault();
                                    if (stokUrun == null)
                                    {
                                        stokUrun = new StoklarViewRepository().GetAll(a => a.Barcode == barkod || a.Barcode2 == barkod).FirstOrDefault();
                                    }
                                }
                                else
                                {
                                    stokUrun = new StoklarViewRepository().GetAll(a => a.Barcode == barkod || a.Barcode2 == barkod).FirstOrDefault();
                                }

                                if (stokUrun != null)
                                {
                                    // The typed quantity is passed as it was parsed, with no
                                    // rounding.
                                    SepeteUrunEkle(stokUrun, quantity);
                                }
                                else
                                {
                                    if (Classes.Genel.AYARLAR.BAGIMSIZ_KULLANIM == false)
                                    {
                                        Classes.Genel.BeepPlay();
                                        // The question and the alert name only the barcode part,
                                        // not the quantity prefix.
                                        var result = JalmevexMessageBox.Confirm($"{barkod} Barkodlu Ürün Bulunamadı \n Eklemek İstermisiniz ?");

                                        if (result)
                                        {

                                            JalmevexPopup popup = new(new Popup.StokKartTanimlamaPopup(new DAL.Models.DP_STOKLAR()
                                            {
                                                Barcode = barkod,
                                            }, true), true);
                                            popup.Baslik = "Stok Karti Ekle";
                                            popup.ShowDialog();
                                            if (popup.DialogResult == true)
                                            {
                                                // This lookup matches both barcode columns of the
                                                // stock view but skips the extra-barcode table.
                                                var newUrun = new StoklarViewRepository().GetAll(a => a.Barcode == barkod || a.Barcode2 == barkod).FirstOrDefault();
                                                if (newUrun != null)
                                                {
                                                    // A card created from this path is added through the
                                                    // overload without a quantity, so the typed quantity
                                                    // is not used.
                                                    SepeteUrunEkle(newUrun);
                                                }
                                            }
                                        }

                                    }
                                    else
                                    {
                                        Classes.Genel.BeepPlay();
                                        JalmevexMessageBox.Alert($"{barkod} Barkodlu Ürün Bulunamadı");
                                    }
                                }

                            }
                            else
                            {
                                Classes.Genel.BeepPlay();
                                JalmevexMessageBox.Alert($"Hatalı Barkod");
                            }
                        }
                        else
                        {
                            // Reached when the text has more than one star. As with a zero
                            // quantity, the user hears a beep and sees the same alert.
                            Classes.Genel.BeepPlay();
                            JalmevexMessageBox.Alert($"Hatalı Barkod");
                        }
                    }
                    else
                    {
                        // Any other text is a plain barcode: the extra-barcode table is checked
                        // first, then Barcode and Barcode2 on the stock view. A match is added
                        // through the overload without a quantity.
                        var stokUrun = new DPV_STOKLAR();
                        var ekBarkod = new StokKartEkBarkodRepository().GetAll(x => x.BARCODE == txtBarcode.Text).FirstOrDefault();
                        if (ekBarkod != null)
                        {
                            stokUrun = new StoklarViewRepository().GetAll(a => a.Logicalref == ekBarkod.STOK_ID).FirstOrDefault();
                            if (stokUrun == null)
                            {
                                stokUrun = new StoklarViewRepository().GetAll(a => a.Barcode == txtBarcode.Text || a.Barcode2 == txtBarcode.Text).FirstOrDefault();
                            }
                        }
                        else
                        {
                            stokUrun = new StoklarViewRepository().GetAll(a => a.Barcode == txtBarcode.Text || a.Barcode2 == txtBarcode.Text).FirstOrDefault();
                        }
                        if (stokUrun != null)
                        {
                            SepeteUrunEkle(stokUrun);
                        }
                        else
                        {
                            // Burada eğer ürün bağımsız kullanımda ise sistemi durdurmayalım. O stoku eklemek istemediler bu modulü bağımsız isteyenlere satıyoruz. Stok borcu ve onun muhasebe hesapları bizim başımıza sorun yaratıyor. O yüzden bu şekil eklenti yaptık.
                            if (Classes.Genel.AYARLAR.BAGIMSIZ_KULLANIM == false)
                            {
                                Classes.Genel.BeepPlay();
                                var result = JalmevexMessageBox.Confirm($"{txtBarcode.Text} Barkodlu Ürün Bulunamadı \n Eklemek İstermisiniz ?");

                                if (result)
                                {

                                    // The new card is prefilled with the typed text as its Barcode
                                    // only.
                                    JalmevexPopup popup = new(new Popup.StokKartTanimlamaPopup(new DAL.Models.DP_STOKLAR()
                                    {
                                        Barcode = txtBarcode.Text,
                                    }, true), true);
                                    popup.Baslik = "Stok Karti Ekle";
                                    popup.ShowDialog();
                                    if (popup.DialogResult == true)
                                    {
                                        // The newly created card is found by Barcode alone,
                                        // matched against the full typed text.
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
                                Classes.Genel.BeepPlay();
                                JalmevexMessageBox.Alert($"{txtBarcode.Text} Barkodlu Ürün Bulunamadı");
                            }
                        }
                    }
                    // Every Enter path that does not return early clears the box for the next
                    // scan, including failed lookups and cancelled popups.
                    txtBarcode.Text = null;
                    // The routed event is left unhandled, so other KeyUp handlers further along
                    // the route still receive it.
                    e.Handled = false;
                }
            }
            else
            {
                // Backspace on an already empty box leaves search mode and rebuilds the PLU button
                // grid from PLUUrunListesi.
                if (e.Key == Key.Back && string.IsNullOrEmpty(txtBarcode.Text))
                {
                    AramaAktifMi = false;
                    // The grid is hidden while its layout is rebuilt and is shown again
                    // afterwards.
                    UrunlerGrid.Visibility = Visibility.Hidden;
                    // Butonların otomatik yerleşmesini ayarlayın.
                    Classes.Genel.CreateDynamicGrid(UrunlerGrid, PLUUrunListesi.Count, Classes.Genel.TerminalAyar.SATIS_EKRANI_SUTUN_SAYISI.Value);
                    UrunlerGrid.Visibility = Visibility.Visible;
                    // Removing a handler that was never attached is a no-op in C#, so this line is
                    // harmless on every call.
                    UrunlerGrid.LayoutUpdated -= UrunlerGrid_LayoutUpdated;
                    // PLUUrunDoldur receives a new list built from PLUUrunListesi.
                    PLUUrunDoldur(PLUUrunListesi.ToList());
                }
                // Ürün ADI İLE BARKOD YERİNE ARAMA YAPALIM
                else if (e.Key == Key.Return && !string.IsNullOrEmpty(txtBarcode.Text))
                {
                    // The search needs more than two characters, counted before trimming, so "ab "
                    // passes with three characters while the search itself runs with "ab". Shorter
                    // text does nothing, and the box is not cleared.
                    if (txtBarcode.Text.Length > 2)
                    {
                        UrunAramaYap(txtBarcode.Text.Trim());
                    }
                }
            }
        }
    }
}
