using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using ObroBex.Report.Etiketler.FisEtiketleri;
using Xunit;

namespace DevExpressParts.Tests
{
    public class OrderSlipReportTests
    {
        [Fact]
        public void PrintedSlipShowsTheItemsAndTheParameters()
        {
            var spool = Path.Combine(Path.GetTempPath(), "slip-" + Guid.NewGuid().ToString("N"));
            Environment.SetEnvironmentVariable("DEVEXPRESS_PRINT_SPOOL", spool);
            try
            {
                var report = new RestorantSiparisFisiReport();
                report.PrinterName = "FIS-80";
                report.DataSource = new List<RestorantSiparisFisiDto>
                {
                    new RestorantSiparisFisiDto { UrunAdi = "Adana Kebap", Adet = "2", Fiyat = "35.00", Tutar = "70.00", Kdv = "18" },
                    new RestorantSiparisFisiDto { UrunAdi = "Ayran", Adet = "2", Fiyat = "5.00", Tutar = "10.00", Kdv = "8" }
                };
                report.Parameters["paramFisNo"].Value = "Fiş No: 12";
                report.Parameters["paramFirmaAdi"].Value = "Test Restoran";
                report.Parameters["paramMasaBilgisi"].Value = "Bahçe - Masa 5";
                report.Parameters["paramGenelToplam"].Value = "80.00";

                report.CreateDocument();
                report.Print("");

                var file = Directory.GetFiles(spool).Single();
                Assert.StartsWith("FIS-80", Path.GetFileName(file));
                var lines = File.ReadAllLines(file);
                Assert.Contains("Adana Kebap\t2\t35.00\t70.00", lines);
                Assert.Contains("Ayran\t2\t5.00\t10.00", lines);
                Assert.Contains("Test Restoran", lines);
                Assert.Contains("Fiş No: 12", lines);
                Assert.Contains("GENEL TOPLAM: 80.00", lines);
                Assert.Contains("ÜRÜN\tADET\tFİYAT\tTUTAR", lines);
            }
            finally
            {
                Environment.SetEnvironmentVariable("DEVEXPRESS_PRINT_SPOOL", null);
                if (Directory.Exists(spool)) Directory.Delete(spool, true);
            }
        }
    }
}
