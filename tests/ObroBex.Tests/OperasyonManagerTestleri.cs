// Jobs of OperasyonManager: saving a sale with its lines and payment, document numbering, returns.
using System;
using System.Linq;
using ObroBex.BLL;
using ObroBex.DAL.Enums;
using Xunit;

namespace ObroBex.Tests
{
    public class OperasyonManagerTestleri : VeritabaniTesti
    {
        public OperasyonManagerTestleri(SqlSunucu sql) : base(sql) { }

        [Fact]
        public void NakitSatis_FisSatirlariVeTahsilatiYazilir()
        {
            var su = UrunEkle("SU", 5);
            var ekmek = UrunEkle("EKMEK", 10);

            var fis = SatisYap(OdemeTipi.Nakit, Cari(), false, Kalem(su, 2), Kalem(ekmek, 3));

            var kayit = new FisRepository().FirstOrDefault(a => a.LOGICALREF == fis.LOGICALREF);
            Assert.Equal((short)7, kayit.TRCODE);
            Assert.Equal(40, kayit.NETTOTAL);
            Assert.Equal((short)OdemeTipi.Nakit, kayit.PAYMENTTYPE);
            Assert.Equal((short)0, kayit.STATUS);
            var satirlar = new FisHareketleriRepository().GetAll(a => a.FICHEREF == fis.LOGICALREF).OrderBy(a => a.STFICHELNNO).ToList();
            Assert.Equal(new short?[] { 1, 2 }, satirlar.Select(a => a.STFICHELNNO));
            Assert.Equal(new double?[] { 10, 30 }, satirlar.Select(a => a.TOTAL));
            Assert.All(satirlar, a => Assert.Equal((short)4, a.IOCODE));
            var tahsilat = new TahsilatRepository().GetAll(a => a.FIS_ID == fis.LOGICALREF).Single();
            Assert.Equal((short)1, tahsilat.TRCODE);
            Assert.Equal(40, tahsilat.NETTOTAL);
            Assert.Equal(fis.FICHENO, tahsilat.FICHENO);
        }

        [Fact]
        public void FisNumarasi_OnEkVeSiraNumarasiOnAltiHane()
        {
            var su = UrunEkle("SU", 5);

            var birinci = SatisYap(OdemeTipi.Nakit, Cari(), false, Kalem(su, 1));
            var ikinci = SatisYap(OdemeTipi.Nakit, Cari(), false, Kalem(su, 1));

            Assert.Equal("OBX0000000000001", birinci.FICHENO);
            Assert.Equal("OBX0000000000002", ikinci.FICHENO);
        }

        [Fact]
        public void BilgiFisi_CariTurunSablonundanNumaraAlir()
        {
            var su = UrunEkle("SU", 5);
            var efaturaCarisi = Cari();
            efaturaCarisi.EINVOICETYP = 1;

            var efatura = new OperasyonManager().FisOlustur("OBX", efaturaCarisi, Kullanici, null, new[] { Kalem(su, 1) }.ToList(), 0, 0, false, "", OdemeTipi.Nakit, bilgiFisi: 1);
            var earsiv = new OperasyonManager().FisOlustur("OBX", Cari(), Kullanici, null, new[] { Kalem(su, 1) }.ToList(), 0, 0, false, "", OdemeTipi.Nakit, bilgiFisi: 1);

            Assert.Equal("EFT" + DateTime.Today.Year + "000000001", efatura.FICHENO);
            Assert.Equal("EAR" + DateTime.Today.Year + "000000001", earsiv.FICHENO);
            Assert.Equal(1, new FisSablonRepository().GetAll(a => a.SABLONID == 1).Single().SONNUMARA);
        }

        [Fact]
        public void Iade_GirisSatirlariVeIadeOdemesi()
        {
            var su = UrunEkle("SU", 5);

            var fis = SatisYap(OdemeTipi.Nakit, Cari(), true, Kalem(su, 2));

            Assert.Equal((short)2, fis.TRCODE);
            Assert.Equal((short)1, new FisHareketleriRepository().GetAll(a => a.FICHEREF == fis.LOGICALREF).Single().IOCODE);
            Assert.Equal((short)2, new TahsilatRepository().GetAll(a => a.FIS_ID == fis.LOGICALREF).Single().TRCODE);
        }
    }
}
