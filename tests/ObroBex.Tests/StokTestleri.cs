// Products and stock count: stock card, sale, count (SayimGirisiPopup), remaining stock (DPV_STOKLAR),
// loading the ERP's products (OperasyonERP.stoklari_getir_ERP).
using System;
using System.Data.SqlClient;
using System.Linq;
using ObroBex.BLL;
using ObroBex.DAL.Enums;
using ObroBex.DAL.Models;
using Xunit;

namespace ObroBex.Tests
{
    public class StokTestleri : VeritabaniTesti
    {
        public StokTestleri(SqlSunucu sql) : base(sql) { }

        [Fact]
        public void SatisVeSayim_KalanMiktariYurutur()
        {
            var su = UrunEkle("SU", 5, 10);
            SatisYap(OdemeTipi.Nakit, Cari(), false, Kalem(su, 3));
            Assert.Equal(7, Stok("SU").Kalan);

            // Count of 9 as SayimGirisiPopup saves it: a surplus receipt (TRCODE 50) with one entry line.
            var stok = Stok("SU");
            string belgeNo = Guid.NewGuid().ToString().Substring(0, 10);
            new FisRepository().Add(new DP_FIS { TRCODE = 50, FICHENO = belgeNo, DATE_ = DateTime.Now, GUID = Guid.NewGuid().ToString(), PAYMENTTYPE = 0 });
            var fis = new FisRepository().FirstOrDefault(a => a.FICHENO == belgeNo);
            new FisHareketleriRepository().Add(new DP_FIS_HAREKETLERI
            {
                STOCKREF = stok.Logicalref, STOCK_ERP_ID = stok.ERP_ID, TRCODE = 50, FICHEREF = fis.LOGICALREF, DATE_ = DateTime.Now,
                IOCODE = 1, AMOUNT = 9 - stok.Kalan, PRICE = stok.Price0, FICHENO = belgeNo, UNITNAME = stok.Unitname
            });

            Assert.Equal(9, Stok("SU").Kalan);
            Assert.Equal(2, Stok("SU").Giren);
        }

        [Fact]
        public void StoklariGetir_ErpUrunleriYerelKartlarinYerineYuklenir()
        {
            UrunEkle("ESKI", 1);
            Sql.Calistir(Sql.ErpVeritabani,
                "INSERT INTO OBROBEX_STOKLAR (Code, Name, VAT, Unitname, Barcode, Price0, ErpId, FiyatDegisimTarihi, Kisim, Amount) VALUES (@kod, @ad, 10, 'KG', '2000001', 42.5, 901, GETDATE(), 1, 12)",
                new SqlParameter("@kod", "ELMA"), new SqlParameter("@ad", "ELMA AMASYA"));

            new OperasyonERP().stoklari_getir_ERP();

            var stok = new StoklarViewRepository().GetAll().Single();
            Assert.Equal("ELMA", stok.Code);
            Assert.Equal(901, stok.ERP_ID);
            Assert.Equal(42.5, stok.Price0);
            Assert.True(stok.ACTIVE);
        }

        [Fact]
        public void StoklariGetir_YuklemeHataVerirseYerelKartlarKalir()
        {
            UrunEkle("ESKI", 1);
            // an ERP product whose price was never changed has no price change date
            Sql.Calistir(Sql.ErpVeritabani,
                "INSERT INTO OBROBEX_STOKLAR (Code, Name, VAT, Unitname, Barcode, Price0, ErpId, Kisim, Amount) VALUES ('ELMA', 'ELMA AMASYA', 10, 'KG', '2000001', 42.5, 901, 1, 12)");

            Assert.ThrowsAny<Exception>(() => new OperasyonERP().stoklari_getir_ERP());

            Assert.Equal("ESKI", new StoklarViewRepository().GetAll().Single().Code);
        }
    }
}
