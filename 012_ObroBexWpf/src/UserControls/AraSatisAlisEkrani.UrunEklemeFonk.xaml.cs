/*
 * Adds a product to this control's sales basket, either by raising the quantity of a matching
 * basket line or by building a new SepetItem line. An inactive product only raises an alert. For
 * products with options, a modal choice popup runs first; the picked options become the line's
 * option text and add their prices to the unit price, and cancelling ends the call. The quantity
 * comes from the miktar argument, the scale reading TeraziValue or a MiktarGirisiPopup dialog,
 * depending on the product's PLU, the terazi1flag and Terazi1Sabitmi fields, and
 * miktarPencereAcma. New lines get the click handler and go through SepetLayoutEkle; then totals
 * are recomputed, a beep plays and the customer display may be refreshed.
 */
using DevExpress.Mvvm.Native;
using LiveCharts.Wpf;
using ObroBex.BLL;
using ObroBex.DAL;
using ObroBex.DAL.Models;
using ObroBex.Wpf.Classes;
using ObroBex.Wpf.Popup;
using Microsoft.Win32;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Threading;
using static System.Net.Mime.MediaTypeNames;

namespace ObroBex.Wpf.UserControls
{
    /// <summary>
    /// Interaction logic for AraSatisAlisEkrani.xaml
    /// </summary>
    public partial class AraSatisAlisEkrani : UserControl
    {
        private delegate void UpdateUiTextDelegate(string text);

        /// <summary>
        /// Urun is read with no null check, so callers must pass a product even though the
        /// parameter defaults to null. When miktarPencereAcma is true, all four quantity popups are
        /// skipped, and lines are merged or added without asking. The option popup still appears in
        /// that case.
        /// </summary>
        public async void UrunEklemeFonk(DPV_STOKLAR Urun = null, decimal? miktar = null, bool? miktarPencereAcma = false)
        {
            // Refreshes the cached settings on every call, so SepetItem construction and the stock
            // display check below use the current values.
            ayar = Genel.AYARLAR;
            if (Urun.ACTIVE)
            {
                // Holds the options picked in the popup. It stays null for products without
                // options or when no active options exist, and the checks below treat null and an
                // empty list alike as "no options".
                List<DP_ACIKLAMA> _secilenAciklamaListesi = null;
                var aciklamaList = new List<DP_ACIKLAMA>();
                if (Urun.SecenekliUrun == true)
                {
                    // Only option rows whose STOCKREF matches this product's Logicalref and whose
                    // ACTIVE is 1 are offered. If there are none, the popup is skipped and the
                    // product is added plain.
                    aciklamaList = new AciklamaRepository().GetAll(x => x.STOCKREF == Urun.Logicalref && x.ACTIVE == 1).ToList();
                    if (aciklamaList.Count > 0)
                    {
                        // Dims the control while the modal popup is open; both the cancel path and
                        // the normal path set it back to 1.
                        this.Opacity = 0.9;

                        var restoranUrunAciklamaSecim = new RestoranUrunAciklamaSecimPopup(aciklamaList);
                        var win = new JalmevexPopup(restoranUrunAciklamaSecim, true);
                        win.Baslik = "Ürün Seçenekleri";

                        win.ShowDialog();
                        // On cancel the method returns at once, before totals, the beep and the
                        // customer display update, so the basket is left untouched.
                        if (win.DialogResult == true)
                        {
                            // Seçimden dönen açıklamaları listeye al
                            _secilenAciklamaListesi = restoranUrunAciklamaSecim.SecilenAciklamaListesi;
                        }
                        else
                        {
                            this.Opacity = 1;
                            return;
                        }

                        this.Opacity = 1;
                        restoranUrunAciklamaSecim = null;
                        win = null;
                    }
                    aciklamaList = null;

                }

                // Matching only happens when SATIS_URUN_GRUBLA is on. Otherwise urunVarMi stays
                // false and every call builds a new line.
                var urunVarMi = false;
                if (Genel.AYARLAR.SATIS_URUN_GRUBLA == true)
                {
                    foreach (var item in this.SepeturunListesi)
                    {
                        // Lines merge only when the product ref, the unit name and the chosen
                        // option text all match, so the existing line keeps its own option text
                        // and unit price.
                        if (item.UrunId == Urun.Logicalref && item.STOK.Unitname == Urun.Unitname
                            && (item.UrunAciklama ?? "") == (_secilenAciklamaListesi != null && _secilenAciklamaListesi.Count > 0 ? string.Join(", ", _secilenAciklamaListesi.Select(x => x.TEXT)) : ""))
                        {
                            // Products whose PLU is "2" take their quantity from the scale or the
                            // quantity popup; the miktar argument is ignored for them here.
                            if (Urun.PLU == "2")
                            {
                                if (terazi1flag && Terazi1Sabitmi == true)
                                {
                                    // A positive scale reading is rounded to four places and added
                                    // without asking; for example, a reading of 1.23456 adds
                                    // 1.2346 to the line.
                                    if (TeraziValue > 0)
                                    {
                                        var miktarString = Math.Round(TeraziValue, 4);
                                        item.Miktar += Convert.ToDecimal(miktarString);
                                    }
                                    else
                                    {
                                        // When the scale is marked fixed but reads zero, the
                                        // quantity popup is used instead, unless popups are
                                        // suppressed.
                                        this.Opacity = 0.9;

                                        if (miktarPencereAcma != true)
                                        {
                                            var layout = new MiktarGirisiPopup(item);
                                            var win = new JalmevexPopup(layout, true);
                                            win.Baslik = "Miktar Girişi";
                                            win.ShowDialog();
                                            if (win.DialogResult == true)
                                            {
                                                // The new total is checked with the rounded entry,
                                                // but the entry is added as returned. For example, a
                                                // line at 2 with -0.5 entered becomes 1.5, while -3
                                                // gives -1 and only raises the alert.
                                                decimal evetOncesiMiktar = item.Miktar;
                                                decimal eklenenMiktar = Math.Round(layout.GirilenMiktar, 4);
                                                decimal toplam = evetOncesiMiktar + eklenenMiktar;
                                                if (toplam > 0)
                                                {
                                                    item.Miktar += layout.GirilenMiktar;

                                                    TutarHesapla();
                                                }
                                                else
                                                {
                                                    JalmevexMessageBox.Alert("Miktar 0 dan Küçük Olamaz");
                                                }
                                            }
                                            this.Opacity = 1;
                                            layout = null;
                                            win = null;
                                        }
                                        else
                                        {
                                            this.Opacity = 1;
                                        }





                                    }
                                }

                                // With no scale, every merge into a product with PLU "2" asks for
                                // the quantity. When terazi1flag is true but Terazi1Sabitmi is
                                // not, neither block runs and the matched line stays unchanged.
                                if (terazi1flag == false)
                                {
                                    if (miktarPencereAcma != true)
                                    {
                                        this.Opacity = 0.9;
                                        var layout = new MiktarGirisiPopup(item);
                                        var win = new JalmevexPopup(layout, true);
                                        win.Baslik = "Miktar Girişi";
                                        win.ShowDialog();
                                        if (win.DialogResult == true)
                                        {

                                            decimal evetOncesiMiktar = item.Miktar;
                                            decimal eklenenMiktar = Math.Round(layout.GirilenMiktar, 4);
                                            decimal toplam = evetOncesiMiktar + eklenenMiktar;
                                            if (toplam > 0)
                                            {
                                                item.Miktar += layout.GirilenMiktar;

                                                TutarHesapla();
                                            }
                                            else
                                            {
                                                JalmevexMessageBox.Alert("Miktar 0 dan Küçük Olamaz");
                                            }

                                        }
                                        this.Opacity = 1;
                                        layout = null;
                                        win = null;
                                    }

                                }
                            }
                            else
                            {
                                // Other products add miktar rounded to four places; for example,
                                // 0.5 takes a line from 2 to 2.5. Without miktar, the line goes up
                                // by one.
                                if (miktar != null)
                                {
                                    var yeniMiktar = Math.Round(miktar.Value, 4);
                                    item.Miktar += yeniMiktar;
                                }
                                else
                                {
                                    item.Miktar++;
                                }
                            }
                            // Set even when the popup was cancelled or the entry was rejected, so
                            // a matched product never falls through to creating a second line.
                            urunVarMi = true;
                            break;
                        }

                        // Reset on each line that does not match; only the break above leaves it
                        // true.
                        urunVarMi = false;
                    }
                }

                // Reached when grouping is off or no basket line matched, so a new line is built.
                if (urunVarMi == false)
                {
                    if (Urun.PLU == "2")
                    {
                        // Fixed-scale case. If terazi1flag is true but Terazi1Sabitmi is not, this
                        // block and the one below are both skipped, and nothing is added for this
                        // product.
                        if (terazi1flag && Terazi1Sabitmi == true)
                        {

                            SepetItem itemc = new SepetItem(Urun, this.ayar);
                            itemc.Barcode1 = Urun.Barcode;
                            itemc.UrunAdi = Urun.Name;

                            // Seçilen açıklamaları birleştirip ekle
                            if (_secilenAciklamaListesi != null && _secilenAciklamaListesi.Count > 0)
                            {
                                // Joins the option texts with ", ", so options A and B give "A,
                                // B". This is the same string the grouping check compares against.
                                var aciklamaMetni = string.Join(", ", _secilenAciklamaListesi.Select(x => x.TEXT));
                                itemc.UrunAciklama = aciklamaMetni;
                            }

                            // Remaining stock is looked up only when
                            // SATISTA_DEPO_MIKTARI_GORUNTULE is on; otherwise the line shows none.
                            if (this.ayar.SATISTA_DEPO_MIKTARI_GORUNTULE == true)
                            {
                                itemc.KalanStokMiktari = Genel.KalanStokMiktariGetir(Urun.Logicalref);
                            }
                            else
                            {
                                itemc.KalanStokMiktari = null;
                            }


                            itemc.UrunId = Urun.Logicalref;
                            itemc.Tag = Urun;
                            itemc.BirimFiyati = fiyatGetir(Urun);

                            if (Urun.SatistaYazdir != null)
                            {
                                itemc.SatistaYazdir = (bool)Urun.SatistaYazdir;
                            }

                            if (_secilenAciklamaListesi != null && _secilenAciklamaListesi.Count > 0)
                            {
                                // Options with a null PRICE are skipped. A base price of 50 with
                                // option prices 5, null and 2.5 gives a unit price of 57.5.
                                var aciklamaToplamFiyat = _secilenAciklamaListesi
                                        .Where(x => x.PRICE != null)
                                        .Sum(x => (decimal)x.PRICE);
                                itemc.BirimFiyati += aciklamaToplamFiyat;
                            }

                            itemc.BirimTuru = Urun.Unitname;
                            // A product with no VAT value is treated as 0%.
                            itemc.KDV = Urun.VAT ?? 0;


                            // The click handler is attached before SepetLayoutEkle, so the line is
                            // interactive as soon as it appears. The line's own total is then
                            // computed from Miktar and BirimFiyati.
                            if (TeraziValue > 0)
                            {
                                var roundedTeraziValue = Math.Round(TeraziValue, 4);
                                itemc.Miktar = Convert.ToDecimal(roundedTeraziValue);
                                itemc.JalmevexSepetItemClick += İtem_JalmevexSepetItemClick;
                                this.SepetLayoutEkle(itemc);
                                itemc.TutarHesapla();
                            }
                            else
                            {
                                // If popups are suppressed and the scale reads zero, no line is
                                // added.
                                if (miktarPencereAcma != true)
                                {
                                    this.Opacity = 0.9;
                                    var layout = new MiktarGirisiPopup(itemc);
                                    var win = new JalmevexPopup(layout, true);
                                    win.Baslik = "Miktar Girişi";
                                    win.ShowDialog();
                                    if (win.DialogResult == true)
                                    {
                                        // Unlike a merge, a new line needs a strictly positive
                                        // entry. Zero or a negative value raises the alert and
                                        // discards the prepared item.
                                        if (layout.GirilenMiktar > 0)
                                        {
                                            var roundedMiktar = Math.Round(layout.GirilenMiktar, 4);
                                            itemc.Miktar = Convert.ToDecimal(roundedMiktar);



                                            itemc.JalmevexSepetItemClick += İtem_JalmevexSepetItemClick;
                                            this.SepetLayoutEkle(itemc);
                                            itemc.TutarHesapla();
                                        }
                                        else
                                        {
                                            JalmevexMessageBox.Alert("0 dan Büyük Miktar Girmelisiniz");
                                        }


                                    }
                                    this.Opacity = 1;
                                    layout = null;
                                    win = null;
                                }

                            }
                        }


                        if (terazi1flag == false)
                        {
                            // Dims the control before the optional popup. Both branches below set
                            // the opacity back to 1.
                            this.Opacity = 0.9;

                            SepetItem item = new SepetItem(Urun, this.ayar);
                            item.Barcode1 = Urun.Barcode;
                            item.UrunAdi = Urun.Name;
                            if (Urun.SatistaYazdir != null)
                            {
                                item.SatistaYazdir = (bool)Urun.SatistaYazdir;
                            }

                            // Seçilen açıklamaları birleştirip ekle
                            if (_secilenAciklamaListesi != null && _secilenAciklamaListesi.Count > 0)
                            {
                                var aciklamaMetni = string.Join(", ", _secilenAciklamaListesi.Select(x => x.TEXT));
                                item.UrunAciklama = aciklamaMetni;
                            }

                            if (this.ayar.SATISTA_DEPO_MIKTARI_GORUNTULE == true)
                            {
                                item.KalanStokMiktari = Genel.KalanStokMiktariGetir(Urun.Logicalref);
                            }
                            else
                            {
                                item.KalanStokMiktari = null;
                            }
                            var kalanStok = Convert.ToDecimal(Urun.AMOUNT);

                            item.UrunId = Urun.Logicalref;
                            item.Tag = Urun;
                            item.BirimFiyati = fiyatGetir(Urun);

                            if (_secilenAciklamaListesi != null && _secilenAciklamaListesi.Count > 0)
                            {
                                var aciklamaToplamFiyat = _secilenAciklamaListesi
                                        .Where(x => x.PRICE != null)
                                        .Sum(x => (decimal)x.PRICE);
                                item.BirimFiyati += aciklamaToplamFiyat;
                            }

                            item.BirimTuru = Urun.Unitname;
                            item.KDV = Urun.VAT ?? 0;
                            // The default quantity is miktar when it is positive, otherwise 1.
                            // This value stands as is when the popup is suppressed; otherwise the
                            // popup's entry replaces it.
                            if (miktar != null && miktar > 0)
                            {
                                item.Miktar = (decimal)miktar;
                            }
                            else
                            {
                                item.Miktar = 1;
                            }

                            if (miktarPencereAcma != true)
                            {

                                var layout = new MiktarGirisiPopup(item);
                                var win = new JalmevexPopup(layout, true);
                                win.Baslik = "Miktar Girişi";
                                win.ShowDialog();
                                // Cancelling the popup discards the prepared item, so no line is
                                // added.
                                if (win.DialogResult == true)
                                {

                                    // Entries are rounded to four places before being stored; zero
                                    // or negative entries are refused.
                                    if (layout.GirilenMiktar > 0)
                                    {
                                        var roundedMiktar = Math.Round(layout.GirilenMiktar, 4);
                                        item.Miktar = roundedMiktar;

                                        item.JalmevexSepetItemClick += İtem_JalmevexSepetItemClick;
                                        this.SepetLayoutEkle(item);
                                        item.TutarHesapla();
                                        TutarHesapla();
                                    }
                                    else
                                    {
                                        JalmevexMessageBox.Alert("0 dan Büyük Miktar Girmelisiniz");
                                    }

                                }
                                this.Opacity = 1;
                                layout = null;
                                win = null;
                            }
                            else
                            {
                                // With popups suppressed, the item is added straight away with the
                                // default quantity set above.
                                item.JalmevexSepetItemClick += İtem_JalmevexSepetItemClick;
                                this.SepetLayoutEkle(item);
                                item.TutarHesapla();
                                this.Opacity = 1;
                            }








                        }
                    }
                    else
                    {
                        // Products whose PLU is not "2" never open a quantity popup. Any non-null
                        // miktar, zero included, becomes the quantity; otherwise it is 1.
                        SepetItem item = new SepetItem(Urun, this.ayar);
                        item.Barcode1 = Urun.Barcode;
                        item.UrunAdi = Urun.Name;
                        if (Urun.SatistaYazdir != null)
                        {
                            item.SatistaYazdir = (bool)Urun.SatistaYazdir;
                        }

                        // Seçilen açıklamaları birleştirip ekle
                        if (_secilenAciklamaListesi != null && _secilenAciklamaListesi.Count > 0)
                        {
                            var aciklamaMetni = string.Join(", ", _secilenAciklamaListesi.Select(x => x.TEXT));
                            item.UrunAciklama = aciklamaMetni;
                        }

                        if (this.ayar.SATISTA_DEPO_MIKTARI_GORUNTULE == true)
                        {
                            item.KalanStokMiktari = Genel.KalanStokMiktariGetir(Urun.Logicalref);
                        }
                        else
                        {
                            item.KalanStokMiktari = null;
                        }
                        var kalanStok = Convert.ToDecimal(Urun.AMOUNT);
                        item.UrunId = Urun.Logicalref;
                        if (miktar != null)
                        {
                            item.Miktar = (decimal)miktar;
                        }
                        else
                        {
                            item.Miktar = 1;
                        }

                        item.Tag = Urun;
                        item.BirimFiyati = fiyatGetir(Urun);

                        if (_secilenAciklamaListesi != null && _secilenAciklamaListesi.Count > 0)
                        {
                            var aciklamaToplamFiyat = _secilenAciklamaListesi
                                    .Where(x => x.PRICE != null)
                                    .Sum(x => (decimal)x.PRICE);
                            item.BirimFiyati += aciklamaToplamFiyat;
                        }

                        item.BirimTuru = Urun.Unitname;
                        item.KDV = Urun.VAT ?? 0;
                        // Handler wiring and layout insertion happen in the same order as the
                        // other branches, before the line total is computed.
                        item.JalmevexSepetItemClick += İtem_JalmevexSepetItemClick;
                        this.SepetLayoutEkle(item);
                        item.TutarHesapla();
                    }




                }


                decimal fiyat = fiyatGetir(Urun);
                // Basket totals are recomputed and the beep plays on every path that reaches here,
                // including ones where the popup was cancelled and nothing changed.
                TutarHesapla();
                Genel.SweetBeepPlay();
                _secilenAciklamaListesi = null;

            }
            else
            {
                // An inactive product never reaches the basket; only this alert is shown.
                JalmevexMessageBox.Alert("Ürün Aktif Değil, Satışı Yapılamaz !");
            }

            // This runs for inactive products too, but not after a cancelled option popup, because
            // that path has already returned.
            if (Genel.AYARLAR.MUSTERI_EKRANI_AKTIF == true)
            {
                UpdateCustomerDisplay();
            }


        }
    }
}
