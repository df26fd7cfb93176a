// Logo-format XML export of unsent sales (SatislarPage, DAL/Xml/logo_xml).
using System;
using System.IO;
using System.Linq;
using System.Text;
using System.Xml;
using System.Xml.Serialization;
using ObroBex.BLL;
using ObroBex.DAL.Enums;
using ObroBex.DAL.Models;
using ObroBex.DAL.Xml;
using Xunit;

namespace ObroBex.Tests
{
    public class LogoXmlTestleri : VeritabaniTesti
    {
        public LogoXmlTestleri(SqlSunucu sql) : base(sql) { }

        [Fact]
        public void LogoXml_GonderilmemisSatisIrsaliyeOlarakYazilir()
        {
            var fis = SatisYap(OdemeTipi.Nakit, Cari(), false, Kalem(UrunEkle("SU", 5), 3));

            // The steps of SatislarPage.btn_xml_kaydet_my_Click for the rows of DPV_FISLER with STATUS 0.
            var veri = new logo_xml.SALESDISPATCHES { DISPATCH = new System.Collections.Generic.List<logo_xml.DISPATCH>() };
            foreach (var satir in new FislerViewRepository().GetAll(a => a.STATUS == 0))
            {
                DP_FIS f = new FisRepository().FirstOrDefault(a => a.LOGICALREF == satir.LOGICALREF);
                var irsaliye = new logo_xml.DISPATCH
                {
                    TYPE = f.TRCODE.Value, DBOP = "INS", ARPCODE = Cari(f.CLIENTREF.Value).CODE, NUMBER = f.FICHENO,
                    DATE = f.DATE_.Value.ToString("dd.MM.yyyy"), SALESMANCODE = f.SALESMANCODE,
                    TRANSACTIONS = new logo_xml.TRANSACTIONS { TRANSACTION = new System.Collections.Generic.List<logo_xml.TRANSACTION>() }
                };
                foreach (var h in new FisHareketleriRepository().GetAll(a => a.FICHEREF == f.LOGICALREF))
                {
                    var stok = new StoklarViewRepository().FirstOrDefault(a => a.Logicalref == h.STOCKREF);
                    irsaliye.TRANSACTIONS.TRANSACTION.Add(new logo_xml.TRANSACTION
                    {
                        MASTERCODE = stok.Code, QUANTITY = h.AMOUNT.Value, PRICE = h.PRICE.Value, UNITCODE = h.UNITNAME,
                        UNITCONV1 = h.UINFO1.Value, UNITCONV2 = h.UINFO2.Value, VATINCLUDED = 1, VATRATE = h.VAT.Value, MASTERDEF = stok.Name
                    });
                }
                veri.DISPATCH.Add(irsaliye);
            }
            var yazi = new MemoryStream();
            var ad = new XmlSerializerNamespaces();
            ad.Add("", "");
            using (var yazar = XmlWriter.Create(yazi, new XmlWriterSettings { Indent = true, Encoding = Encoding.GetEncoding("ISO-8859-9") }))
                new XmlSerializer(typeof(logo_xml.SALESDISPATCHES)).Serialize(yazar, veri, ad);

            var xml = new XmlDocument();
            xml.LoadXml(Encoding.GetEncoding("ISO-8859-9").GetString(yazi.ToArray()).TrimStart('\uFEFF'));
            var d = xml.SelectSingleNode("/SALES_DISPATCHES/DISPATCH[@DBOP='INS']");
            Assert.Equal(fis.FICHENO, d.SelectSingleNode("NUMBER").InnerText);
            Assert.Equal("PERAKENDE", d.SelectSingleNode("ARP_CODE").InnerText);
            Assert.Equal("SU", d.SelectSingleNode("TRANSACTIONS/TRANSACTION/MASTER_CODE").InnerText);
            Assert.Equal("SU ÜRÜN", d.SelectSingleNode("TRANSACTIONS/TRANSACTION/MASTER_DEF").InnerText);
            Assert.Equal("3", d.SelectSingleNode("TRANSACTIONS/TRANSACTION/QUANTITY").InnerText);
        }
    }
}
