// Customers and their payments: card (CariKartTanimlamaPopup), sale on account, payment (TahsilatIslemiPopup),
// balance and statement (DPV_CARILER, DPV_CARI_HAREKETLER), exchange with the ERP (OperasyonERP.carileri_esitle_ERP).
using System.Linq;
using ObroBex.BLL;
using ObroBex.DAL.Enums;
using ObroBex.DAL.Models;
using Xunit;

namespace ObroBex.Tests
{
    public class CariTestleri : VeritabaniTesti
    {
        public CariTestleri(SqlSunucu sql) : base(sql) { }

        private static DPV_CARILER CariEkle()
        {
            new CariKartRepository().Add(new DP_CARILER { CODE = "120.01", DEFINITION_ = "AYŞE YILMAZ", ACTIVE = 0, CARDTYPE = 3, LIMITKONTROL = 3 });
            return new CarilerViewRepository().FirstOrDefault(a => a.CODE == "120.01");
        }

        [Fact]
        public void VeresiyeSatisVeTahsilat_BakiyeyiVeEkstreyiYurutur()
        {
            var cari = CariEkle();
            var fis = SatisYap(OdemeTipi.Veresiye, cari, false, Kalem(UrunEkle("SU", 25), 4));
            Assert.Equal(100, Cari(cari.LOGICALREF).BAKIYE);

            new OperasyonManager().TahsilatOlustur(new DP_FIS { FICHENO = "T-1", DATE_ = fis.DATE_ }, cari, Kullanici, null, 40, 0, 0, OdemeTipi.Nakit, false, 0);

            Assert.Equal(60, Cari(cari.LOGICALREF).BAKIYE);
            var ekstre = new CariHareketViewRepository().GetAll(a => a.CLIENTREF == cari.LOGICALREF);
            Assert.Equal(new[] { "0", "1" }, ekstre.Select(a => a.TYPE).OrderBy(a => a));
        }

        [Fact]
        public void TurkceKod_KaydedilipOkunurVeKucukHarfKontroluBulur()
        {
            // CODE is varchar (code page 1254 of Turkish_CI_AS); the duplicate check of CariKartTanimlamaPopup.Ekle
            // compares LOWER(CODE) with the typed code in lower case.
            new CariKartRepository().Add(new DP_CARILER { CODE = "İÇECEK.ŞĞI", DEFINITION_ = "ÇAĞLAR", ACTIVE = 0, CARDTYPE = 3, LIMITKONTROL = 3 });

            Assert.Equal("İÇECEK.ŞĞI", new CariKartRepository().GetAll(a => a.CODE != "PERAKENDE").Single().CODE);
            Assert.True(new CariKartRepository().Any(a => a.CODE.ToLower() == "içecek.şğı"));
        }

        [Fact]
        public void CarileriEsitle_YeniCariLogoyaGiderVeGeriYuklenir()
        {
            CariEkle();

            new OperasyonERP().carileri_esitle_ERP();

            Assert.Equal(2, Sql.Deger(Sql.ErpVeritabani, "SELECT COUNT(*) FROM LG_001_CLCARD"));
            var cariler = new CariKartRepository().GetAll();
            Assert.Equal(new[] { "120.01", "PERAKENDE" }, cariler.Select(a => a.CODE).OrderBy(a => a));
            Assert.All(cariler, a => Assert.NotNull(a.ERP_ID));
        }
    }
}
