// Jobs of OperasyonManager: saving a sale with its lines and payment, document numbering, returns.
using System;
using System.Linq;
using ObroBex.BLL;
using ObroBex.DAL.Enums;
using ObroBex.DAL.Models;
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
        public void SaticiSorulanSatis_SecilenSaticiylaKaydedilir()
        {
            // SATISTA_SATICI_SOR: SatisDanismaniSecPopup offers the active salespeople, KasaOperasyonu sells with the chosen one.
            new SaticilarRepository().Add(new DP_SATICILAR { ADI_SOYADI = "AYŞE ÇELİK", DURUM = true, LOGO_SATICI_ID = 7, LOGO_CODE = "AYŞE" });
            var satici = new SaticilarRepository().GetAll(a => a.DURUM == true).Single();
            var su = UrunEkle("SU", 5);

            var fis = new OperasyonManager().FisOlustur("OBX", Cari(), Kullanici, satici, new[] { Kalem(su, 1) }.ToList(), 0, 0, false, "", OdemeTipi.Nakit);

            var kayit = new FisRepository().FirstOrDefault(a => a.LOGICALREF == fis.LOGICALREF);
            Assert.Equal(7, kayit.SALESMANREF);
            Assert.Equal("AYŞE", kayit.SALESMANCODE);
        }

        [Fact]
        public void FaturaGirisi_BelgeNoDugmesininNumarasiylaKaydedilir()
        {
            // FaturaGirisiPage: the Belge No button gives the next number, KAYDET saves a purchase invoice under it.
            var su = UrunEkle("SU", 5);
            SatisYap(OdemeTipi.Nakit, Cari(), false, Kalem(su, 1));
            string belgeNo = new OperasyonManager().FaturaBelgeNoOlustur(Ayarlar.FIS_BASLANGIC_NO, null, null);

            new OperasyonManager().FisOlustur(Ayarlar.FIS_BASLANGIC_NO, Cari(), Kullanici, null, new[] { Kalem(su, 10) }.ToList(), 0, 0, false, "Alış faturası",
                OdemeTipi.Nakit, (short)FisTuru.SatinAlmaFaturasi, belgeNo, DateTime.Today);

            Assert.Equal("OBX0000000000002", belgeNo);
            var fatura = new FisRepository().FirstOrDefault(a => a.FICHENO == belgeNo);
            Assert.Equal((short)FisTuru.SatinAlmaFaturasi, fatura.TRCODE);
            Assert.Equal("Alış faturası", fatura.GENEXP1);
        }

        [Fact]
        public void FisSablonu_DuzeltmeVeSilmeTabloyaYazilir()
        {
            // FisSablonTanimlaPopup saves an edit of the selected row; Sil (page and settings tab) deletes it.
            var sablon = new FisSablonRepository().GetAll(a => a.SABLONID == 1).Single();
            sablon.SABLONADI = "EFS";
            sablon.SONNUMARA = 41;
            new FisSablonRepository().Update(sablon);
            new FisSablonRepository().Delete(new FisSablonRepository().GetAll(a => a.SABLONID == 2).Single());

            var kalan = new FisSablonRepository().GetAll().Single();
            Assert.Equal("EFS", kalan.SABLONADI);
            Assert.Equal(41, kalan.SONNUMARA);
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
