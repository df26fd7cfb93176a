/*
 * Adds a product to the restaurant order basket. It either raises the quantity of a matching line
 * in SepeturunListesi or builds a new SepetItemRestoran and passes it to SepetLayoutEkle. A
 * product with options first opens an option dialog. A weighed product (PLU "2") takes its
 * quantity from TeraziValue or from a quantity dialog, chosen by the window's terazi1flag and
 * Terazi1Sabitmi fields. On every path that reaches the end of the active-product branch, the
 * window's TutarHesapla runs and a beep plays. The customer display is then refreshed when that
 * setting is on, but early returns skip all of these steps.
 */
using ObroBex.BLL;
using ObroBex.Wpf.Classes;
using ObroBex.Wpf.UserControls;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using ObroBex.DAL.Models;

namespace ObroBex.Wpf.Popup
{
    /// <summary>
    /// Interaction logic for RestorantSiparisEkrani.xaml
    /// </summary>
    public partial class RestorantSiparisEkrani : Window
    {
        private delegate void UpdateUiTextDelegate(string text);

        /// <summary>
        /// miktar is a quantity to add, and miktarPencereAcma == true suppresses every quantity
        /// dialog. sipHareket marks a call made from an existing order line: it skips the option
        /// dialog, and for a non-weighed product it supplies the line name. Only the option cancel
        /// and the unstable-scale check return early.
        /// </summary>
        public async void SepeteUrunEkle(DPV_STOKLAR Urun, decimal? miktar = null, bool? miktarPencereAcma = null, DP_SIPARIS_HAREKETLERI sipHareket = null,string urunAltAciklama = null)
        {
            // ayar is re-read from Genel.AYARLAR on each call, so the item constructors and the
            // stock-display flag below use the current settings.
            ayar = Genel.AYARLAR;
            if (Urun.ACTIVE == true)
            {
                // AciklamaList stays null unless options are confirmed. Every later check treats
                // null and an empty list the same, as "no options".
                List<DP_ACIKLAMA> AciklamaList = null;
                if (Urun.SecenekliUrun == true)
                {
                    //SİPARİŞ HAREKETİ İLE AÇILMIŞSA BURAYI GEÇ
                    if (sipHareket == null)
                    {
                        AciklamaRepository AcmRepo = new AciklamaRepository();
                        // Only options with ACTIVE == 1 that belong to this product's Logicalref
                        // are offered.
                        var aciklamaList = AcmRepo.GetAll(x => x.STOCKREF == Urun.Logicalref && x.ACTIVE == 1).ToList();

                        // With no active options the dialog is skipped and the product goes on as
                        // a plain item with AciklamaList still null.
                        if (aciklamaList.Count > 0)
                        {
                            // The window is dimmed to 0.9 while a modal popup is open and set back
                            // to 1 once the popup closes.
                            this.Opacity = 0.9;
                            RestoranUrunAciklamaSecimPopup popup = new RestoranUrunAciklamaSecimPopup(aciklamaList);
                            JalmevexPopup jalmevexPopup = new JalmevexPopup(popup, true);
                            jalmevexPopup.Baslik = "Ürün Seçenekleri";
                            jalmevexPopup.ShowDialog();
                            if (jalmevexPopup.DialogResult == true)
                            {
                                // A confirmed but empty selection still counts as no options, so
                                // such a line can merge with an existing one.
                                AciklamaList = popup.SecilenAciklamaListesi;
                            }
                            else
                            {
                                this.Opacity = 1;
                                // Cancelling the option dialog drops the whole add. The return
                                // also skips the totals, beep and customer display steps at the
                                // end.
                                return;
                            }
                            this.Opacity = 1;
                            popup = null;
                            jalmevexPopup = null;
                        }
                        aciklamaList = null;
                    }
                }
                // A weighed product with a flagged but unstable scale adds nothing and returns
                // before the totals, beep and display steps below.
                if (Urun.PLU == "2" && terazi1flag == true && Terazi1Sabitmi == false)
                {
                    return;
                }
                bool urunSepette = false;
                // Lines are matched on product id and unit name only. A product with chosen
                // options never merges and gets its own line with their text and extra price.
                // The break stops at the first match.
                if (Genel.AYARLAR.SATIS_URUN_GRUBLA == true)
                {
                    // The loop runs only when basket grouping is on. Otherwise control goes
                    // straight to building a new line.
                    foreach (var i in SepeturunListesi)
                    {
                        if (i.UrunId == Urun.Logicalref && i.STOK.Unitname == Urun.Unitname && (AciklamaList == null || AciklamaList.Count == 0))
                        {
                            // Weighed products that match an existing line get a quantity from the
                            // scale or a dialog rather than a fixed increment.
                            if (Urun.PLU == "2")
                            {
                                #region TERAZİ 1 SABİT İSE BURAYI GEÇ

                                // Stable-scale mode, where the scale reading is preferred over
                                // manual entry.
                                if (terazi1flag == true && Terazi1Sabitmi == true)
                                {
                                    if (TeraziValue > 0)
                                    {
                                        // The reading is rounded to 4 decimals before it is
                                        // converted to decimal, so TeraziValue 1.23456 adds 1.2346
                                        // to the line.
                                        double roundedMiktar = Math.Round(TeraziValue, 4);
                                        i.Miktar += Convert.ToDecimal(roundedMiktar);
                                    }
                                    else
                                    {
                                        // A zero or negative reading falls back to manual entry.
                                        // If the dialog is suppressed, the line is left unchanged
                                        // but still counts as found, so no new line is made.
                                        this.Opacity = 0.9;
                                        if (miktarPencereAcma != true)
                                        {
                                            // The popup is given the existing basket line itself
                                            // rather than a new item.
                                            MiktarGirisiRestoranPopup popup = new MiktarGirisiRestoranPopup(i);
                                            JalmevexPopup miktarPopup = new JalmevexPopup(popup, true);
                                            miktarPopup.Baslik = "Miktar Girişi";
                                            miktarPopup.ShowDialog();
                                            if (miktarPopup.DialogResult == true)
                                            {
                                                decimal sepetdekiMiktar = i.Miktar;
                                                // The entry may be negative to reduce the line. With
                                                // 2 in the basket, -0.5 gives 1.5 and is applied,
                                                // while -3 gives -1 and is refused with an alert.
                                                decimal girilenMiktar = Math.Round(popup.GirilenMiktar, 4);
                                                sepetdekiMiktar = sepetdekiMiktar + girilenMiktar;
                                                if (sepetdekiMiktar > 0)
                                                {
                                                    i.Miktar = i.Miktar + popup.GirilenMiktar;
                                                    TutarHesapla();
                                                }
                                                else
                                                {
                                                    JalmevexMessageBox.Alert("Miktar 0 dan Küçük Olamaz");
                                                }
                                            }
                                            this.Opacity = 1;
                                            popup = null;
                                            miktarPopup = null;
                                        }
                                    }
                                }
                                #endregion

                                #region TERAZİ 1 ARALIKLI İSE BURAYI GEÇ
                                // Interval mode ignores TeraziValue entirely and always asks for
                                // the quantity, unless dialogs are suppressed.
                                if (terazi1flag == false)
                                {
                                    if (miktarPencereAcma != true)
                                    {
                                        this.Opacity = 0.9;
                                        MiktarGirisiRestoranPopup popup = new MiktarGirisiRestoranPopup(i);
                                        JalmevexPopup miktarPopup = new JalmevexPopup(popup, true);
                                        miktarPopup.Baslik = "Miktar Girişi";
                                        miktarPopup.ShowDialog();
                                        if (miktarPopup.DialogResult == true)
                                        {
                                            decimal sepetdekiMiktar = i.Miktar;
                                            decimal girilenMiktar = Math.Round(popup.GirilenMiktar, 4);
                                            sepetdekiMiktar = sepetdekiMiktar + girilenMiktar;
                                            if (sepetdekiMiktar > 0)
                                            {
                                                i.Miktar = i.Miktar + popup.GirilenMiktar;
                                                TutarHesapla();
                                            }
                                            else
                                            {
                                                JalmevexMessageBox.Alert("Miktar 0 dan Küçük Olamaz");
                                            }
                                        }
                                        this.Opacity = 1;

                                        popup = null;
                                        miktarPopup = null;
                                    }
                                }
                                #endregion
                            }
                            else
                            {
                                // A non-weighed match adds miktar rounded to 4 places, so 0.33333
                                // adds 0.3333. Without miktar it adds one unit, so 2 becomes 3.
                                if (miktar != null)
                                {
                                    decimal roundedMiktar = Math.Round(miktar.Value, 4);
                                    i.Miktar += roundedMiktar;
                                }
                                else
                                {
                                    i.Miktar++;
                                }
                            }
                            // The flag is set even when a dialog was cancelled or refused, so a
                            // matching product never falls through to create a second line.
                            urunSepette = true;
                            break;
                        }
                        else
                        {
                            // Each non-matching line resets the flag, and the break keeps a true
                            // result from being overwritten.
                            urunSepette = false;
                        }
                    }
                }

                // This is also reached whenever grouping is off, so every add then creates a
                // separate line.
                if (urunSepette == false)
                {
                    if (Urun.PLU == "2")
                    {

                        #region TERAZİ 1 SABİT İSE BURAYI GEÇ
                        if (terazi1flag == true && Terazi1Sabitmi == true)
                        {
                            // A new line for a weighed product in stable-scale mode. It is filled
                            // in full first and is added only once a positive quantity is known.
                            SepetItemRestoran item = new SepetItemRestoran(Urun, ayar);
                            item.Barcode1 = Urun.Barcode;
                            item.UrunAdi = Urun.Name;
                            if (AciklamaList != null)
                            {
                                if (AciklamaList.Count > 0)
                                {
                                    // The chosen option texts become the line's description,
                                    // joined with ", ", for example "Spicy, No onion".
                                    var aciklamalar = string.Join(", ", AciklamaList.Select(x => x.TEXT));
                                    item.UrunAciklama = aciklamalar;
                                }
                            }

                            if (ayar.SATISTA_DEPO_MIKTARI_GORUNTULE == true)
                            {
                                // Remaining stock is looked up only when the setting asks for it.
                                // Otherwise it is cleared to null.
                                item.KalanStokMiktari = ObroBex.Wpf.Classes.Genel.KalanStokMiktariGetir(Urun.Logicalref);
                            }
                            else
                            {
                                item.KalanStokMiktari = null;
                            }
                            item.UrunId = Urun.Logicalref;
                            item.Tag = Urun;
                            // The unit price starts from fiyatGetir and then adds the option
                            // prices below.
                            item.BirimFiyati = fiyatGetir(Urun);
                            if (Urun.SatistaYazdir != null)
                            {
                                item.SatistaYazdir = (bool)Urun.SatistaYazdir;
                            }
                            if (AciklamaList != null)
                            {
                                if (AciklamaList.Count > 0)
                                {
                                    // Options without a PRICE are skipped. For example, a base of
                                    // 50 with options priced 5, null and 2.5 gives a unit price of
                                    // 57.5.
                                    var Tutar = AciklamaList.Where(x => x.PRICE.HasValue).Sum(x => (decimal)x.PRICE.Value);
                                    item.BirimFiyati += Tutar;
                                }
                            }
                            item.BirimTuru = Urun.Unitname;
                            // A missing VAT rate is stored as 0.
                            item.KDV = Urun.VAT ?? 0;
                            // With no scale reading, the line is only added when the quantity
                            // dialog is confirmed with a positive entry. Otherwise the item is
                            // dropped without touching the basket.
                            if (TeraziValue > 0)
                            {
                                double roundedMiktar = Math.Round(TeraziValue, 4);
                                item.Miktar = Convert.ToDecimal(roundedMiktar);
                                // The click handler is attached only on the paths that actually
                                // add the item to the layout.
                                item.JalmevexSepetItemClick += İtem_JalmevexSepetItemClick;

                                SepetLayoutEkle(item);
                                item.TutarHesapla();
                            }
                            else
                            {
                                // With no scale reading and dialogs suppressed, the new item is
                                // discarded and nothing is added.
                                if (miktarPencereAcma != true)
                                {
                                    this.Opacity = 0.9;
                                    MiktarGirisiRestoranPopup popup = new MiktarGirisiRestoranPopup(item);
                                    JalmevexPopup miktarPopup = new JalmevexPopup(popup, true);
                                    miktarPopup.Baslik = "Miktar Girişi";
                                    miktarPopup.ShowDialog();
                                    if (miktarPopup.DialogResult == true)
                                    {
                                        // Here zero or a negative entry is refused outright, since
                                        // a new line has no existing quantity to offset.
                                        if (popup.GirilenMiktar > 0)
                                        {
                                            decimal roundedMiktar = Math.Round(popup.GirilenMiktar, 4);
                                            item.Miktar = roundedMiktar;
                                            item.JalmevexSepetItemClick += İtem_JalmevexSepetItemClick;

                                            SepetLayoutEkle(item);
                                            item.TutarHesapla();
                                        }
                                        else
                                        {
                                            JalmevexMessageBox.Alert("0 dan Büyük Miktar Girmelisiniz");
                                        }
                                    }
                                    this.Opacity = 1;

                                    popup = null;
                                    miktarPopup = null;
                                }
                            }
                            item = null;
                        }
                        #endregion

                        #region TERAZİ 1 ARALIKLI İSE BURAYI GEÇ
                        // Interval mode for a new weighed line. The quantity comes from miktar or
                        // a default and may be overridden by the dialog.
                        if (terazi1flag == false)
                        {
                            // The window is dimmed before the item is built, ahead of the quantity
                            // dialog below.
                            this.Opacity = 0.9;
                            SepetItemRestoran item = new SepetItemRestoran(Urun, ayar);
                            item.Barcode1 = Urun.Barcode;
                            item.UrunAdi = Urun.Name;
                            if (Urun.SatistaYazdir != null)
                            {
                                item.SatistaYazdir = (bool)Urun.SatistaYazdir;
                            }
                            if (AciklamaList != null)
                            {
                                if (AciklamaList.Count > 0)
                                {
                                    var aciklamalar = string.Join(", ", AciklamaList.Select(x => x.TEXT));
                                    item.UrunAciklama = aciklamalar;
                                }
                            }
                            if (ayar.SATISTA_DEPO_MIKTARI_GORUNTULE == true)
                            {
                                item.KalanStokMiktari = ObroBex.Wpf.Classes.Genel.KalanStokMiktariGetir(Urun.Logicalref);
                            }
                            else
                            {
                                item.KalanStokMiktari = null;
                            }
                            var miktar1 = Convert.ToDecimal(Urun.AMOUNT);
                            item.UrunId = Urun.Logicalref;

                            item.Tag = Urun;
                            item.BirimFiyati = fiyatGetir(Urun);

                            if (AciklamaList != null)
                            {
                                if (AciklamaList.Count > 0)
                                {
                                    var Tutar = AciklamaList.Where(x => x.PRICE.HasValue).Sum(x => (decimal)x.PRICE.Value);
                                    item.BirimFiyati += Tutar;
                                }
                            }

                            item.BirimTuru = Urun.Unitname;
                            item.KDV = Urun.VAT ?? 0;
                            // The initial quantity is miktar only when it is positive, otherwise
                            // 1. The popup receives this item, already holding that value.
                            if (miktar != null && miktar > 0)
                            {
                                item.Miktar = miktar.Value;
                            }
                            else
                            {
                                item.Miktar = 1;

                            }
                            // When the dialog is shown, the line is added only on confirmation
                            // with a positive entry, which is rounded to 4 places.
                            if (miktarPencereAcma != true)
                            {
                                MiktarGirisiRestoranPopup popup = new MiktarGirisiRestoranPopup(item);
                                JalmevexPopup miktarPopup = new JalmevexPopup(popup, true);
                                miktarPopup.Baslik = "Miktar Girişi";
                                miktarPopup.ShowDialog();
                                if (miktarPopup.DialogResult == true)
                                {
                                    if (popup.GirilenMiktar > 0)
                                    {
                                        decimal roundedMiktar = Math.Round(popup.GirilenMiktar, 4);
                                        item.Miktar = roundedMiktar;
                                        item.JalmevexSepetItemClick += İtem_JalmevexSepetItemClick;

                                        SepetLayoutEkle(item);
                                        item.TutarHesapla();
                                        // Both the item's totals and the window's totals are
                                        // recalculated right after the line is added.
                                        TutarHesapla();
                                    }
                                    else
                                    {
                                        JalmevexMessageBox.Alert("0 dan Büyük Miktar Girmelisiniz");
                                    }


                                }
                                this.Opacity = 1;

                                popup = null;
                                miktarPopup = null;
                            }

                            else
                            {
                                // With dialogs suppressed, the line is added directly with its
                                // initial quantity, for example 2.5 from miktar or the default 1.
                                item.JalmevexSepetItemClick += İtem_JalmevexSepetItemClick;
                                SepetLayoutEkle(item);
                                item.TutarHesapla();
                            }
                            item = null;
                        }
                        #endregion
                    }
                    else
                    {

                        #region TERAZİ 1 SABİT İSE VE KG ÜRÜNLERİ BURAYI GEÇ
                        // For a non-weighed product a new line is always added. No dialog is shown
                        // and no quantity check is made.
                        SepetItemRestoran item = new SepetItemRestoran(Urun, ayar);
                        item.Barcode1 = Urun.Barcode;
                        item.UrunAdi = Urun.Name;
                        if (Urun.SatistaYazdir != null)
                        {
                            item.SatistaYazdir = (bool)Urun.SatistaYazdir;
                        }
                        if (AciklamaList != null)
                        {
                            if (AciklamaList.Count > 0)
                            {
                                var aciklamalar = string.Join(", ", AciklamaList.Select(x => x.TEXT));
                                item.UrunAciklama = aciklamalar;
                            }
                        }
                        if (ayar.SATISTA_DEPO_MIKTARI_GORUNTULE == true)
                        {
                            item.KalanStokMiktari = ObroBex.Wpf.Classes.Genel.KalanStokMiktariGetir(Urun.Logicalref);
                        }
                        else
                        {
                            item.KalanStokMiktari = null;
                        }
                        var miktar1 = Convert.ToDecimal(Urun.AMOUNT);
                        item.UrunId = Urun.Logicalref;
                        // Unlike the merge path, miktar is used here as given, with no rounding
                        // and no positive check.
                        if (miktar != null)
                        {
                            item.Miktar = miktar.Value;
                        }
                        else
                        {
                            item.Miktar = 1;
                        }
                        item.Tag = Urun;
                        item.BirimFiyati = fiyatGetir(Urun);
                        // Option prices are added only for a normal add. A call with an order line
                        // never selects options.
                        if (sipHareket == null)
                        {
                            if (AciklamaList != null)
                            {
                                if (AciklamaList.Count > 0)
                                {
                                    var Tutar = AciklamaList.Where(x => x.PRICE.HasValue).Sum(x => (decimal)x.PRICE.Value);
                                    item.BirimFiyati += Tutar;
                                }

                            }
                        }
                        else
                        {
                            // When called from an order line, the line shows that order line's
                            // LINEEXP instead of the product name.
                            item.UrunAdi = sipHareket.LINEEXP;
                        }


                        item.BirimTuru = Urun.Unitname;
                        item.KDV = Urun.VAT ?? 0;

                        // The handler is subscribed before the item is placed in the layout.
                        item.JalmevexSepetItemClick += İtem_JalmevexSepetItemClick;

                        SepetLayoutEkle(item);
                        item.TutarHesapla();
                        item = null;
                        #endregion
                    }
                }

                var fiyat = fiyatGetir(Urun);
                // The window totals run on every path that reaches this point, including when a
                // dialog was cancelled and nothing changed.
                TutarHesapla();

                // The beep also plays when a quantity dialog was cancelled or its entry was
                // refused.
                Genel.SweetBeepPlay();
                AciklamaList = null;
            }
            else
            {
                // An inactive product changes nothing in the basket. Only the alert is shown.
                JalmevexMessageBox.Alert("Ürün Aktif Değil, Satışı Yapılamaz !");
            }

            // This step is reached after both the normal path and the inactive-product alert, but
            // not after the two early returns above.
            if(ObroBex.Wpf.Classes.Genel.AYARLAR.MUSTERI_EKRANI_AKTIF == true)
                UpdateCustomerDisplay();
        }
    }
}
