// Shared steps of the tests, made the way the ObroBex screens make them: a product card (StokKartTanimlamaPopup),
// basket lines (SepetItemDto of the sales screen) and a sale closed by OperasyonManager (AraSatisAlisEkrani).
using System;
using System.Collections.Generic;
using System.Linq;
using ObroBex.BLL;
using ObroBex.DAL.Dto;
using ObroBex.DAL.Enums;
using ObroBex.DAL.Models;
using Xunit;

namespace ObroBex.Tests
{
    [Collection("sql")]
    public abstract class VeritabaniTesti
    {
        protected readonly SqlSunucu Sql;

        protected VeritabaniTesti(SqlSunucu sql)
        {
            Sql = sql;
            sql.YeniVeritabanlari();
        }

        protected static DP_AYARLAR Ayarlar => new AyarlarRepository().GetAll().First();
        protected static DP_KULLANICI Kullanici => new KullanicilarRepository().GetAll().First();
        protected static DPV_CARILER Cari(int id = 1) => new CarilerViewRepository().FirstOrDefault(a => a.LOGICALREF == id);
        protected static DPV_STOKLAR Stok(string kod) => new StoklarViewRepository().FirstOrDefault(a => a.Code == kod);

        protected static DPV_STOKLAR UrunEkle(string kod, double fiyat, double stokMiktari = 0)
        {
            new StokKartRepository().Add(new DP_STOKLAR
            {
                Code = kod, Name = kod + " ÜRÜN", Barcode = "869" + kod, VAT = 20, Unitname = "ADET", Amount = stokMiktari,
                Price0 = fiyat, UINFO1 = 1, UINFO2 = 1, ERP_ID = 700, ACTIVE = true, PLU = "0"
            });
            return Stok(kod);
        }

        protected static SepetItemDto Kalem(DPV_STOKLAR stok, decimal miktar)
        {
            decimal fiyat = (decimal)stok.Price0.Value;
            decimal tutar = fiyat * miktar;
            decimal kdv = Math.Round(tutar - tutar / (1 + (decimal)stok.VAT.Value / 100), 2);
            return new SepetItemDto
            {
                UrunId = stok.Logicalref, UrunAdi = stok.Name, Miktar = miktar, BirimFiyati = fiyat, KDV = stok.VAT.Value,
                Tutar = tutar, KDVTutar = kdv, AraTutar = tutar - kdv, Stok = stok
            };
        }

        /// <summary>Closes a sale as the quick-sale screen does: the receipt, then one payment unless it is on account.</summary>
        protected static DP_FIS SatisYap(OdemeTipi odeme, DPV_CARILER cari, bool iade, params SepetItemDto[] kalemler)
        {
            var sepet = kalemler.ToList();
            DP_FIS fis = new OperasyonManager().FisOlustur(Ayarlar.FIS_BASLANGIC_NO, cari, Kullanici, null, sepet, 3, 12, iade, "", odeme);
            if (odeme != OdemeTipi.Veresiye)
                new OperasyonManager().TahsilatOlustur(fis, cari, Kullanici, null, (double)sepet.Sum(k => k.Tutar), 3, 12, odeme, iade, 0);
            return fis;
        }
    }
}
