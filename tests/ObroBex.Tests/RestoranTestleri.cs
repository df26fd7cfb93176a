// Restaurant order (RestorantSiparisEkrani): "SİPARİŞ KAYDET" writes the table's order; a later basket change (+, −,
// İptal, İndirim, Fiyat) is written into the open order as SiparisKaydetVeyaGuncelle does it (ActualizeHareketler,
// UpdateSiparisTotals) on the order LoadAktifSiparisAsync found.
using System;
using System.Linq;
using ObroBex.BLL;
using ObroBex.DAL.Models;
using Xunit;

namespace ObroBex.Tests
{
    public class RestoranTestleri : VeritabaniTesti
    {
        public RestoranTestleri(SqlSunucu sql) : base(sql) { }

        [Fact]
        public void ArtiVeIndirim_AcikSiparisinSatirinaVeToplaminaYazilir()
        {
            var su = UrunEkle("SU", 50);
            DateTime acilis = DateTime.Now.AddMinutes(-30);
            var siparis = new DP_SIPARIS { TRCODE = 0, FICHENO = "SIP202401011234", DATE_ = acilis, VARLIKID = 3, TOTAL = 41.67, TOTALVAT = 8.33, NETTOTAL = 50, STATUS = 0, GUID = Guid.NewGuid().ToString(), CANCELLED = false };
            new SiparislerRepository().Add(siparis);
            new SiparisHareketRepository().Add(new DP_SIPARIS_HAREKETLERI
            {
                FICHEREF = siparis.LOGICALREF, STOCKREF = su.Logicalref, STFICHELNNO = 1, VARLIKID = 3, AMOUNT = 1, PRICE = 50, TOTAL = 41.67,
                LINEEXP = su.Name, GUID = Guid.NewGuid().ToString(), PRINTED = false, STATUS = 0
            });

            // "+" then "İndirim" of 10 % (the line's unit price 50 becomes 45): 2 × 45 = 90, 75 before VAT 20 %.
            var aktif = new SiparislerRepository().GetAll(a => a.VARLIKID == 3 && a.STATUS == 0).FirstOrDefault();
            DateTime simdi = DateTime.Now;
            var satir = new SiparisHareketRepository().GetAll(a => a.FICHEREF == aktif.LOGICALREF).Single();
            satir.AMOUNT = 2; satir.PRICE = 45; satir.TOTAL = 75; satir.DATE_ = simdi;
            new SiparisHareketRepository().Update(satir);
            aktif.TOTAL = 75; aktif.TOTALVAT = 15; aktif.NETTOTAL = 90; aktif.ENDDATE = simdi; aktif.TOTALTIME = simdi - aktif.DATE_.Value;
            new SiparislerRepository().Update(aktif);

            var kayit = new SiparislerRepository().GetAll(a => a.LOGICALREF == siparis.LOGICALREF).Single();
            Assert.Equal(90, kayit.NETTOTAL);
            Assert.Equal(30, Math.Round(kayit.TOTALTIME.Value.TotalMinutes));
            var kayitSatir = new SiparisHareketRepository().GetAll(a => a.FICHEREF == siparis.LOGICALREF).Single();
            Assert.Equal(2, kayitSatir.AMOUNT);
            Assert.Equal(45, kayitSatir.PRICE);
        }
    }
}
