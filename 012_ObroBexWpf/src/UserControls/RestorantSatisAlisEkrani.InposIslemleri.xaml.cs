/*
 * Sends a restaurant basket to an Inpos-connected cash register and then records the sale in the
 * till through KasaOperasyonu. Both sale methods follow the same order: log in, cancel any sale
 * left open on the device, start a sale, add each basket line, end the sale with a payment type
 * mapped from OdemeTipi, show a modal confirmation popup and, once it is confirmed, read the Z
 * number and receipt number back from the device. inPosIslemi can also start the sale with
 * e-invoice data when the info-receipt setting is on. The methods share the class fields timeout,
 * error, saleItems, receipt, odemebutonubasildi and fisbasildimi. If the register is not
 * connected, or the total reaches the configured receipt limit, the sale is still recorded, with
 * zero receipt numbers.
 */
using DevExpress.Mvvm.Native;
using DevExpress.Xpf.Grid;
using Inpos;
using ObroBex.BLL;
using ObroBex.DAL.Enums;
using ObroBex.DAL.Models;
using ObroBex.Wpf.Classes;
using ObroBex.Wpf.Popup;
using System;
using System.Data.SqlClient;
using System.Linq;
using System.Threading;
using System.Windows;
using System.Windows.Controls;

namespace ObroBex.Wpf.UserControls
{
    /// <summary>
    /// RestorantSatisAlisEkrani.xaml etkileşim mantığı
    /// </summary>
    public partial class RestorantSatisAlisEkrani : UserControl
    {
        /// <summary>
        /// Plain register sale with no invoice data: it always checks the total against the receipt
        /// limit, sends every basket line and hands the device's receipt numbers to KasaOperasyonu
        /// only if the user confirms the closing popup.
        /// </summary>
        private void inPosIslemiPos(OdemeTipi odemeTipi)
        {
            // itm is a single struct reused for every basket line, so each iteration overwrites
            // all of its fields before sending it.
            InposEcrSaleItem itm = default(InposEcrSaleItem);
            InposEcrSaleTotals total;
            total = new InposEcrSaleTotals();
            //SATIS YADA FIS İSLEMLERİ BURADA BASLIOR
            if (Genel.YazarKasaBaglandimi)
            {
                // The comparison is strict, so a total equal to YAZARKASA_FIS_UST_LIMITI takes the
                // no-receipt branch below.
                if (ToplamTutar < Genel.TerminalAyar.YAZARKASA_FIS_UST_LIMITI)
                {
                    // Set before anything is sent to the device, so code elsewhere can tell that
                    // the payment has begun.
                    odemebutonubasildi = true;
                    InposExt.Login(timeout);
                    new OperasyonManager().Log_Olustur(LogIslemTuru.POS_Yazarkasa_Satislari, "Yazarkasa baglı pos", Genel.AktifKullanici().ADI_SOYADI);
                    saleItems.count = 0;
                    // Any sale still open on the device is cancelled before StartSale. The result
                    // is kept in the shared error field.
                    error = InposExt.CancelSale(timeout);
                    InposExt.StartSale(timeout);
                    foreach (var itemsepet in SepeturunListesi)
                    {
                        if (saleItems.count == 0)
                        {
                            itm.name = itemsepet.UrunAdi;
                            // The price is converted to hundredths and multiplied by quantity, so
                            // it carries the line total. For example, BirimFiyati 12.50 and Miktar
                            // 2 give 12.50 * 100 * 2 = 2500. Convert.ToUInt64 rounds any fraction
                            // that is left.
                            itm.unitPrice = Convert.ToUInt64(itemsepet.BirimFiyati * 100 * itemsepet.Miktar);
                            // Quantity is scaled by 1000, so a Miktar of 2 becomes 2000.
                            itm.multiplier = Convert.ToUInt32(itemsepet.Miktar) * 1000;
                            object multiplicator = itm.unitPrice;
                            if (!(multiplicator is int))
                            {
                                itm.multiplier = 0;
                                itm.name = itemsepet.Miktar.ToString() + "x" + itm.name;
                            }
                            itm.discountRate = 0;
                            itm.discountAmount = 0;
                            // Maps the VAT rate to a register department. KDV 0 goes to 1, 1 goes
                            // to 2, 10 goes to 3, and any other rate goes to 4. For example, a KDV
                            // of 20 is sent to department 4.
                            itm.section = itemsepet.KDV == 0 ? (byte)1 : itemsepet.KDV == 1 ? (byte)2 : itemsepet.KDV == 10 ? (byte)3 : (byte)4;
                            itm.unit = Inpos.Unit.Adet;
                            // total is passed by ref, so the device's running sale totals build up
                            // in it across the lines.
                            error = InposExt.AddSaleItem(timeout, ref itm, ref total);
                        }
                        else
                        {
                            error = InposExt.AddMultipleSaleItems(timeout, ref saleItems, ref total);
                            new OperasyonManager().Log_Olustur(LogIslemTuru.POS_Yazarkasa_Satislari, "Satış Satır eklendi pos", Genel.AktifKullanici().ADI_SOYADI);
                        }
                        // Resetting the count after each line keeps saleItems empty for the next
                        // basket line.
                        saleItems.count = 0;
                    }

                    // Maps the till payment type to the device's. NAKIT becomes Nakit, KREDI_KARTI
                    // becomes Kart, PARA_PUANI becomes Cari, and every other value becomes
                    // AcikHesap.
                    InposExt.EndSale(odemeTipi == OdemeTipi.NAKIT ? PaymentType.Nakit : odemeTipi == OdemeTipi.KREDI_KARTI ? PaymentType.Kart : odemeTipi == OdemeTipi.PARA_PUANI ? PaymentType.Cari : PaymentType.AcikHesap);
                    new OperasyonManager().Log_Olustur(LogIslemTuru.POS_Yazarkasa_Satislari, "Satis Sonlandı pos", Genel.AktifKullanici().ADI_SOYADI);
                    // The control is dimmed while the modal popup is open and set back to full
                    // opacity after ShowDialog returns, whatever the result.
                    this.Opacity = 0.50;
                    Genel.PosSatisSonlandirPopup = new Classes.JalmevexPopup(new PosSatisSonlandirPopup(), false);
                    Genel.PosSatisSonlandirPopup.Baslik = "POS Satış İşlemi";
                    Genel.PosSatisSonlandirPopup.WindowStyle = WindowStyle.None;
                    Genel.PosSatisSonlandirPopup.ShowDialog();
                    // Only a confirmed popup records the sale in the till. On any other result the
                    // device sale has been ended but KasaOperasyonu is not called here.
                    if (Genel.PosSatisSonlandirPopup.DialogResult == true)
                    {
                        InposEcrSaleState saleState;
                        // SaleState fills the shared receipt field, and its zNo and receiptNo are
                        // what tie the till record to the printed receipt.
                        InposExt.SaleState(timeout, out saleState, ref total, ref receipt);
                        KasaOperasyonu(odemeTipi, receipt.zNo, receipt.receiptNo);
                        new OperasyonManager().Log_Olustur(LogIslemTuru.POS_Yazarkasa_Satislari, "Satis Sonlandı kasa kapandı pos", Genel.AktifKullanici().ADI_SOYADI);
                    }
                    this.Opacity = 1;
                }
                else
                {
                    // Above the limit the sale is recorded without a receipt, using 0 for both
                    // receipt numbers, and fisbasildimi is cleared.
                    MessageBox.Show("Perakende Satış Fişi Yasal Tutarını Aşmanız Sebebi İle Satış Gerçekleşecek, Fakat Yazarkasaya Fiş Gönderilmeyecektir. Faturalama işlemini Yapmayı Unutmayınız!");
                    KasaOperasyonu(odemeTipi, 0, 0);
                    fisbasildimi = false;
                }
            }
            else
            {
                // When the register is not connected, the sale is still recorded in the till, with
                // zero receipt numbers.
                Classes.JalmevexMessageBox.Alert("Yazar Kasa Bağlantı Kurulamadı");
                KasaOperasyonu(odemeTipi, 0, 0);
                fisbasildimi = false;
            }
        }

        /// <summary>
        /// Asks the device once for the current sale state, writing the state into saleState, the
        /// totals into a local struct and the receipt into the shared receipt field. It returns the
        /// error code from that call. The incoming errorSale value is replaced by the call before
        /// it is read.
        /// </summary>
        private Inpos.InposExtError internalCheckSaleStatus(InposExtError errorSale, ref InposEcrSaleState saleState, ref int errorCount)
        {
            InposEcrSaleTotals saleTotals;
            saleTotals = new InposEcrSaleTotals();
            errorSale = InposExt.SaleState(timeout, out saleState, ref saleTotals, ref receipt);
            if (errorSale == InposExtError.Ok)
            {
                return errorSale;
            }
            else
            {
                while (errorSale == InposExtError.Busy && (errorCount < 10))
                {

                    return errorSale;
                }
                return errorSale;
            }
        }

        /// <summary>
        /// Full register sale. When the info-receipt setting (bilgiFisiAktif == 1) is on, it opens
        /// a sale with e-invoice data and skips the receipt limit check. Otherwise it runs a
        /// receipt-limit-checked sale like inPosIslemiPos. It also orders the EndSaleWithInvoice
        /// call differently for PARA_PUANI payments.
        /// </summary>
        private void inPosIslemi(OdemeTipi odemeTipi)
        {
            // itm serves the invoice branch and itm2 the limit-checked branch, and each is reused
            // across basket lines.
            InposEcrSaleItem itm = default(InposEcrSaleItem), itm2 = default(InposEcrSaleItem);
            InposEcrSaleTotals total;
            total = new InposEcrSaleTotals();
            // state starts as SatisYapiliyor and is changed only by the polling loops and the
            // SaleState calls further down.
            InposEcrSaleState state = InposEcrSaleState.SatisYapiliyor;
            int errorCount = 0;
            if (Genel.YazarKasaBaglandimi)
            {
                new OperasyonManager().Log_Olustur(LogIslemTuru.POS_Yazarkasa_Satislari, "Yazarkasa bağlandı", Genel.AktifKullanici().ADI_SOYADI);

                InposInvoiceData invoiceData;

                // In this branch the total is not compared with YAZARKASA_FIS_UST_LIMITI.
                if (_anaEkran.bilgiFisiAktif == 1)
                {
                    odemebutonubasildi = true;
                    InposExt.Login(timeout);
                    saleItems.count = 0;
                    error = InposExt.CancelSale(timeout);
                    invoiceData = new InposInvoiceData();

                    if (_anaEkran.bilgiFisiAktif == 1)
                    {

                        InposExt.StartSaleWithInvoice(timeout);

                        // EINVOICETYP 1 uses invoice type 1 and template 1. The customer number is
                        // the tax number (VKN) when TAXNR is non-empty, otherwise the TC identity
                        // number.
                        if (seciliveresiye.EINVOICETYP == 1)
                        {
                            // Only an empty string selects the TC number here. A null TAXNR takes
                            // the VKN path.
                            if (seciliveresiye.TAXNR == "")
                            {
                                invoiceData.customerNo = seciliveresiye.TCKNO;
                                invoiceData.noType = Inpos.CustomerNoType.TcIdentify;
                            }
                            else
                            {
                                invoiceData.noType = Inpos.CustomerNoType.VknIdentify;
                                invoiceData.customerNo = seciliveresiye.TAXNR;
                            }
                            int invoicetype = 1;
                            // Enum.Parse of the numeric string "1" yields the InvoiceType member
                            // whose underlying value is 1.
                            invoiceData.invoiceType = (Inpos.InvoiceType)Enum.Parse(typeof(Inpos.InvoiceType), invoicetype.ToString());
                            string sablonson = "0";
                            // If no template row with this id exists, FirstOrDefault returns null
                            // and the next line throws. A null SONNUMARA makes .Value throw too.
                            DP_FIS_SABLON fisSablonu = new FisSablonRepository().GetAll(x => x.SABLONID == 1).FirstOrDefault();
                            // The next number is the stored last number plus one, padded to nine
                            // digits. For example, SONNUMARA 41 becomes "000000042".
                            sablonson = (fisSablonu.SONNUMARA.Value + 1).ToString("D9");
                            // The invoice number is the template name, then the current four-digit
                            // year, then the padded sequence, for example SABLONADI + year +
                            // "000000042".
                            string sablonimiz = fisSablonu.SABLONADI + DateTime.Today.Year.ToString() + sablonson;
                            invoiceData.invoiceNo = sablonimiz;
                            new OperasyonManager().Log_Olustur(LogIslemTuru.POS_Yazarkasa_Satislari, "Bilgi fişi açık işlem devam ediyor", Genel.AktifKullanici().ADI_SOYADI);
                        }
                        else
                        {
                            // Any other e-invoice type uses invoice type 2 and template 2 with
                            // TcIdentify as the number type. The TC number is preferred, and TAXNR
                            // is used only when TCKNO is an empty string.
                            invoiceData.noType = Inpos.CustomerNoType.TcIdentify;
                            int invoicetype = 2;
                            invoiceData.invoiceType = (Inpos.InvoiceType)Enum.Parse(typeof(Inpos.InvoiceType), invoicetype.ToString());
                            if (seciliveresiye.TCKNO == "")
                            {
                                invoiceData.customerNo = seciliveresiye.TAXNR;
                            }
                            else
                                invoiceData.customerNo = seciliveresiye.TCKNO;
                            string sablonson = "0";
                            DP_FIS_SABLON fisSablonu = new FisSablonRepository().GetAll(x => x.SABLONID == 2).FirstOrDefault();
                            sablonson = (fisSablonu.SONNUMARA.Value + 1).ToString("D9");
                            string sablonimiz = fisSablonu.SABLONADI + DateTime.Today.Year.ToString() + sablonson;
                            invoiceData.invoiceNo = sablonimiz;
                            new OperasyonManager().Log_Olustur(LogIslemTuru.POS_Yazarkasa_Satislari, "Bilgi fişi kapalı işlem devam ediyor", Genel.AktifKullanici().ADI_SOYADI);
                        }
                        // Both invoice variants request one slip and a delivery note.
                        invoiceData.slipCount = 1;
                        invoiceData.printDeliveryNote = 1;
                    }
                    else
                        InposExt.StartSale(timeout);

                    foreach (var itemsepet in SepeturunListesi)
                    {
                        if (saleItems.count == 0)
                        {
                            itm.name = itemsepet.UrunAdi;
                            // Same line-price rule as in inPosIslemiPos: BirimFiyati 12.50 times
                            // 100 times Miktar 2 gives 2500.
                            itm.unitPrice = Convert.ToUInt64(itemsepet.BirimFiyati * 100 * itemsepet.Miktar);
                            itm.multiplier = Convert.ToUInt32(itemsepet.Miktar) * 1000;
                            object multiplicator = itm.unitPrice;
                            if (!(multiplicator is int))
                            {
                                itm.multiplier = 0;
                                itm.name = itemsepet.Miktar.ToString() + "x" + itm.name;
                            }
                            itm.discountRate = 0;
                            itm.discountAmount = 0;
                            // Same department mapping: KDV 0 to 1, 1 to 2, 10 to 3, anything else
                            // to 4.
                            itm.section = itemsepet.KDV == 0 ? (byte)1 : itemsepet.KDV == 1 ? (byte)2 : itemsepet.KDV == 10 ? (byte)3 : (byte)4;
                            itm.unit = Inpos.Unit.Adet;
                            InposExtError tekSonuc = InposExt.AddSaleItem(timeout, ref itm, ref total);
                            new OperasyonManager().Log_Olustur(LogIslemTuru.POS_Yazarkasa_Satislari, "Yazarkasa tek ürün gönderildi", Genel.AktifKullanici().ADI_SOYADI);
                        }
                        else
                        {
                            InposExtError cokluSonuc = InposExt.AddMultipleSaleItems(timeout, ref saleItems, ref total);
                        }
                        saleItems.count = 0;
                    }
                    // For PARA_PUANI the invoice is closed only after the popup is confirmed. For
                    // other payment types EndSaleWithInvoice follows EndSale directly, before the
                    // popup.
                    if (odemeTipi == OdemeTipi.PARA_PUANI)
                    {
                        // Polls the device once a second through internalCheckSaleStatus while the
                        // state is BelgeKapaniyor. A Busy reply is logged and resets errorCount to
                        // zero.
                        while (state == InposEcrSaleState.BelgeKapaniyor)
                        {
                            // Thread.Sleep blocks the calling thread, which in this control is the
                            // UI thread, for each second of polling.
                            Thread.Sleep(1000);
                            //check answer every 1 seconds
                            error = internalCheckSaleStatus(error, ref state, ref errorCount);
                            if (error == InposExtError.Busy)
                            {
                                errorCount = 0;
                                new OperasyonManager().Log_Olustur(LogIslemTuru.POS_Yazarkasa_Satislari, "ödeme esnasında hata" + error.ToString(), Genel.AktifKullanici().ADI_SOYADI);
                            }
                        }
                        // In this branch odemeTipi is PARA_PUANI, so the mapping always yields
                        // PaymentType.Cari.
                        InposExt.EndSale(odemeTipi == OdemeTipi.NAKIT ? PaymentType.Nakit : odemeTipi == OdemeTipi.KREDI_KARTI ? PaymentType.Kart : odemeTipi == OdemeTipi.PARA_PUANI ? PaymentType.Cari : PaymentType.AcikHesap);
                    }
                    else
                    {
                        InposExt.EndSale(odemeTipi == OdemeTipi.NAKIT ? PaymentType.Nakit : odemeTipi == OdemeTipi.KREDI_KARTI ? PaymentType.Kart : odemeTipi == OdemeTipi.PARA_PUANI ? PaymentType.Cari : PaymentType.AcikHesap);
                        if (_anaEkran.bilgiFisiAktif == 1)
                        {
                            // The invoice data collected above is sent right after EndSale. The
                            // result is only logged, and the flow goes on to the popup whatever it
                            // returns.
                            InposExtError faturaSonucu = InposExt.EndSaleWithInvoice(ref invoiceData);
                            new OperasyonManager().Log_Olustur(LogIslemTuru.POS_Yazarkasa_Satislari, "ödeme esnasında hata 2" + faturaSonucu.ToString(), Genel.AktifKullanici().ADI_SOYADI);
                        }
                    }
                    this.Opacity = 0.50;
                    Genel.PosSatisSonlandirPopup = new Classes.JalmevexPopup(new PosSatisSonlandirPopup(), false);
                    Genel.PosSatisSonlandirPopup.Baslik = "POS Satış İşlemi";
                    Genel.PosSatisSonlandirPopup.WindowStyle = WindowStyle.None;
                    Genel.PosSatisSonlandirPopup.ShowDialog();
                    if (Genel.PosSatisSonlandirPopup.DialogResult == true)
                    {
                        // Reads the receipt after confirmation, so receipt.zNo and
                        // receipt.receiptNo reflect the sale just ended.
                        InposExt.SaleState(timeout, out state, ref total, ref receipt);
                        OdemeTipi odmTipi = 0;
                        odmTipi = odemeTipi;
                        KasaOperasyonu(odmTipi, receipt.zNo, receipt.receiptNo);
                        if (odemeTipi == OdemeTipi.PARA_PUANI)
                        {
                            if (_anaEkran.bilgiFisiAktif == 1)
                            {
                                // For PARA_PUANI with the info-receipt setting on, the invoice is
                                // closed here, after KasaOperasyonu has already recorded the sale.
                                InposExtError faturaSonucu = InposExt.EndSaleWithInvoice(ref invoiceData);
                                new OperasyonManager().Log_Olustur(LogIslemTuru.POS_Yazarkasa_Satislari, "kasa ödeme " + faturaSonucu.ToString() + " data:" + invoiceData.ToString(), Genel.AktifKullanici().ADI_SOYADI);
                            }
                        }
                    }
                    else
                    {
                        // An unconfirmed popup only writes a log entry. The device sale has ended
                        // but the till is not updated.
                        new OperasyonManager().Log_Olustur(LogIslemTuru.POS_Yazarkasa_Satislari, "ödeme açık", Genel.AktifKullanici().ADI_SOYADI);
                    }
                    this.Opacity = 1;
                }
                else
                {
                    // This is the info-receipt-off path. The total must be strictly below the
                    // limit to send a receipt. An equal or larger total goes to the no-receipt
                    // message below.
                    if (ToplamTutar < Genel.TerminalAyar.YAZARKASA_FIS_UST_LIMITI)
                    {
                        odemebutonubasildi = true;
                        InposExt.Login(timeout);
                        saleItems.count = 0;
                        error = InposExt.CancelSale(timeout);
                        invoiceData = new InposInvoiceData();

                        if (_anaEkran.bilgiFisiAktif == 1)
                        {

                            InposExt.StartSaleWithInvoice(timeout);
                            new OperasyonManager().Log_Olustur(LogIslemTuru.POS_Yazarkasa_Satislari, "b0 Faturalı Satış başladı" + timeout.ToString(), Genel.AktifKullanici().ADI_SOYADI);
                            // The customer and invoice-number rules match the branch above:
                            // templates 1 and 2, nine-digit padded sequence and year in the
                            // number. The difference is that these steps are not logged.
                            if (seciliveresiye.EINVOICETYP == 1)
                            {
                                if (seciliveresiye.TAXNR == "")
                                {
                                    invoiceData.customerNo = seciliveresiye.TCKNO;
                                    invoiceData.noType = Inpos.CustomerNoType.TcIdentify;
                                }
                                else
                                {
                                    invoiceData.noType = Inpos.CustomerNoType.VknIdentify;
                                    invoiceData.customerNo = seciliveresiye.TAXNR;
                                }
                                int invoicetype = 1;
                                invoiceData.invoiceType = (Inpos.InvoiceType)Enum.Parse(typeof(Inpos.InvoiceType), invoicetype.ToString());
                                string sablonson = "0";
                                // A missing template row makes FirstOrDefault return null, and the
                                // following line then throws.
                                DP_FIS_SABLON fisSablonu = new FisSablonRepository().GetAll(x => x.SABLONID == 1).FirstOrDefault();
                                sablonson = (fisSablonu.SONNUMARA.Value + 1).ToString("D9");
                                string sablonimiz = fisSablonu.SABLONADI + DateTime.Today.Year.ToString() + sablonson;
                                invoiceData.invoiceNo = sablonimiz;
                            }
                            else
                            {
                                invoiceData.noType = Inpos.CustomerNoType.TcIdentify;
                                int invoicetype = 2;
                                invoiceData.invoiceType = (Inpos.InvoiceType)Enum.Parse(typeof(Inpos.InvoiceType), invoicetype.ToString());
                                if (seciliveresiye.TCKNO == "")
                                {
                                    invoiceData.customerNo = seciliveresiye.TAXNR;
                                }
                                else
                                    invoiceData.customerNo = seciliveresiye.TCKNO;
                                string sablonson = "0";
                                DP_FIS_SABLON fisSablonu = new FisSablonRepository().GetAll(x => x.SABLONID == 2).FirstOrDefault();
                                sablonson = (fisSablonu.SONNUMARA.Value + 1).ToString("D9");
                                string sablonimiz = fisSablonu.SABLONADI + DateTime.Today.Year.ToString() + sablonson;
                                invoiceData.invoiceNo = sablonimiz;
                            }
                            invoiceData.slipCount = 1;
                            invoiceData.printDeliveryNote = 1;
                        }
                        else
                            InposExt.StartSale(timeout);

                        foreach (var itemsepet in SepeturunListesi)
                        {
                            if (saleItems.count == 0)
                            {
                                itm2.name = itemsepet.UrunAdi;
                                // As above, the line total is carried in hundredths: 12.50 * 100 *
                                // 2 = 2500.
                                itm2.unitPrice = Convert.ToUInt64(itemsepet.BirimFiyati * 100 * itemsepet.Miktar);
                                itm2.multiplier = Convert.ToUInt32(itemsepet.Miktar) * 1000;
                                object multiplicator = itm2.unitPrice;
                                if (!(multiplicator is int))
                                {
                                    itm2.multiplier = 0;
                                    itm2.name = itemsepet.Miktar.ToString() + "x" + itm2.name;
                                }
                                itm2.discountRate = 0;
                                itm2.discountAmount = 0;
                                // KDV 0 maps to 1, 1 to 2, 10 to 3, any other rate to 4.
                                itm2.section = itemsepet.KDV == 0 ? (byte)1 : itemsepet.KDV == 1 ? (byte)2 : itemsepet.KDV == 10 ? (byte)3 : (byte)4;
                                itm2.unit = Inpos.Unit.Adet;
                                InposExtError tekSonuc = InposExt.AddSaleItem(timeout, ref itm2, ref total);
                                new OperasyonManager().Log_Olustur(LogIslemTuru.POS_Yazarkasa_Satislari, "b0 Tek Ürün Eklendi" + tekSonuc.ToString(), Genel.AktifKullanici().ADI_SOYADI);
                            }
                            else
                            {
                                // The result of each add is written to the operation log together
                                // with its error code.
                                InposExtError cokluSonuc = InposExt.AddMultipleSaleItems(timeout, ref saleItems, ref total);
                                new OperasyonManager().Log_Olustur(LogIslemTuru.POS_Yazarkasa_Satislari, "b0 çoklu Ürün Eklendi" + cokluSonuc.ToString(), Genel.AktifKullanici().ADI_SOYADI);
                            }
                            saleItems.count = 0;
                        }
                        if (odemeTipi == OdemeTipi.PARA_PUANI)
                        {
                            // This is the same one-second polling as the invoice branch. A Busy
                            // reply resets errorCount and is logged.
                            while (state == InposEcrSaleState.BelgeKapaniyor)
                            {
                                Thread.Sleep(1000);
                                //check answer every 1 seconds
                                error = internalCheckSaleStatus(error, ref state, ref errorCount);
                                if (error == InposExtError.Busy)
                                {
                                    errorCount = 0;
                                    new OperasyonManager().Log_Olustur(LogIslemTuru.POS_Yazarkasa_Satislari, "b0 Ödeme Sonlandırılıyor" + error.ToString(), Genel.AktifKullanici().ADI_SOYADI);
                                }
                            }
                            // For PARA_PUANI the ternary always resolves to PaymentType.Cari.
                            InposExt.EndSale(odemeTipi == OdemeTipi.NAKIT ? PaymentType.Nakit : odemeTipi == OdemeTipi.KREDI_KARTI ? PaymentType.Kart : odemeTipi == OdemeTipi.PARA_PUANI ? PaymentType.Cari : PaymentType.AcikHesap);
                        }
                        else
                        {
                            InposExt.EndSale(odemeTipi == OdemeTipi.NAKIT ? PaymentType.Nakit : odemeTipi == OdemeTipi.KREDI_KARTI ? PaymentType.Kart : odemeTipi == OdemeTipi.PARA_PUANI ? PaymentType.Cari : PaymentType.AcikHesap);
                            if (_anaEkran.bilgiFisiAktif == 1)
                            {
                                InposExtError faturaSonucu = InposExt.EndSaleWithInvoice(ref invoiceData);
                            }
                        }
                        this.Opacity = 0.50;
                        Genel.PosSatisSonlandirPopup = new Classes.JalmevexPopup(new PosSatisSonlandirPopup(), false);
                        Genel.PosSatisSonlandirPopup.Baslik = "POS Satış İşlemi";
                        Genel.PosSatisSonlandirPopup.WindowStyle = WindowStyle.None;
                        Genel.PosSatisSonlandirPopup.ShowDialog();
                        if (Genel.PosSatisSonlandirPopup.DialogResult == true)
                        {
                            // Fills the shared receipt field so the till record can carry the
                            // device's Z number and receipt number.
                            InposExt.SaleState(timeout, out state, ref total, ref receipt);
                            OdemeTipi odmTipi = 0;
                            odmTipi = odemeTipi;
                            KasaOperasyonu(odmTipi, receipt.zNo, receipt.receiptNo);
                            if (odemeTipi == OdemeTipi.PARA_PUANI)
                            {
                                if (_anaEkran.bilgiFisiAktif == 1)
                                {
                                    InposExtError faturaSonucu = InposExt.EndSaleWithInvoice(ref invoiceData);
                                    new OperasyonManager().Log_Olustur(LogIslemTuru.POS_Yazarkasa_Satislari, "b0 Kas ödeme Sonlandırıldı" + faturaSonucu.ToString() + "data: " + invoiceData.ToString(), Genel.AktifKullanici().ADI_SOYADI);
                                }
                                // This entry is written for every confirmed PARA_PUANI sale,
                                // whether or not an invoice was sent just before.
                                new OperasyonManager().Log_Olustur(LogIslemTuru.POS_Yazarkasa_Satislari, "b0 Kas ödeme Sonlandırıldıdata: " + invoiceData.ToString(), Genel.AktifKullanici().ADI_SOYADI);
                            }
                        }
                        else
                        {
                            // The logged code is the shared error field, which last held the
                            // CancelSale or polling result, not the popup outcome.
                            new OperasyonManager().Log_Olustur(LogIslemTuru.POS_Yazarkasa_Satislari, "b0 Popup kapatılmadı" + error.ToString(), Genel.AktifKullanici().ADI_SOYADI);
                        }
                        this.Opacity = 1;
                    }
                    else
                    {
                        // Without sending a receipt the sale is recorded with zero receipt
                        // numbers, and fisbasildimi is cleared so the missing receipt can be seen.
                        MessageBox.Show("Perakende Satış Fişi Yasal Tutarını Aşmanız Sebebi İle Satış Gerçekleşecek, Fakat Yazarkasaya Fiş Gönderilmeyecektir. Faturalama işlemini Yapmayı Unutmayınız!");
                        KasaOperasyonu(odemeTipi, 0, 0);
                        fisbasildimi = false;
                    }
                }
            }
            else
            {
                // When the register is not connected, the sale is recorded with zero receipt
                // numbers and fisbasildimi is cleared, the same as in inPosIslemiPos.
                Classes.JalmevexMessageBox.Alert("Yazar Kasa Bağlantı Kurulamadı");
                KasaOperasyonu(odemeTipi, 0, 0);
                fisbasildimi = false;
            }
            //SATIS YADA FİŞ İŞLEMLERİ BURADA BİTİYOR
        }
    }
}
