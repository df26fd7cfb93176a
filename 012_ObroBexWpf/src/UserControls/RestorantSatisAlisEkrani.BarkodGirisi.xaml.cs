/*
 * Handles key releases in the barcode box of a restaurant sales screen and routes them by the
 * AramaAktifMi flag. Outside search mode, Add and Subtract change the Miktar of the selected
 * basket item, or of the first item in SepeturunListesi. Delete removes that item through
 * UrunCikart and then calls SiparisKaydetVeyaGuncelle. Return resolves the typed text in one of
 * three forms: a 13-character scale label with a configured two-character prefix, a
 * "quantity*barcode" entry, or a plain barcode. Each form tries the extra-barcode repository
 * first, then the stock view by Barcode or Barcode2, and on a miss offers a stock-card popup or
 * shows an alert, depending on Genel.AYARLAR.BAGIMSIZ_KULLANIM. In search mode, Return runs
 * UrunAramaYap, and Backspace on an empty box rebuilds the PLU grid.
 */
namespace ObroBex.Wpf.UserControls
{
    using ObroBex.BLL;
    using ObroBex.DAL.Models;
    using ObroBex.Wpf.Classes;
    using ObroBex.Wpf.Popup;
    using System;
    using System.Collections.Generic;
    using System.Globalization;
    using System.Linq;
    using System.Windows;
    using System.Windows.Controls;
    using System.Windows.Input;

    /// <summary>
    /// Interaction logic for RestorantSatisAlisEkrani.xaml
    /// </summary>
    public partial class RestorantSatisAlisEkrani : UserControl
    {
        /// <summary>
        /// The branches read both e.Key and the current txtBarcode.Text, so the same key can act
        /// differently depending on what the box holds and on AramaAktifMi.
        /// </summary>
        private void txtBarcode_KeyUp_1(object sender, KeyEventArgs e)
        {
            // carpan stays 1 and is passed only when a 13-character text has no scale prefix, so
            // that branch adds the product with an explicit multiplier of 1.
            var carpan = 1;
            // This test is on the text, not the key, and runs before the mode check. A box holding
            // exactly one space turns search mode on and returns, even if search mode is already
            // on. A space typed after other characters does not trigger it.
            if (txtBarcode.Text == " ")
            {
                AramaAktifMi = true;
                return;
            }

            // Outside search mode, only Add, Subtract, Delete and Return do anything; any other
            // key leaves the text as typed.
            if (!AramaAktifMi)
            {
                if (e.Key == Key.Add)
                {
                    // The box is cleared on every Add press, even when there is no item to change.
                    txtBarcode.Text = "";
                    // The selected item takes precedence over the first item in the list. When
                    // neither exists, the press only clears the box.
                    if (SeciliSepetItem != null)
                    {
                        SeciliSepetItem.Miktar = SeciliSepetItem.Miktar + 1;
                        // TutarHesapla runs after each Miktar change so the totals follow the new
                        // count.
                        TutarHesapla();
                        return;
                    }
                    else
                    {
                        var sonucUrun = SepeturunListesi.FirstOrDefault();
                        if (sonucUrun != null)
                        {
                            sonucUrun.Miktar = sonucUrun.Miktar + 1;
                            TutarHesapla();
                        }
                        return;
                    }
                }
                else if (e.Key == Key.Subtract)
                {
                    // As with Add, the box is cleared whether or not any count changes.
                    txtBarcode.Text = "";
                    if (SeciliSepetItem != null)
                    {
                        // Miktar is lowered only while it is above 1. At 1 the press does nothing
                        // and TutarHesapla is not called, so this key never takes an item below 1
                        // or removes it.
                        if (SeciliSepetItem.Miktar > 1)
                        {
                            SeciliSepetItem.Miktar = SeciliSepetItem.Miktar - 1;
                            TutarHesapla();
                        }
                        return;
                    }
                    else
                    {
                        var sonucUrun = SepeturunListesi.FirstOrDefault();
                        if (sonucUrun != null)
                        {
                            // Same floor as above: the first basket item is decremented only while
                            // its Miktar is above 1.
                            if (sonucUrun.Miktar > 1)
                            {
                                sonucUrun.Miktar = sonucUrun.Miktar - 1;
                                TutarHesapla();
                            }
                        }
                        return;
                    }
                }
                else if (e.Key == Key.Delete)
                {
                    txtBarcode.Text = "";
                    if (SeciliSepetItem != null)
                    {
                        // Delete removes the selected item when there is one. Otherwise it removes
                        // the first basket item.
                        UrunCikart(SeciliSepetItem);
                    }
                    else
                    {
                        // sonucUrun is null when SepeturunListesi is empty, and it is passed to
                        // UrunCikart as is.
                        var sonucUrun = SepeturunListesi.FirstOrDefault();
                        UrunCikart(sonucUrun);
                    }
                    // SiparisKaydetVeyaGuncelle runs after every Delete press, whichever item was
                    // chosen.
                    SiparisKaydetVeyaGuncelle();
                    return;
                }
                else if (e.Key == Key.Return && Extensions.NullorEmtyCheck(txtBarcode.Text))
                {
                    // bayrakList gathers the scale prefixes from both settings into one list for
                    // the prefix test. If either setting is null, the method shows an alert and
                    // returns before the box is cleared at the end.
                    List<string> bayrakList = new List<string>();
                    if (Genel.TerminalAyar.BARKOD_TERAZI_ADET_BAYRAK_KODLARI == null)
                    {
                        JalmevexMessageBox.Alert("Barkod Terazi Adet Bayrak Kodu Ayarlı Değil'");
                        return;
                    }
                    if (Genel.TerminalAyar.BARKOD_TERAZI_AGIRLIK_BAYRAK_KODLARI == null)
                    {
                        JalmevexMessageBox.Alert("Barkod Terazi Ağırlık Bayrak Kodu Ayarlı Değil'");
                        return;
                    }

                    // Split(',') does not trim, so the settings must list prefixes without spaces.
                    // For example, "21, 22" yields " 22", which never equals a two-character
                    // prefix.
                    var adetBayraklari = Genel.TerminalAyar.BARKOD_TERAZI_ADET_BAYRAK_KODLARI.Split(',');
                    var agirlikBayraklari = Genel.TerminalAyar.BARKOD_TERAZI_AGIRLIK_BAYRAK_KODLARI.Split(',');
                    foreach (var adetBayrak in adetBayraklari)
                    {
                        bayrakList.Add(adetBayrak);
                    }
                    foreach (var adetAgirlik in agirlikBayraklari)
                    {
                        bayrakList.Add(adetAgirlik);
                    }
                    // Only text of exactly 13 characters is tested for a scale prefix. Other
                    // lengths go to the '*' test or to the plain-barcode lookup.
                    if (txtBarcode.Text.Length == 13)
                    {
                        // The first two characters are compared with every configured prefix,
                        // whether it came from the count setting or the weight setting.
                        var kontrolEdilecek = txtBarcode.Text.Substring(0, 2);
                        if (bayrakList.Contains(kontrolEdilecek))
                        {
                            // The divisor is chosen with string.Contains on the raw weight
                            // setting, not on the split list. The prefix counts as a weight prefix
                            // whenever that setting text contains it; otherwise the divisor for
                            // count prefixes is used.
                            var kontrolBolen = Genel.TerminalAyar.BARKOD_TERAZI_AGIRLIK_BAYRAK_KODLARI.Contains(kontrolEdilecek)
                                                      ? Genel.TerminalAyar.BARKOD_TERAZI_AGIRLIK_BAYRAK_KODLARI_BOLEN
                                                      : Genel.TerminalAyar.BARKOD_TERAZI_ADET_BAYRAK_KODLARI_BOLEN;
                            // The first 7 characters (prefix plus item code) form the lookup key,
                            // and characters 8 to 12 hold the amount; the 13th character is not
                            // read. For example, "2112345006508" gives the key "2112345" and the
                            // amount "00650", which is 650.
                            var newBarKod = txtBarcode.Text.Substring(0, 7);
                            // Convert.ToDecimal throws a FormatException if those five characters
                            // are not numeric. An amount of zero skips the lookup without any
                            // alert, and the box is still cleared at the end.
                            var miktar = Convert.ToDecimal(txtBarcode.Text.Substring(7, 5));
                            if (miktar != 0)
                            {
                                // The amount is divided by the chosen divisor. With the example
                                // amount 650 and a divisor of 1000, miktarHesa is 0.65.
                                decimal miktarHesa = Convert.ToDecimal(txtBarcode.Text.Substring(7, 5)) / Convert.ToDecimal(kontrolBolen);
                                var stokUrun = new DPV_STOKLAR();

                                // The full 13-character label is tried first against the extra
                                // barcodes. If one matches, its STOK_ID selects the stock record;
                                // if that record is missing, the full label is searched in Barcode
                                // and Barcode2.
                                var stokkartEkBarkodList = new StokKartEkBarkodRepository().GetAll(x => x.BARCODE == txtBarcode.Text).FirstOrDefault();

                                if (stokkartEkBarkodList != null)
                                {
                                    stokUrun = new StoklarViewRepository().GetAll(a => a.Logicalref == stokkartEkBarkodList.STOK_ID).FirstOrDefault();
                                    if (stokUrun == null)
                                    {
                                        stokUrun = new StoklarViewRepository().GetAll(a => a.Barcode == txtBarcode.Text || a.Barcode2 == txtBarcode.Text).FirstOrDefault();
                                    }
                                }
                                else
                                {
                                    // With no extra-barcode match, the search uses the 7-character
                                    // key, so one stock card matches labels that differ only in
                                    // amount.
                                    stokUrun = new StoklarViewRepository().GetAll(a => a.Barcode == newBarKod || a.Barcode2 == newBarKod).FirstOrDefault();
                                }

                                if (stokUrun != null)
                                {
                                    // This is the only call that passes the computed amount
                                    // together with true as the third argument. The other branches
                                    // pass fewer arguments.
                                    SepeteUrunEkle(stokUrun, miktarHesa, true);
                                }
                                else
                                {
                                    // When BAGIMSIZ_KULLANIM is false, the user may create a
                                    // missing card. Otherwise only an alert is shown.
                                    if (Genel.AYARLAR.BAGIMSIZ_KULLANIM == false)
                                    {
                                        Genel.BeepPlay();
                                        var result = JalmevexMessageBox.Confirm(txtBarcode.Text + " Barkodlu Ürün Bulunamadı \n Eklemek İstermisiniz ?");
                                        if (result)
                                        {
                                            // The new stock card is prefilled with the full
                                            // 13-character label, not the 7-character key. The
                                            // re-lookup afterwards matches only Barcode and adds
                                            // the product with the quantity read from the label.
                                            JalmevexPopup popup = new JalmevexPopup(new StokKartTanimlamaPopup(new DP_STOKLAR { Barcode = txtBarcode.Text }, true), true);
                                            popup.Baslik = "Stok Karti Ekle";
                                            popup.ShowDialog();
                                            if (popup.DialogResult == true)
                                            {
                                                var Stokc = new StoklarViewRepository().GetAll(a => a.Barcode == txtBarcode.Text).FirstOrDefault();
                                                if (Stokc != null)
                                                {
                                                    SepeteUrunEkle(Stokc, miktarHesa, true);
                                                }
                                            }
                                        }
                                    }
                                    else
                                    {
                                        Genel.BeepPlay();
                                        // The alert names the 7-character key, while the
                                        // confirmation above names the full label.
                                        JalmevexMessageBox.Alert(newBarKod + " Barkodlu Ürün Bulunamadı");
                                    }
                                }
                            }
                        }
                        else
                        {
                            // A 13-character text without a configured prefix is looked up as an
                            // ordinary barcode using the full text. barkodUzun keeps a copy of
                            // that text for the alert.
                            string barkodUzun = txtBarcode.Text;
                            DPV_STOKLAR stokUrun = new DPV_STOKLAR();

                            var stokkartEkBarkodList = new StokKartEkBarkodRepository().GetAll(x => x.BARCODE == txtBarcode.Text).FirstOrDefault();

                            if (stokkartEkBarkodList != null)
                            {
                                stokUrun = new StoklarViewRepository().GetAll(a => a.Logicalref == stokkartEkBarkodList.STOK_ID).FirstOrDefault();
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
                                SepeteUrunEkle(stokUrun, carpan);
                            }
                            else
                            {
                                if (Genel.AYARLAR.BAGIMSIZ_KULLANIM == false)
                                {
                                    Genel.BeepPlay();
                                    var result = JalmevexMessageBox.Confirm(txtBarcode.Text + " Barkodlu Ürün Bulunamadı \n Eklemek İstermisiniz ?");
                                    if (result)
                                    {
                                        // Here the new card is prefilled with the text as both
                                        // Barcode and Code.
                                        JalmevexPopup popup = new JalmevexPopup(new StokKartTanimlamaPopup(new DP_STOKLAR { Barcode = txtBarcode.Text, Code = txtBarcode.Text }, true), true);
                                        popup.Baslik = "Stok Karti Ekle";
                                        popup.ShowDialog();
                                        if (popup.DialogResult == true)
                                        {
                                            DPV_STOKLAR stokUrun2 = new DPV_STOKLAR();

                                            // After the card is saved, the lookup repeats the same
                                            // order (extra barcode first, then Barcode or
                                            // Barcode2), so a card saved with an extra barcode is
                                            // also found.
                                            var stokkartEkBarkodList2 = new StokKartEkBarkodRepository().GetAll(x => x.BARCODE == txtBarcode.Text).FirstOrDefault();

                                            if (stokkartEkBarkodList2 != null)
                                            {
                                                stokUrun2 = new StoklarViewRepository().GetAll(a => a.Logicalref == stokkartEkBarkodList2.STOK_ID).FirstOrDefault();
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
                                                // The product found again is added without carpan.
                                                SepeteUrunEkle(stokUrun2);
                                            }
                                        }
                                    }
                                }
                                else
                                {
                                    Genel.BeepPlay();
                                    JalmevexMessageBox.Alert(barkodUzun + " Barkodlu Ürün Bulunamadı");
                                }
                            }
                        }
                    }
                    else if (txtBarcode.Text.Contains("*"))
                    {
                        // Because the text contains '*', Split yields at least two parts, so index
                        // 1 always exists. The quantity is parsed before the part count is
                        // checked; a point or a comma is taken as the decimal separator, and an
                        // unreadable quantity counts as zero. For example, "3*8690000000000" adds
                        // three of that barcode.
                        var barkodArr = txtBarcode.Text.Split('*');
                        decimal miktar;
                        decimal.TryParse(barkodArr[0].Replace(',', '.'), NumberStyles.Number, CultureInfo.InvariantCulture, out miktar);
                        var barkod = barkodArr[1];

                        // More than one '*' gives more than two parts and falls through to the
                        // alert below. For example, "2*3*869" is rejected.
                        if (barkodArr.Length == 2)
                        {
                            // A zero or unparsable quantity is rejected with an alert. For
                            // example, "*869" parses an empty string and gets 0.
                            // NumberStyles.Number allows a leading sign, so "-2*869" passes
                            // through as -2.
                            if (miktar != 0)
                            {
                                var stokUrun = new DPV_STOKLAR();

                                // The extra-barcode table and the stock view are searched with
                                // only the part after '*', never with the whole typed text.
                                var stokkartEkBarkodList = new StokKartEkBarkodRepository().GetAll(x => x.BARCODE == barkod).FirstOrDefault();

                                if (stokkartEkBarkodList != null)
                                {
                                    stokUrun = new StoklarViewRepository().GetAll(a => a.Logicalref == stokkartEkBarkodList.STOK_ID).FirstOrDefault();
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
                                    SepeteUrunEkle(stokUrun, miktar);
                                }
                                else
                                {
                                    if (Genel.AYARLAR.BAGIMSIZ_KULLANIM == false)
                                    {
                                        Genel.BeepPlay();
                                        var result = JalmevexMessageBox.Confirm(barkod + " Barkodlu Ürün Bulunamadı \n Eklemek İstermisiniz ?");
                                        if (result)
                                        {
                                            // The new card is prefilled with only the barcode
                                            // part, without the quantity prefix.
                                            JalmevexPopup popup = new JalmevexPopup(new StokKartTanimlamaPopup(new DP_STOKLAR { Barcode = barkod }, true), true);
                                            popup.Baslik = "Stok Karti Ekle";
                                            popup.ShowDialog();
                                            if (popup.DialogResult == true)
                                            {
                                                // After the card is saved, only Barcode or Barcode2
                                                // is searched; the extra-barcode table is skipped.
                                                var Stokc = new StoklarViewRepository().GetAll(a => a.Barcode == barkod || a.Barcode2 == barkod).FirstOrDefault();
                                                if (Stokc != null)
                                                {
                                                    // A card created from a "quantity*barcode" entry is
                                                    // added without the typed quantity miktar.
                                                    SepeteUrunEkle(Stokc);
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
                        // Any other text, meaning neither 13 characters long nor containing '*',
                        // is looked up whole and added with no quantity argument.
                        var stokUrun = new DPV_STOKLAR();

                        var stokkartEkBarkodList = new StokKartEkBarkodRepository().GetAll(x => x.BARCODE == txtBarcode.Text).FirstOrDefault();

                        if (stokkartEkBarkodList != null)
                        {
                            stokUrun = new StoklarViewRepository().GetAll(a => a.Logicalref == stokkartEkBarkodList.STOK_ID).FirstOrDefault();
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
                            if (Genel.AYARLAR.BAGIMSIZ_KULLANIM == false)
                            {
                                Genel.BeepPlay();
                                var result = JalmevexMessageBox.Confirm(txtBarcode.Text + " Barkodlu Ürün Bulunamadı \n Eklemek İstermisiniz ?");
                                if (result)
                                {
                                    // Unlike the 13-character plain case, the new card gets only
                                    // Barcode, not Code.
                                    JalmevexPopup popup = new JalmevexPopup(new StokKartTanimlamaPopup(new DP_STOKLAR { Barcode = txtBarcode.Text }, true), true);
                                    popup.Baslik = "Stok Karti Ekle";
                                    popup.ShowDialog();
                                    if (popup.DialogResult == true)
                                    {
                                        // After the card is saved, only Barcode is searched, so a
                                        // card saved with the text only in Barcode2 is not added
                                        // here.
                                        var Stokc = new StoklarViewRepository().GetAll(a => a.Barcode == txtBarcode.Text).FirstOrDefault();
                                        if (Stokc != null)
                                        {
                                            SepeteUrunEkle(Stokc);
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

                    // The box is cleared after every Return path that reaches this point,
                    // including not-found, zero-amount and rejected entries. Only the two early
                    // returns for missing prefix settings keep the text.
                    txtBarcode.Text = null;
                    // Handled stays false, so the key event keeps routing to other handlers.
                    e.Handled = false;
                }
            }
            else if (AramaAktifMi)
            {
                // Backspace with an empty box leaves search mode and puts the PLU grid back. It is
                // the only way out of search mode in this handler.
                if (e.Key == Key.Back && string.IsNullOrEmpty(txtBarcode.Text))
                {
                    AramaAktifMi = false;
                    // The grid is hidden while its rows and columns are rebuilt, then shown again
                    // before it is refilled.
                    UrunlerGrid.Visibility = Visibility.Hidden;
                    // The cell count comes from PLUUrunListesi.Count and the column count from the
                    // terminal setting, read through .Value, so that setting must be set.
                    Genel.CreateDynamicGrid(UrunlerGrid, PLUUrunListesi.Count, Genel.TerminalAyar.SATIS_EKRANI_SUTUN_SAYISI.Value);
                    UrunlerGrid.Visibility = Visibility.Visible;
                    // Removing a handler that is not attached has no effect, so this line is
                    // harmless whether or not the search attached UrunlerGrid_LayoutUpdated.
                    UrunlerGrid.LayoutUpdated -= UrunlerGrid_LayoutUpdated;
                    // ToList hands PLUUrunDoldur a new list, so it iterates a snapshot rather than
                    // PLUUrunListesi itself.
                    PLUUrunDoldur(PLUUrunListesi.ToList());
                    return;
                }
                else if (e.Key == Key.Return && !string.IsNullOrEmpty(txtBarcode.Text))
                {
                    // The length is checked before Trim. For example, "  a" passes the test and
                    // searches for "a". Shorter text returns without searching, and in this mode
                    // the box is never cleared.
                    if (txtBarcode.Text.Length > 2)
                    {
                        UrunAramaYap(txtBarcode.Text.Trim());
                    }
                    return;
                }
            }
        }
    }
}
