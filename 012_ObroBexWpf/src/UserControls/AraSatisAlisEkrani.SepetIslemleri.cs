using ObroBex.DAL.Enums;
using ObroBex.DAL.Models;
using ObroBex.Wpf.Classes;
using System;
using System.Linq;
using System.Threading.Tasks;
using System.Windows.Controls;

namespace ObroBex.Wpf.UserControls
{
    /// <summary>
    /// The basket steps that SepeteUrunEkle (AraSatisAlisEkrani.KasaOperasyonuVeUrunListesi) builds on: add a product, change the line the
    /// quantity window was opened for, and sell a single weighed/priced line at once. They follow UrunEklemeFonk's rules:
    /// with SATIS_URUN_GRUBLA on, a product already in the basket raises its line instead of adding one.
    /// </summary>
    public partial class AraSatisAlisEkrani : UserControl
    {
        /// <summary>
        /// Adds the product at the given unit price with the typed quantity ("3*barcode", a scale barcode), else 1;
        /// Added is false when an existing line was raised by that quantity.
        /// </summary>
        private Task<(bool Added, SepetItem Item)> AddProductToSepetAsync(DPV_STOKLAR urun, decimal fiyat, decimal? miktar)
        {
            ayar = Genel.AYARLAR;
            if (!urun.ACTIVE)
            {
                JalmevexMessageBox.Alert("Ürün Aktif Değil, Satışı Yapılamaz !");
                return Task.FromResult((false, (SepetItem)null));
            }

            var mevcut = Genel.AYARLAR.SATIS_URUN_GRUBLA == true
                ? SepeturunListesi.FirstOrDefault(a => a.UrunId == urun.Logicalref && a.BirimTuru == urun.Unitname)
                : null;
            if (mevcut != null)
            {
                mevcut.Miktar += miktar ?? 1;
                mevcut.TutarHesapla();
                TutarHesapla();
                Genel.SweetBeepPlay();
                return Task.FromResult((false, mevcut));
            }

            var item = new SepetItem(urun, ayar)
            {
                Barcode1 = urun.Barcode,
                UrunAdi = urun.Name,
                UrunId = urun.Logicalref,
                Miktar = miktar ?? 1,
                Tag = urun,
                BirimFiyati = fiyat,
                BirimTuru = urun.Unitname,
                KDV = urun.VAT ?? 0,
            };
            if (urun.SatistaYazdir != null) item.SatistaYazdir = (bool)urun.SatistaYazdir;
            item.KalanStokMiktari = ayar.SATISTA_DEPO_MIKTARI_GORUNTULE == true ? Genel.KalanStokMiktariGetir(urun.Logicalref) : null;
            item.JalmevexSepetItemClick += İtem_JalmevexSepetItemClick;
            SepetLayoutEkle(item);
            item.TutarHesapla();
            TutarHesapla();
            Genel.SweetBeepPlay();
            return Task.FromResult((true, item));
        }

        /// <summary>
        /// Sets (changeMiktar) or raises the quantity of the product's newest line (the first: SepetLayoutEkle inserts
        /// at index 0) and, when given, its unit price. Updated is false when the product has no line.
        /// </summary>
        private Task<(bool Updated, SepetItem Item)> UpdateProductAsync(DPV_STOKLAR urun, decimal miktar, decimal? fiyat, bool changeMiktar)
        {
            var item = SepeturunListesi.FirstOrDefault(a => a.UrunId == urun.Logicalref);
            if (item == null) return Task.FromResult((false, (SepetItem)null));
            item.Miktar = changeMiktar ? miktar : item.Miktar + miktar;
            if (fiyat.HasValue) item.BirimFiyatAyarla(fiyat.Value);
            item.TutarHesapla();
            TutarHesapla();
            return Task.FromResult((true, item));
        }

        /// <summary>
        /// Sells the product's line at once for cash: the line gets the entered quantity (and price, when one was given,
        /// 0 meaning none), then the cash payment runs as the "NAKİT SATIŞ" button does.
        /// </summary>
        private async Task KasaOperasyonuBase(DPV_STOKLAR urun, decimal miktar, decimal fiyat)
        {
            if (miktar <= 0) return;
            var sonuc = await UpdateProductAsync(urun, miktar, fiyat > 0 ? fiyat : (decimal?)null, true);
            if (!sonuc.Updated) return;
            KasaButtonIslem(OdemeTipi.Nakit);
        }
    }
}
