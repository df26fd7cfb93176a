/*
 * Adds a product to the restaurant sale basket, either by raising the quantity of a matching
 * basket line or by building a new SepetItemRestoran line. The method first checks that the
 * product is active. It may then ask for product options in a modal popup, and it uses the
 * options' text and extra prices on the new line. Weighed products (PLU "2") take their quantity
 * from the scale fields terazi1flag, Terazi1Sabitmi and TeraziValue, or from a modal quantity
 * popup. After an active product is handled, basket totals are recomputed and a beep plays. The
 * customer display is refreshed when that setting is on. The two early returns skip all of these
 * steps.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using ObroBex.DAL.Models;  
using ObroBex.BLL;
using ObroBex.Wpf.Classes;
using ObroBex.Wpf.Popup;

namespace ObroBex.Wpf.UserControls
{
    /// <summary>
    /// Interaction logic for RestorantSatisAlisEkrani.xaml
    /// </summary>
    public partial class RestorantSatisAlisEkrani : UserControl
    {
        private delegate void UpdateUiTextDelegate(string text);

        #region UrunListesiTumu
        /// <summary>
        /// miktar is an optional quantity. miktarPencereAcma set to true suppresses the quantity
        /// popup, while null or false lets it open. Because !null is null and null ?? true gives
        /// true, the test opens the popup in both of those cases.
        /// </summary>
        public async void UrunTumListesiSepeteEkle(DPV_STOKLAR Urun, decimal? miktar = null, bool? miktarPencereAcma = null)
        {
            // Settings are re-read from Genel.AYARLAR on each call, so new lines are built with
            // the current settings object.
            ayar = Genel.AYARLAR;
            if (Urun.ACTIVE)
            {
                List<DP_ACIKLAMA> SeciliAciklamaListesi = null;

                // Only products flagged as having options query the repository, which loads this
                // product's rows where STOCKREF equals its Logicalref and ACTIVE is 1. If no rows
                // are found, the product is added with no options and no popup.
                if (Urun.SecenekliUrun == true)
                {
                    List<DP_ACIKLAMA> AciklamaListesis = new AciklamaRepository().GetAll(x => x.STOCKREF == Urun.Logicalref && x.ACTIVE == 1).ToList();

                    if (AciklamaListesis.Count > 0)
                    {
                        // The control is dimmed while the modal option popup is open; ShowDialog
                        // blocks until the popup closes, and the opacity is then set back to 1.
                        Opacity = 0.9;
                        RestoranUrunAciklamaSecimPopup restoranUrunAciklamaSecimPopup =
                            new RestoranUrunAciklamaSecimPopup(AciklamaListesis);

                        var jalmevexPopup = new JalmevexPopup(restoranUrunAciklamaSecimPopup, true);
                        jalmevexPopup.Baslik = "Ürün Seçenekleri";
                        jalmevexPopup.ShowDialog();
                        // Cancelling the option popup aborts the whole add. Opacity is restored
                        // and the method returns before the basket, totals, beep and customer
                        // display steps.
                        if (jalmevexPopup.DialogResult == true)
                        {
                            SeciliAciklamaListesi = restoranUrunAciklamaSecimPopup.SecilenAciklamaListesi;
                        }
                        else
                        {
                            Opacity = 1;
                            return;
                        }

                        Opacity = 1;
                        restoranUrunAciklamaSecimPopup = null;
                        jalmevexPopup = null;
                    }
                }
                // A weighed product with a flagged but unstable scale adds nothing and returns
                // before the totals, beep and display steps below.
                if (Urun.PLU == "2" && terazi1flag && !Terazi1Sabitmi)
                {
                    return;
                }
                // BulanVarmi stays false when grouping is off, so every add then creates a new
                // line.
                bool BulanVarmi = false;
                if (Genel.AYARLAR.SATIS_URUN_GRUBLA == true)
                {

                    // The loop stops at the first matching line, so only that line changes. Each
                    // non-matching line sets BulanVarmi back to false, which leaves it false when
                    // nothing matched.
                    foreach (SepetItemRestoran Hareket in SepeturunListesi)
                    {
                        // The match uses only the product id and unit name, so the same product
                        // sold in another unit gets its own line. A product with selected options
                        // never merges and gets its own line with their text and extra price.
                        if (Hareket.UrunId == Urun.Logicalref && Hareket.STOK.Unitname == Urun.Unitname
                            && (SeciliAciklamaListesi == null || SeciliAciklamaListesi.Count == 0))
                        {
                            // For a weighed product merging into a line, a flagged and stable
                            // scale with a positive reading adds that weight. A flagged and stable
                            // scale reading zero or less, or no scale flag at all, asks for an
                            // amount to add instead.
                            if (Urun.PLU == "2")
                            {
                                if (terazi1flag && Terazi1Sabitmi)
                                {
                                    if (TeraziValue > 0)
                                    {
                                        // The reading is rounded to 4 places before it is added.
                                        // For example, a reading of 0.73456 becomes 0.7346, so a
                                        // line at 1.2 becomes 1.9346.
                                        double value = Math.Round(TeraziValue, 4);
                                        Hareket.Miktar = Hareket.Miktar + Convert.ToDecimal(value);
                                    }
                                    else
                                    {
                                        // When miktarPencereAcma is true, the line keeps its
                                        // quantity but still counts as found, so no new line is
                                        // created.
                                        if (!miktarPencereAcma ?? true)
                                        {
                                            Opacity = 0.9;
                                            MiktarGirisiRestoranPopup MiktarGirisiPopup = new MiktarGirisiRestoranPopup(Hareket);
                                            JalmevexPopup MiktarGiris = new JalmevexPopup(MiktarGirisiPopup, true);
                                            MiktarGiris.Baslik = "Miktar Girişi";
                                            MiktarGiris.ShowDialog();

                                            if (MiktarGiris.DialogResult == true)
                                            {
                                                decimal eskimiktar = Hareket.Miktar;
                                                // The entry is added to the existing quantity, so a
                                                // negative entry lowers it. The check uses the entry
                                                // rounded to 4 places, and the entry itself is what
                                                // gets added. For example, a line at 1.5 with -0.5
                                                // entered becomes 1.0. With -2 entered the sum is
                                                // -0.5, the alert shows and the line stays at 1.5.
                                                decimal RoundMiktar = Math.Round(MiktarGirisiPopup.GirilenMiktar, 4);
                                                var miktarlar = eskimiktar + RoundMiktar;
                                                if (miktarlar > 0)
                                                {
                                                    Hareket.Miktar = Hareket.Miktar + MiktarGirisiPopup.GirilenMiktar;
                                                    // Totals are recomputed here at once, and again for
                                                    // the whole basket after the loop.
                                                    TutarHesapla();
                                                }
                                                else
                                                {
                                                    JalmevexMessageBox.Alert("Miktar 0 dan Küçük Olamaz");
                                                }
                                            }
                                            Opacity = 1;
                                            MiktarGirisiPopup = null;
                                            MiktarGiris = null;
                                        }
                                    }
                                }
                                // Without a scale flag, the same add-by-entry popup is used. A
                                // flagged but unstable scale cannot reach this point because of
                                // the earlier return.
                                if (!terazi1flag)
                                {
                                    if (!miktarPencereAcma ?? true)
                                    {
                                        Opacity = 0.9;
                                        MiktarGirisiRestoranPopup MiktarGirisiPopup = new MiktarGirisiRestoranPopup(Hareket);
                                        JalmevexPopup MiktarGiris = new JalmevexPopup(MiktarGirisiPopup, true);
                                        MiktarGiris.Baslik = "Miktar Girişi";
                                        MiktarGiris.ShowDialog();

                                        if (MiktarGiris.DialogResult == true)
                                        {

                                            decimal eskimiktar = Hareket.Miktar;
                                            decimal RoundMiktar = Math.Round(MiktarGirisiPopup.GirilenMiktar, 4);
                                            var miktarlar = eskimiktar + RoundMiktar;
                                            // A sum of zero or less is rejected, so an entry can
                                            // reduce the line but never empty it.
                                            if (miktarlar > 0)
                                            {
                                                Hareket.Miktar = Hareket.Miktar + MiktarGirisiPopup.GirilenMiktar;
                                                TutarHesapla();
                                            }
                                            else
                                            {
                                                JalmevexMessageBox.Alert("Miktar 0 dan Küçük Olamaz");
                                            }

                                        }
                                        Opacity = 1;
                                        MiktarGirisiPopup = null;
                                        MiktarGiris = null;
                                    }
                                }
                            }
                            else
                            {
                                // For a product that is not weighed, a passed miktar is added
                                // after rounding to 4 places, so 2 plus 0.33333 gives 2.3333.
                                // Without miktar the line grows by one.
                                if (miktar != null)
                                {
                                    decimal roundedMiktar = Math.Round(miktar.Value, 4);
                                    Hareket.Miktar = Hareket.Miktar + roundedMiktar;
                                }
                                else
                                {
                                    Hareket.Miktar++;
                                }
                            }
                            BulanVarmi = true;
                            break;
                        }
                        else
                            BulanVarmi = false;
                    }
                }

                // A new line is built when nothing matched or grouping is off. The branches repeat
                // the same field setup and differ in how the quantity is set and in when the line
                // joins the basket.
                if (BulanVarmi == false)
                {
                    if (Urun.PLU == "2")
                    {
                        // A new weighed line is created only with a flagged, stable scale or with
                        // no scale flag.
                        if (terazi1flag && Terazi1Sabitmi)
                        {
                            // The line is built from the product and the settings. The fields
                            // below set the name, barcode, options text, stock figure and price
                            // before any quantity is set.
                            SepetItemRestoran Hareket = new SepetItemRestoran(Urun, ayar);
                            Hareket.Barcode1 = Urun.Barcode;
                            Hareket.UrunAdi = Urun.Name;

                            if (SeciliAciklamaListesi != null && SeciliAciklamaListesi.Count > 0)
                            {
                                // The selected option texts are joined with a comma and a space,
                                // so two options read "A, B".
                                string ay = string.Join(", ", SeciliAciklamaListesi.Select(x => x.TEXT));
                                Hareket.UrunAciklama = ay;
                            }
                            // The remaining stock is looked up only when the setting asks for it;
                            // otherwise it is stored as null.
                            if (ayar.SATISTA_DEPO_MIKTARI_GORUNTULE == true)
                            {
                                Hareket.KalanStokMiktari = Genel.KalanStokMiktariGetir(Urun.Logicalref);

                            }
                            else
                            {
                                Hareket.KalanStokMiktari = null;
                            }
                            Hareket.UrunId = Urun.Logicalref;
                            Hareket.Tag = Urun;
                            // The unit price is the fiyatGetir price plus the sum of the options'
                            // prices, and options with no PRICE add nothing. For example, a base
                            // of 50 with options priced 5, none and 2.5 gives 57.5.
                            Hareket.BirimFiyati = fiyatGetir(Urun);
                            if (SeciliAciklamaListesi != null && SeciliAciklamaListesi.Count > 0)
                            {
                                var FiyatfarkiTutari = SeciliAciklamaListesi
              // PRICE alanı dolu (null değil) olanları filtrele
              .Where(x => x.PRICE.HasValue)
              // ve sadece o PRICE değerlerini topla
              .Sum(x => (decimal)x.PRICE.Value);
                                Hareket.BirimFiyati += FiyatfarkiTutari;
                            }
                            if (Urun.SatistaYazdir != null)
                            {
                                Hareket.SatistaYazdir = Urun.SatistaYazdir.Value;
                            }
                            Hareket.BirimTuru = Urun.Unitname;
                            // A missing VAT rate is stored as 0.
                            Hareket.KDV = Urun.VAT ?? 0;
                            // A positive scale reading, rounded to 4 places, becomes the quantity,
                            // and the line joins the basket at once with no popup.
                            if (TeraziValue > 0)
                            {
                                double roundedMiktar = Math.Round(TeraziValue, 4);
                                Hareket.Miktar = Convert.ToDecimal(roundedMiktar);
                                // The click handler is attached only when the line is actually
                                // added to the basket.
                                Hareket.JalmevexSepetItemClick += İtem_JalmevexSepetItemClick;
                                SepetLayoutEkle(Hareket);    
                                // The line total is computed once the line is in the basket; the
                                // basket total follows after all the branches.
                                Hareket.TutarHesapla();
                            }
                            else
                            {
                                // With no weight and the popup suppressed or cancelled, or a zero
                                // or negative entry, the new line is dropped. It is never added
                                // to the basket and never gets the click handler.
                                if (!miktarPencereAcma ?? true)
                                {
                                    Opacity = 0.9;
                                    MiktarGirisiRestoranPopup MiktarGirisiPopup = new MiktarGirisiRestoranPopup(Hareket);
                                    JalmevexPopup MiktarGiris = new JalmevexPopup(MiktarGirisiPopup, true);
                                    MiktarGiris.Baslik = "Miktar Girişi";
                                    MiktarGiris.ShowDialog();

                                    if (MiktarGiris.DialogResult == true)
                                    {
                                        if (MiktarGirisiPopup.GirilenMiktar > 0)
                                        {
                                            decimal roundedMiktar = Math.Round(MiktarGirisiPopup.GirilenMiktar, 4);
                                            Hareket.Miktar = roundedMiktar;
                                            Hareket.JalmevexSepetItemClick += İtem_JalmevexSepetItemClick;
                                            SepetLayoutEkle(Hareket);
                                            Hareket.TutarHesapla();
                                        }
                                        else
                                        {
                                            JalmevexMessageBox.Alert("0 dan Büyük Miktar Girmelisiniz");
                                        }
                                    }
                                    Opacity = 1;
                                    MiktarGirisiPopup = null;
                                    MiktarGiris = null;
                                }
                            }
                        }
                        // A flagged scale that is stable is handled above and an unstable one has
                        // already returned, so this branch covers only the case with no scale
                        // flag.
                        if (!terazi1flag)
                        {

                            {
                                SepetItemRestoran Hareket = new SepetItemRestoran(Urun, ayar);
                                Hareket.Barcode1 = Urun.Barcode;
                                Hareket.UrunAdi = Urun.Name;
                                if (Urun.SatistaYazdir != null)
                                {
                                    Hareket.SatistaYazdir = Urun.SatistaYazdir.Value;
                                }
                                if (SeciliAciklamaListesi != null && SeciliAciklamaListesi.Count > 0)
                                {
                                    string ay = string.Join(", ", SeciliAciklamaListesi.Select(x => x.TEXT));
                                    Hareket.UrunAciklama = ay;
                                }
                                if (ayar.SATISTA_DEPO_MIKTARI_GORUNTULE == true)
                                {
                                    Hareket.KalanStokMiktari = Genel.KalanStokMiktariGetir(Urun.Logicalref);

                                }
                                else
                                {
                                    Hareket.KalanStokMiktari = null;
                                }
                                var value = Convert.ToDecimal(Urun.AMOUNT);
                                Hareket.UrunId = Urun.Logicalref;
                                Hareket.Tag = Urun;
                                Hareket.BirimFiyati = fiyatGetir(Urun);
                                if (SeciliAciklamaListesi != null && SeciliAciklamaListesi.Count > 0)
                                {
                                    var FiyatfarkiTutari = SeciliAciklamaListesi
                  // PRICE alanı dolu (null değil) olanları filtrele
                  .Where(x => x.PRICE.HasValue)
                  // ve sadece o PRICE değerlerini topla
                  .Sum(x => (decimal)x.PRICE.Value);
                                    Hareket.BirimFiyati += FiyatfarkiTutari;
                                }
                                Hareket.BirimTuru = Urun.Unitname;
                                Hareket.KDV = Urun.VAT ?? 0;

                                // The preset quantity is miktar when it is above zero, and 1
                                // otherwise.
                                if (miktar != null && miktar > 0)
                                {
                                    Hareket.Miktar = (decimal)miktar;
                                }
                                else
                                {
                                    Hareket.Miktar = 1;
                                }
                                // When the popup is allowed, the line joins the basket only on a
                                // confirmed entry above zero, which replaces the preset quantity.
                                // A cancel or an entry of zero or less drops the line. When the
                                // popup is suppressed, the line is added with the preset quantity.
                                if (!miktarPencereAcma ?? true)
                                {
                                    Opacity = 0.9;
                                    MiktarGirisiRestoranPopup MiktarGirisiPopup = new MiktarGirisiRestoranPopup(Hareket);
                                    JalmevexPopup MiktarGiris = new JalmevexPopup(MiktarGirisiPopup, true);
                                    MiktarGiris.Baslik = "Miktar Girişi";
                                    MiktarGiris.ShowDialog();

                                    if (MiktarGiris.DialogResult == true)
                                    {
                                        if (MiktarGirisiPopup.GirilenMiktar > 0)
                                        {
                                            decimal roundedMiktar = Math.Round(MiktarGirisiPopup.GirilenMiktar, 4);
                                            Hareket.Miktar = roundedMiktar;
                                            Hareket.JalmevexSepetItemClick += İtem_JalmevexSepetItemClick;
                                            SepetLayoutEkle(Hareket);
                                            Hareket.TutarHesapla();
                                            // The basket total is computed here, and again once
                                            // every branch has finished.
                                            TutarHesapla();
                                        }
                                        else
                                        {
                                            JalmevexMessageBox.Alert("0 dan Büyük Miktar Girmelisiniz");
                                        }
                                    }
                                    Opacity = 1;
                                    MiktarGirisiPopup = null;
                                    MiktarGiris = null;
                                }
                                else
                                {
                                    Hareket.JalmevexSepetItemClick += İtem_JalmevexSepetItemClick;
                                    SepetLayoutEkle(Hareket);
                                    Hareket.TutarHesapla();
                                }                                
                            }
                        }
                    }
                    else
                    {
                        // Products that are not weighed are always added straight away with no
                        // popup.
                        SepetItemRestoran Hareket = new SepetItemRestoran(Urun, ayar);
                        Hareket.Barcode1 = Urun.Barcode;
                        Hareket.UrunAdi = Urun.Name;
                        if (Urun.SatistaYazdir != null)
                        {
                            Hareket.SatistaYazdir = Urun.SatistaYazdir.Value;
                        }
                        if (SeciliAciklamaListesi != null && SeciliAciklamaListesi.Count > 0)
                        {
                            string ay = string.Join(", ", SeciliAciklamaListesi.Select(x => x.TEXT));
                            Hareket.UrunAciklama = ay;
                        }
                        if (ayar.SATISTA_DEPO_MIKTARI_GORUNTULE == true)
                        {
                            Hareket.KalanStokMiktari = Genel.KalanStokMiktariGetir(Urun.Logicalref);

                        }
                        else
                        {
                            Hareket.KalanStokMiktari = null;
                        }
                        var value = Convert.ToDecimal(Urun.AMOUNT);
                        Hareket.UrunId = Urun.Logicalref;
                        // A passed miktar is used as given, with no rounding and no positive
                        // check, and the quantity is 1 when none is passed.
                        if (miktar != null)
                        {
                            Hareket.Miktar = (decimal)miktar;
                        }
                        else
                        {
                            Hareket.Miktar = 1;
                        }
                        Hareket.Tag = Urun;
                        Hareket.BirimFiyati = fiyatGetir(Urun);
                        if (SeciliAciklamaListesi != null && SeciliAciklamaListesi.Count > 0)
                        {
                            var FiyatfarkiTutari = SeciliAciklamaListesi
          // PRICE alanı dolu (null değil) olanları filtrele
          .Where(x => x.PRICE.HasValue)
          // ve sadece o PRICE değerlerini topla
          .Sum(x => (decimal)x.PRICE.Value);
                            Hareket.BirimFiyati += FiyatfarkiTutari;
                        }
                        Hareket.BirimTuru = Urun.Unitname;
                        Hareket.KDV = Urun.VAT ?? 0;
                        // Attaching the handler before SepetLayoutEkle follows the same order as
                        // the weighed branches, and the line total is computed after the line has
                        // joined the basket.
                        Hareket.JalmevexSepetItemClick += İtem_JalmevexSepetItemClick;
                        SepetLayoutEkle(Hareket);
                        Hareket.TutarHesapla();
                    }

                }
                decimal AnaFiyat = fiyatGetir(Urun);
                // Basket totals, the beep and clearing the option selection run after every path
                // past the early returns. This includes paths where a popup was cancelled and
                // nothing changed.
                TutarHesapla();
                Genel.SweetBeepPlay();
                SeciliAciklamaListesi = null;
            }
            else
            {
                // An inactive product adds nothing and only shows an alert.
                JalmevexMessageBox.Alert("Ürün Aktif Değil, Satışı Yapılamaz !");
            }
            // The customer display is refreshed for active and inactive products alike, but not
            // after either early return.
            if (Genel.AYARLAR.MUSTERI_EKRANI_AKTIF == true)
            {
                UpdateCustomerDisplay();
            }
        }

        #endregion
    }
}
