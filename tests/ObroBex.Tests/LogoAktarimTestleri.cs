// Transfer to the Logo ERP tables (OperasyonERP): a receipt (FisleriLogoyaGonder), an invoice
// (FaturalariLogoyaGonder) and a payment (TahsilatlariLogoyaGonder), as the main window's sync runs them.
using System;
using System.Data.SqlClient;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using ObroBex.BLL;
using ObroBex.DAL.Enums;
using Xunit;

namespace ObroBex.Tests
{
    public class LogoAktarimTestleri : VeritabaniTesti
    {
        public LogoAktarimTestleri(SqlSunucu sql) : base(sql) { }

        private object Erp(string sorgu, string fisNo = null) =>
            fisNo == null ? Sql.Deger(Sql.ErpVeritabani, sorgu) : Sql.Deger(Sql.ErpVeritabani, sorgu, new SqlParameter("@no", fisNo));

        [Fact]
        public void Fis_BaslikVeSatirlarLogoyaYazilirFisGonderildiOlur()
        {
            var su = UrunEkle("SU", 5);
            var fis = SatisYap(OdemeTipi.Nakit, Cari(), false, Kalem(su, 2), Kalem(su, 1));

            new OperasyonERP().FisleriLogoyaGonder();

            Assert.Equal("3-12", Erp("SELECT DOCODE FROM LG_001_01_STFICHE WHERE FICHENO = @no", fis.FICHENO));
            Assert.Equal(2, Erp("SELECT COUNT(*) FROM LG_001_01_STLINE l JOIN LG_001_01_STFICHE f ON f.LOGICALREF = l.STFICHEREF WHERE f.FICHENO = @no AND l.STOCKREF = 700", fis.FICHENO));
            Assert.Equal((short)1, new FisRepository().FirstOrDefault(a => a.LOGICALREF == fis.LOGICALREF).STATUS);
        }

        [Fact]
        public void Fis_LogodaAyniNumaraVarsaTekrarYazilmaz()
        {
            var fis = SatisYap(OdemeTipi.Nakit, Cari(), false, Kalem(UrunEkle("SU", 5), 1));
            Sql.Calistir(Sql.ErpVeritabani, "INSERT INTO LG_001_01_STFICHE (FICHENO, TRCODE) VALUES (@no, 7)", new SqlParameter("@no", fis.FICHENO));

            new OperasyonERP().FisleriLogoyaGonder();

            Assert.Equal(1, Erp("SELECT COUNT(*) FROM LG_001_01_STFICHE WHERE FICHENO = @no", fis.FICHENO));
            Assert.Equal(0, Erp("SELECT COUNT(*) FROM LG_001_01_STLINE"));
            Assert.Equal((short)0, new FisRepository().FirstOrDefault(a => a.LOGICALREF == fis.LOGICALREF).STATUS);
        }

        [Fact]
        public void Fis_FirmaDegisinceYeniFirmaninTablolarinaYazilir()
        {
            var su = UrunEkle("SU", 5);
            SatisYap(OdemeTipi.Nakit, Cari(), false, Kalem(su, 1));
            new OperasyonERP().FisleriLogoyaGonder();
            // firm 2 gets the same tables under its own number
            string betik = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Database", "05_Logo_Tables.sql"));
            foreach (string parti in Regex.Split(betik, @"^\s*GO\s*$", RegexOptions.Multiline).Where(p => p.Contains("CREATE TABLE [dbo].[LG_001_")))
                Sql.Calistir(Sql.ErpVeritabani, parti.Replace("LG_001_", "LG_002_"));
            var ayar = Ayarlar;
            ayar.ERP_FIRMA_NO = 2;
            new AyarlarRepository().Update(ayar);
            var fis = SatisYap(OdemeTipi.Nakit, Cari(), false, Kalem(su, 2));

            new OperasyonERP().FisleriLogoyaGonder();

            Assert.Equal(1, Erp("SELECT COUNT(*) FROM LG_002_01_STFICHE WHERE FICHENO = @no", fis.FICHENO));
        }

        [Fact]
        public void Fatura_FaturaIrsaliyeCariSatiriVeOdemePlaniYazilir()
        {
            var fis = SatisYap(OdemeTipi.Nakit, Cari(), false, Kalem(UrunEkle("SU", 5), 4));

            new OperasyonERP().FaturalariLogoyaGonder();

            int fatura = (int)Erp("SELECT LOGICALREF FROM LG_001_01_INVOICE WHERE FICHENO = @no AND TRCODE = 7 AND NETTOTAL = 20", fis.FICHENO);
            Assert.Equal(fatura, Erp("SELECT INVOICEREF FROM LG_001_01_STFICHE WHERE INVNO = @no", fis.FICHENO));
            Assert.Equal(fatura, Erp("SELECT INVOICEREF FROM LG_001_01_STLINE"));
            Assert.Equal(fatura, Erp("SELECT SOURCEFREF FROM LG_001_01_CLFLINE WHERE TRANNO = @no AND TRCODE = 37", fis.FICHENO));
            Assert.Equal(20.0, Erp("SELECT TOTAL FROM LG_001_01_PAYTRANS WHERE FICHEREF = " + fatura));
        }

        [Fact]
        public void Fatura_BekleyenFisTekrarGonderilinceFaturaTekrarYazilmaz()
        {
            var fis = SatisYap(OdemeTipi.Nakit, Cari(), false, Kalem(UrunEkle("SU", 5), 4));
            new OperasyonERP().FaturalariLogoyaGonder();
            // a run that stopped after the slip leaves the receipt pending
            var kayit = new FisRepository().FirstOrDefault(a => a.LOGICALREF == fis.LOGICALREF);
            kayit.STATUS = 0;
            new FisRepository().Update(kayit);

            new OperasyonERP().FaturalariLogoyaGonder();

            Assert.Equal(1, Erp("SELECT COUNT(*) FROM LG_001_01_INVOICE WHERE FICHENO = @no", fis.FICHENO));
        }

        [Fact]
        public void NakitTahsilat_CariVeKasaSatirlariBirbirineBaglanir()
        {
            var fis = SatisYap(OdemeTipi.Nakit, Cari(), false, Kalem(UrunEkle("SU", 5), 2));

            new OperasyonERP().TahsilatlariLogoyaGonder();

            int kasa = (int)Erp("SELECT LOGICALREF FROM LG_001_01_KSLINES WHERE TRANNO = @no AND TRCODE = 11 AND CARDREF = 1", fis.FICHENO);
            Assert.Equal(kasa, Erp("SELECT SOURCEFREF FROM LG_001_01_CLFLINE WHERE TRANNO = @no AND TRCODE = 1", fis.FICHENO));
            Assert.Equal(kasa, Erp("SELECT FICHEREF FROM LG_001_01_PAYTRANS WHERE TRCODE = 1"));
            Assert.Equal((short)1, new TahsilatRepository().GetAll().Single().STATUS);
        }

        [Fact]
        public void NakitTahsilat_LogodaCariSatiriOlanAtlanirSonrakilerYineGonderilir()
        {
            var su = UrunEkle("SU", 5);
            var birinci = SatisYap(OdemeTipi.Nakit, Cari(), false, Kalem(su, 1));
            var ikinci = SatisYap(OdemeTipi.Nakit, Cari(), false, Kalem(su, 2));
            Sql.Calistir(Sql.ErpVeritabani, "INSERT INTO LG_001_01_CLFLINE (TRANNO, TRCODE) VALUES (@no, 1)", new SqlParameter("@no", birinci.FICHENO));

            new OperasyonERP().TahsilatlariLogoyaGonder();

            Assert.Equal(1, Erp("SELECT COUNT(*) FROM LG_001_01_CLFLINE WHERE TRANNO = @no", birinci.FICHENO));
            Assert.Equal(1, Erp("SELECT COUNT(*) FROM LG_001_01_KSLINES WHERE TRANNO = @no AND TRCODE = 11", ikinci.FICHENO));
            Assert.All(new TahsilatRepository().GetAll(), t => Assert.Equal((short)1, t.STATUS));
        }
    }
}
