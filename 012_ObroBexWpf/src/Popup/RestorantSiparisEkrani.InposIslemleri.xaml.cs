/*
 * Sends the current basket to a connected cash register through the Inpos library. It logs in,
 * cancels any open sale, starts a plain or invoiced sale, sends the basket line by line, ends the
 * sale with a mapped payment type and then shows a modal completion popup. Only when that popup
 * returns true is the register's sale state read, so that its Z number and receipt number can be
 * passed to KasaOperasyonu. When the register is not connected, or the total is at or above the
 * configured receipt limit, no receipt is sent and KasaOperasyonu gets zeros for both numbers.
 * Both sale methods share the window's timeout, error, saleItems and receipt fields.
 */
using DevExpress.Data.Filtering;
using Inpos;
using ObroBex.BLL;
using ObroBex.DAL;
using ObroBex.DAL.Enums;
using ObroBex.DAL.Models;
using ObroBex.Wpf.Classes;
using ObroBex.Wpf.UserControls;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using System;
using System.Linq;
using System.Threading;
using System.Windows;
using System.Windows.Controls;

namespace ObroBex.Wpf.Popup
{
    /// <summary>
    /// Interaction logic for RestorantSiparisEkrani.xaml
    /// </summary>
    public partial class RestorantSiparisEkrani : Window
    {
        /// <summary>
        /// Runs a plain, non-invoice register sale for the basket with the given payment type. It
        /// needs Genel.YazarKasaBaglandimi to be true and ToplamTutar to be below
        /// YAZARKASA_FIS_UST_LIMITI; otherwise it only records the sale locally.
        /// </summary>
        private void inPosIslemiPos(OdemeTipi odemeTipi)
        {
            InposEcrSaleItem item = new InposEcrSaleItem();

            InposEcrSaleTotals totals = new InposEcrSaleTotals();

            if (Genel.YazarKasaBaglandimi)
            {
                // The comparison is strict: with a limit of 5000, a total of 4999.99 goes to the
                // register, while a total of exactly 5000 takes the no-receipt branch.
                if (ToplamTutar < Genel.TerminalAyar.YAZARKASA_FIS_UST_LIMITI)
                {
                    // This flag is set before any register call, so it is already true if a later
                    // call fails.
                    odemebutonubasildi = true;

                    // The calls run in the order login, cancel, start. The cancel keeps StartSale
                    // from being issued on top of an earlier unfinished sale on the device.
                    Inpos.InposExt.Login(timeout);

                    // Each stage writes an operation log entry under the active user's name. These
                    // entries trace how far a register sale got.
                    new OperasyonManager().Log_Olustur(LogIslemTuru.SATIS, "Yazarkasa baglı pos", Genel.AktifKullanici().ADI_SOYADI);

                    // saleItems is the shared batch buffer. With its count at zero, the
                    // single-item AddSaleItem call is the branch taken for a line.
                    saleItems.count = 0;

                    error = InposExt.CancelSale(timeout);

                    InposExt.StartSale(timeout);                    

                    // Lines are sent to the register in basket order.
                    foreach (var item1 in SepeturunListesi)
                    {
                        if (saleItems.count == 0)
                        {
                            item.name = item1.UrunAdi;

                            // The price sent is the whole line total in hundredths, not the unit
                            // price. For example, BirimFiyati 12.50 and Miktar 2 give 12.50 * 100
                            // * 2 = 2500. A negative result makes Convert.ToUInt64 throw
                            // OverflowException.
                            item.unitPrice = Convert.ToUInt64(item1.BirimFiyati * 100 * item1.Miktar);
                            // Quantity is scaled by 1000, so Miktar 2 gives 2000. Convert.ToUInt32
                            // rounds a fractional quantity to a whole number before the scaling.
                            item.multiplier = Convert.ToUInt32(item1.Miktar) * 1000;


                            if (item.unitPrice.GetType() != typeof(Int32))
                            {
                                item.multiplier = 0;
                                item.name = item1.Miktar.ToString() + "x" + item.name;
                            }

                            item.discountRate = 0;
                            item.discountAmount = 0;
                            // Maps the VAT rate to a register section. KDV 0 gives section 1, KDV
                            // 1 gives 2 and KDV 10 gives 3. Any other rate, such as 20, gives
                            // section 4.
                            item.section = item1.KDV == 0 ? (byte)(1) : item1.KDV == 1 ? (byte)2 : item1.KDV == 10 ? (byte)3 : (byte)4;
                            item.unit = Unit.Adet;
                            // item and totals are passed by ref. The same item variable is
                            // refilled for every line, so each field it uses is set again above.
                            error = InposExt.AddSaleItem(timeout, ref item, ref totals);
                        }
                        else
                        {
                            error = InposExt.AddMultipleSaleItems(timeout, ref saleItems, ref totals);


                            new OperasyonManager().Log_Olustur(LogIslemTuru.SATIS, "Satış Satır eklendi pos", Genel.AktifKullanici().ADI_SOYADI);
                        }
                        // The count is cleared after every line, so the next iteration also starts
                        // with an empty batch.
                        saleItems.count = 0;
                    }

                    // NAKIT maps to Cash, KREDIKARTI to CreditCard and VERESIYE to Other. Any
                    // other payment type falls through to Check.
                    var odemetipi = odemeTipi == OdemeTipi.NAKIT ? Inpos.PaymentType.Cash : odemeTipi == OdemeTipi.KREDIKARTI ? Inpos.PaymentType.CreditCard : odemeTipi == OdemeTipi.VERESIYE ? Inpos.PaymentType.Other : Inpos.PaymentType.Check;



                    // EndSale's result is not stored. The receipt numbers are read later from
                    // SaleState, and only if the popup is confirmed.
                    InposExt.EndSale(odemetipi);

                    new OperasyonManager().Log_Olustur(LogIslemTuru.SATIS, "Satis Sonlandı pos", Genel.AktifKullanici().ADI_SOYADI);


                    // The window is dimmed while the modal popup is open. It is set back to full
                    // opacity after the popup closes, whatever the popup's result.
                    base.Opacity = 0.5;

                    // A new popup is stored in Genel.PosSatisSonlandirPopup on every sale,
                    // replacing any earlier instance.
                    Genel.PosSatisSonlandirPopup = new(new PosSatisSonlandirPopup())
                    {
                        Baslik = "POS Satış İşlemi",
                        WindowStyle = WindowStyle.None,
                    };

                    Genel.PosSatisSonlandirPopup.ShowDialog();

                    // DialogResult is nullable. Only an explicit true runs the till operation;
                    // false, or a popup closed without a result, skips it.
                    if (Genel.PosSatisSonlandirPopup.DialogResult == true)
                    {
                        // SaleState fills the shared receipt field. Its zNo and receiptNo are then
                        // handed to KasaOperasyonu to identify the register receipt.
                        InposExt.SaleState(timeout, out InposEcrSaleState state, ref totals, ref receipt);


                        KasaOperasyonu(odemeTipi,receipt.zNo,receipt.receiptNo);


                        new OperasyonManager().Log_Olustur(LogIslemTuru.SATIS, "Satis Sonlandı kasa kapandı pos", Genel.AktifKullanici().ADI_SOYADI);
                    }

                    base.Opacity = 1;
                }
                else
                {
                    // Over the limit, the sale is still recorded through KasaOperasyonu with zNo
                    // and receiptNo both set to 0. fisbasildimi is cleared to mark that no
                    // register receipt was produced.
                    MessageBox.Show("Perakende Satış Fişi Yasal Tutarını Aşmanız Sebebi İle Satış Gerçekleşecek, Fakat Yazarkasaya Fiş Gönderilmeyecektir. Faturalama işlemini Yapmayı Unutmayınız!");
                    KasaOperasyonu(odemeTipi, 0, 0);
                    fisbasildimi = false;
                }
            }
            else
            {
                // Without a register connection, the same zero-number till operation runs, so the
                // sale is still passed to KasaOperasyonu while the device is offline.
                JalmevexMessageBox.Alert("Yazar Kasa Bağlantı Kurulamadı");
                KasaOperasyonu(odemeTipi, 0, 0);
                fisbasildimi = false;
            }
        }

        /// <summary>
        /// Reads the register's sale state once into saleState, which also refreshes the shared
        /// receipt field. It returns that call's error code; whatever errorSale held on entry is
        /// replaced by the new result.
        /// </summary>
        Inpos.InposExtError internalCheckSaleStatus(Inpos.InposExtError errorSale, ref Inpos.InposEcrSaleState saleState, ref int errorCount)
        {
            bool sinir = false;
            // This local totals object is filled by SaleState but is not passed back to the
            // caller.
            Inpos.InposEcrSaleTotals iniTot = new Inpos.InposEcrSaleTotals();
            errorSale = Inpos.InposExt.SaleState(timeout, out  saleState, ref iniTot, ref receipt);
            if (errorSale == Inpos.InposExtError.None)
            {
                sinir = true;
                return errorSale;
            }
            else 
            {
                while (errorSale == Inpos.InposExtError.Busy && errorCount < 10)
                {
                    return errorSale;
                }
                return errorSale;
            }
        }

        /// <summary>
        /// Register sale that can carry invoice data. When _anaEkran.bilgiFisiAktif is 1, it starts
        /// an invoiced sale with a customer number and an invoice number, and it does not check the
        /// receipt limit. Otherwise it takes the limit-checked path. Both paths end in the same
        /// confirm-popup and KasaOperasyonu step.
        /// </summary>
        private void inPosIslemi(OdemeTipi odemeTipi)
        {

            InposEcrSaleItem item = new InposEcrSaleItem();
            // item is refilled for each line on the invoiced path, and item2 on the limit-checked
            // path.
            InposEcrSaleItem item2 = new InposEcrSaleItem();

            Inpos.InposEcrSaleTotals totals = new Inpos.InposEcrSaleTotals();

            // The state starts at UnknownError. It is overwritten by SaleState after the popup is
            // confirmed.
            Inpos.InposEcrSaleState state = Inpos.InposEcrSaleState.UnknownError;
            // This is passed by ref to internalCheckSaleStatus as its error count, and it is reset
            // to 0 when the register reports Busy.
            int errorSale = 0;

            if (Genel.YazarKasaBaglandimi)
            {
                string receiptNo = "";


                // This entry is logged before any branching, as soon as the register is known to
                // be connected.
                new OperasyonManager().Log_Olustur(LogIslemTuru.SATIS, "Yazarkasa bağlandı", Genel.AktifKullanici().ADI_SOYADI);

                // A value of 1 selects the invoiced path, which ignores YAZARKASA_FIS_UST_LIMITI.
                // Any other value goes to the limit-checked path in the else branch.
                if (_anaEkran.bilgiFisiAktif == 1)
                {
                    odemebutonubasildi = true;

                    // Same login, cancel and start order as in inPosIslemiPos, with
                    // StartSaleWithInvoice used for the start.
                    Inpos.InposExt.Login(timeout);

                    saleItems.count = 0;

                    error = Inpos.InposExt.CancelSale(timeout);


                    // Filled only for invoiced sales and later passed by ref to
                    // EndSaleWithInvoice.
                    Inpos.InposInvoiceData invoiceData = new Inpos.InposInvoiceData();

                    if (_anaEkran.bilgiFisiAktif == 1)
                    {
                        Inpos.InposExt.StartSaleWithInvoice(timeout);

                        // EINVOICETYP 1 uses invoice type 1 and prefers the tax number. An empty
                        // TAXNR falls back to TCKNO with noType 0; otherwise TAXNR is sent with
                        // noType 1.
                        if (seciliveresiye.EINVOICETYP == 1)
                        {
                            if (seciliveresiye.TAXNR == "")
                            {
                                invoiceData.customerNo = seciliveresiye.TCKNO;
                                invoiceData.noType = (Inpos.CustomerNoType)0;
                            }
                            else
                            {
                                invoiceData.noType = (Inpos.CustomerNoType)1;
                                invoiceData.customerNo = seciliveresiye.TAXNR;
                            }

                            int invoicetype = 1;
                            // Enum.Parse of the string "1" yields the InvoiceType value whose
                            // underlying number is 1.
                            invoiceData.invoiceType = (Inpos.InvoiceType)Enum.Parse(typeof(Inpos.InvoiceType), invoicetype.ToString());
                            string sayac = "0";

                            // Template row 1 must exist and have a SONNUMARA value. Otherwise
                            // FirstOrDefault returns null and the next line throws.
                            DP_FIS_SABLON INVNO = new FisSablonRepository().GetAll(x => x.SABLONID == 1).FirstOrDefault();

                            // The next sequence number is zero-padded to nine digits; for example,
                            // SONNUMARA 41 gives "000000042".
                            sayac = (INVNO.SONNUMARA.Value + 1).ToString("D9");

                            // The invoice number joins the template name, the four-digit current
                            // year and the padded counter. For example, template name "AB" and
                            // counter 42 give "AB", then the year, then "000000042".
                            string invoiceNO = INVNO.SABLONADI + DateTime.Today.Year.ToString() + sayac;

                            invoiceData.invoiceNo = invoiceNO;


                            new OperasyonManager().Log_Olustur(LogIslemTuru.SATIS, "Bilgi fişi açık işlem devam ediyor", Genel.AktifKullanici().ADI_SOYADI);
                        }
                        else
                        {
                            // Any other EINVOICETYP uses invoice type 2 with noType 0 and prefers
                            // TCKNO, falling back to TAXNR only when TCKNO is empty. The number
                            // comes from template 2, built the same way as above.
                            invoiceData.noType = (Inpos.CustomerNoType)0;
                            int invoicetype = 2;
                            invoiceData.invoiceType = (Inpos.InvoiceType)Enum.Parse(typeof(Inpos.InvoiceType), invoicetype.ToString());

                            if (seciliveresiye.TCKNO == "")
                            {
                                invoiceData.customerNo = seciliveresiye.TAXNR;
                            }
                            else

                                invoiceData.customerNo = seciliveresiye.TCKNO;
                            string sayac = "0";

                            DP_FIS_SABLON INVNO = new FisSablonRepository().GetAll(x => x.SABLONID == 2).FirstOrDefault();

                            sayac = (INVNO.SONNUMARA.Value + 1).ToString("D9");

                            string invoiceNO = INVNO.SABLONADI + DateTime.Today.Year.ToString() + sayac;
                            invoiceData.invoiceNo = invoiceNO;


                            new OperasyonManager().Log_Olustur(LogIslemTuru.SATIS, "Bilgi fişi kapalı işlem devam ediyor", Genel.AktifKullanici().ADI_SOYADI);
                        }

                        // slipCount and printDeliveryNote are both set to 1 for every invoiced
                        // sale on this path.
                        invoiceData.slipCount = 1;
                        invoiceData.printDeliveryNote = 1;


                    }
                    else
                        InposExt.StartSale(timeout);

                    // Uses the same per-line mapping as inPosIslemiPos: the line total in
                    // hundredths, the quantity times 1000, and the VAT rate mapped to sections 1
                    // to 4.
                    foreach (var item1 in SepeturunListesi)
                    {
                        if (saleItems.count == 0)
                        {
                            item.name = item1.UrunAdi;

                            item.unitPrice = Convert.ToUInt64(item1.BirimFiyati * 100 * item1.Miktar);
                            item.multiplier = Convert.ToUInt32(item1.Miktar) * 1000;


                            if (item.unitPrice.GetType() != typeof(Int32))
                            {
                                item.multiplier = 0;
                                item.name = item1.Miktar.ToString() + "x" + item.name;
                            }

                            item.discountRate = 0;
                            item.discountAmount = 0;
                            item.section = item1.KDV == 0 ? (byte)(1) : item1.KDV == 1 ? (byte)2 : item1.KDV == 10 ? (byte)3 : (byte)4;

                            item.unit = Unit.Adet;
                            InposExtError tekSonuc = InposExt.AddSaleItem(timeout, ref item, ref totals);
                            new OperasyonManager().Log_Olustur(LogIslemTuru.SATIS, "Yazarkasa tek ürün gönderildi", Genel.AktifKullanici().ADI_SOYADI);
                        }
                        else
                        {
                            InposExtError cokluSonuc = InposExt.AddMultipleSaleItems(timeout, ref saleItems, ref totals);
                        }
                        saleItems.count = 0;
                    }
                    // Credit-card sales end the plain sale here and send the invoice data only
                    // after the popup is confirmed. Other payment types call EndSaleWithInvoice
                    // straight after EndSale.
                    if (odemeTipi == OdemeTipi.KREDIKARTI)
                    {
                        while (state == InposEcrSaleState.WaitingForPayment)
                        {
                            Thread.Sleep(1000);
                            error = internalCheckSaleStatus(error, ref state, ref errorSale);

                            if (error == InposExtError.Busy)
                            {
                                errorSale = 0;

                                new OperasyonManager().Log_Olustur(LogIslemTuru.SATIS, "ödeme esnasında hata" + error.ToString(), Genel.AktifKullanici().ADI_SOYADI);
                            }
                        }


                        // The payment type is mapped the same way as in inPosIslemiPos.
                        var odemetipi = odemeTipi == OdemeTipi.NAKIT ? Inpos.PaymentType.Cash : odemeTipi == OdemeTipi.KREDIKARTI ? Inpos.PaymentType.CreditCard : odemeTipi == OdemeTipi.VERESIYE ? Inpos.PaymentType.Other : Inpos.PaymentType.Check;



                        InposExt.EndSale(odemetipi);

                    }
                    else
                    {
                        var odemetipi = odemeTipi == OdemeTipi.NAKIT ? Inpos.PaymentType.Cash : odemeTipi == OdemeTipi.KREDIKARTI ? Inpos.PaymentType.CreditCard : odemeTipi == OdemeTipi.VERESIYE ? Inpos.PaymentType.Other : Inpos.PaymentType.Check;



                        InposExt.EndSale(odemetipi);

                        if (_anaEkran.bilgiFisiAktif == 1)
                        {
                            // Invoiced non-card sales close the invoice right after EndSale,
                            // before the popup is shown, and log the result code.
                            InposExtError faturaSonucu = Inpos.InposExt.EndSaleWithInvoice(ref invoiceData);


                            new OperasyonManager().Log_Olustur(LogIslemTuru.SATIS, "ödeme esnasında hata 2" + faturaSonucu.ToString(), Genel.AktifKullanici().ADI_SOYADI);
                        }
                    }

                    // Same dimming and modal popup as in inPosIslemiPos.
                    base.Opacity = 0.5;

                    Genel.PosSatisSonlandirPopup = new(new PosSatisSonlandirPopup())
                    {
                        Baslik = "POS Satış İşlemi",
                        WindowStyle = WindowStyle.None,
                    };

                    Genel.PosSatisSonlandirPopup.ShowDialog();


                    if (Genel.PosSatisSonlandirPopup.DialogResult == true)
                    {
                        // The receipt numbers come from this SaleState call, made after the popup
                        // closes, not from EndSale.
                        InposExt.SaleState(timeout, out state, ref totals, ref receipt);

                        KasaOperasyonu(odemeTipi, receipt.zNo, receipt.receiptNo);

                        // Card sales send the invoice data here, after KasaOperasyonu has run for
                        // the confirmed popup.
                        if (odemeTipi == OdemeTipi.KREDIKARTI)
                        {
                            if (_anaEkran.bilgiFisiAktif == 1)
                            {
                                InposExtError faturaSonucu = Inpos.InposExt.EndSaleWithInvoice(ref invoiceData);


                                // The log records both the invoice call's result and invoiceData's
                                // ToString output.
                                new OperasyonManager().Log_Olustur(LogIslemTuru.SATIS, "kasa ödeme " + faturaSonucu.ToString() + " data:" + invoiceData.ToString(), Genel.AktifKullanici().ADI_SOYADI);

                            }
                        }
                    }
                    else
                    {

                        // When the popup is not confirmed, no till operation runs and only this
                        // log entry is written.
                        new OperasyonManager().Log_Olustur(LogIslemTuru.SATIS, "ödeme açık", Genel.AktifKullanici().ADI_SOYADI);
                    }

                    base.Opacity = 1;
                }
                else
                {


                    // Same limit check as in inPosIslemiPos: only a total strictly below
                    // YAZARKASA_FIS_UST_LIMITI reaches the register.
                    if (ToplamTutar < Genel.TerminalAyar.YAZARKASA_FIS_UST_LIMITI)
                    {
                        odemebutonubasildi = true;

                        Inpos.InposExt.Login(timeout);

                        saleItems.count = 0;

                        error = Inpos.InposExt.CancelSale(timeout);


                        Inpos.InposInvoiceData invoiceData = new Inpos.InposInvoiceData();

                        if (_anaEkran.bilgiFisiAktif == 1)
                        {
                            Inpos.InposExt.StartSaleWithInvoice(timeout);


                            // The start of the sale is logged together with the timeout value in
                            // use.
                            new OperasyonManager().Log_Olustur(LogIslemTuru.SATIS, "b0 Faturalı Satış başladı" + timeout.ToString(), Genel.AktifKullanici().ADI_SOYADI);


                            if (seciliveresiye.EINVOICETYP == 1)
                            {
                                if (seciliveresiye.TAXNR == "")
                                {
                                    invoiceData.customerNo = seciliveresiye.TCKNO;
                                    invoiceData.noType = (Inpos.CustomerNoType)0;
                                }
                                else
                                {
                                    invoiceData.noType = (Inpos.CustomerNoType)1;
                                    invoiceData.customerNo = seciliveresiye.TAXNR;
                                }

                                int invoicetype = 1;
                                invoiceData.invoiceType = (Inpos.InvoiceType)Enum.Parse(typeof(Inpos.InvoiceType), invoicetype.ToString());
                                string sayac = "0";

                                DP_FIS_SABLON INVNO = new FisSablonRepository().GetAll(x => x.SABLONID == 1).FirstOrDefault();

                                sayac = (INVNO.SONNUMARA.Value + 1).ToString("D9");

                                string invoiceNO = INVNO.SABLONADI + DateTime.Today.Year.ToString() + sayac;

                                invoiceData.invoiceNo = invoiceNO;
                            }
                            else
                            {
                                invoiceData.noType = (Inpos.CustomerNoType)0;
                                int invoicetype = 2;
                                invoiceData.invoiceType = (Inpos.InvoiceType)Enum.Parse(typeof(Inpos.InvoiceType), invoicetype.ToString());

                                if (seciliveresiye.TCKNO == "")
                                {
                                    invoiceData.customerNo = seciliveresiye.TAXNR;
                                }
                                else

                                    invoiceData.customerNo = seciliveresiye.TCKNO;
                                string sayac = "0";

                                DP_FIS_SABLON INVNO = new FisSablonRepository().GetAll(x => x.SABLONID == 2).FirstOrDefault();

                                sayac = (INVNO.SONNUMARA.Value + 1).ToString("D9");

                                string invoiceNO = INVNO.SABLONADI + DateTime.Today.Year.ToString() + sayac;
                                invoiceData.invoiceNo = invoiceNO;
                            }

                            invoiceData.slipCount = 1;
                            invoiceData.printDeliveryNote = 1;


                        }
                        else
                            InposExt.StartSale(timeout);

                        // Each line is sent through item2, and the result code of every
                        // single-item or batch add is logged.
                        foreach (var item1 in SepeturunListesi)
                        {
                            if (saleItems.count == 0)
                            {
                                item2.name = item1.UrunAdi;

                                item2.unitPrice = Convert.ToUInt64(item1.BirimFiyati * 100 * item1.Miktar);
                                item2.multiplier = Convert.ToUInt32(item1.Miktar) * 1000;


                                if (item2.unitPrice.GetType() != typeof(Int32))
                                {
                                    item2.multiplier = 0;
                                    item2.name = item1.Miktar.ToString() + "x" + item2.name;
                                }

                                item2.discountRate = 0;
                                item2.discountAmount = 0;
                                item2.section = item1.KDV == 0 ? (byte)(1) : item1.KDV == 1 ? (byte)2 : item1.KDV == 10 ? (byte)3 : (byte)4;


                                item2.unit = Unit.Adet;
                                InposExtError tekSonuc = InposExt.AddSaleItem(timeout, ref item2, ref totals);

                                new OperasyonManager().Log_Olustur(LogIslemTuru.SATIS, "b0 Tek Ürün Eklendi" + tekSonuc.ToString(), Genel.AktifKullanici().ADI_SOYADI);
                            }
                            else
                            {
                                InposExtError cokluSonuc = InposExt.AddMultipleSaleItems(timeout, ref saleItems, ref totals);

                                new OperasyonManager().Log_Olustur(LogIslemTuru.SATIS, "b0 çoklu Ürün Eklendi" + cokluSonuc.ToString(), Genel.AktifKullanici().ADI_SOYADI);

                            }
                            saleItems.count = 0;
                        }
                        // As on the invoiced path, card sales call EndSale here, and any invoice
                        // data waits until the popup is confirmed.
                        if (odemeTipi == OdemeTipi.KREDIKARTI)
                        {
                            while (state == InposEcrSaleState.WaitingForPayment)
                            {
                                Thread.Sleep(1000);
                                error = internalCheckSaleStatus(error, ref state, ref errorSale);

                                if (error == InposExtError.Busy)
                                {
                                    errorSale = 0;


                                    new OperasyonManager().Log_Olustur(LogIslemTuru.SATIS, "b0 Ödeme Sonlandırılıyor" + error.ToString(), Genel.AktifKullanici().ADI_SOYADI);
                                }
                            }


                            var odemetipi = odemeTipi == OdemeTipi.NAKIT ? Inpos.PaymentType.Cash : odemeTipi == OdemeTipi.KREDIKARTI ? Inpos.PaymentType.CreditCard : odemeTipi == OdemeTipi.VERESIYE ? Inpos.PaymentType.Other : Inpos.PaymentType.Check;



                            InposExt.EndSale(odemetipi);

                        }
                        else
                        {
                            var odemetipi = odemeTipi == OdemeTipi.NAKIT ? Inpos.PaymentType.Cash : odemeTipi == OdemeTipi.KREDIKARTI ? Inpos.PaymentType.CreditCard : odemeTipi == OdemeTipi.VERESIYE ? Inpos.PaymentType.Other : Inpos.PaymentType.Check;



                            InposExt.EndSale(odemetipi);

                            InposEcrSaleState sau = InposEcrSaleState.WaitingForPayment;

                            if (_anaEkran.bilgiFisiAktif == 1)
                            {
                                InposExtError faturaSonucu = Inpos.InposExt.EndSaleWithInvoice(ref invoiceData);
                            }
                        }

                        // Same dimming and modal popup as in inPosIslemiPos.
                        base.Opacity = 0.5;

                        Genel.PosSatisSonlandirPopup = new(new PosSatisSonlandirPopup())
                        {
                            Baslik = "POS Satış İşlemi",
                            WindowStyle = WindowStyle.None,
                        };

                        Genel.PosSatisSonlandirPopup.ShowDialog();


                        if (Genel.PosSatisSonlandirPopup.DialogResult == true)
                        {
                            // The receipt numbers for KasaOperasyonu are read here, after the
                            // popup is confirmed.
                            InposExt.SaleState(timeout, out state, ref totals, ref receipt);

                            KasaOperasyonu(odemeTipi, receipt.zNo, receipt.receiptNo);

                            if (odemeTipi == OdemeTipi.KREDIKARTI)
                            {
                                if (_anaEkran.bilgiFisiAktif == 1)
                                {
                                    InposExtError faturaSonucu = Inpos.InposExt.EndSaleWithInvoice(ref invoiceData);


                                    new OperasyonManager().Log_Olustur(LogIslemTuru.SATIS, "b0 Kas ödeme Sonlandırıldı" + faturaSonucu.ToString() + "data: " + invoiceData.ToString(), Genel.AktifKullanici().ADI_SOYADI);

                                }


                                // Card sales write this entry with invoiceData whether or not
                                // bilgiFisiAktif is 1.
                                new OperasyonManager().Log_Olustur(LogIslemTuru.SATIS, "b0 Kas ödeme Sonlandırıldıdata: " + invoiceData.ToString(), Genel.AktifKullanici().ADI_SOYADI);
                            }
                        }
                        else
                        {

                            // An unconfirmed popup skips KasaOperasyonu. The log entry carries the
                            // current value of the shared error field.
                            new OperasyonManager().Log_Olustur(LogIslemTuru.SATIS, "b0 Popup kapatılmadı" + error.ToString(), Genel.AktifKullanici().ADI_SOYADI);
                        }

                        base.Opacity = 1;
                    }
                    else
                    {
                        // Same over-limit handling as in inPosIslemiPos: a local record with zero
                        // numbers, and fisbasildimi set to false.
                        MessageBox.Show("Perakende Satış Fişi Yasal Tutarını Aşmanız Sebebi İle Satış Gerçekleşecek, Fakat Yazarkasaya Fiş Gönderilmeyecektir. Faturalama işlemini Yapmayı Unutmayınız!");
                        KasaOperasyonu(odemeTipi, 0, 0);
                        fisbasildimi = false;
                    }
                }

            }
            else
            {
                // With no register connection, it shows an alert, runs the till operation with
                // zero numbers and sets fisbasildimi to false, as in inPosIslemiPos.
                JalmevexMessageBox.Alert("Yazar Kasa Bağlantı Kurulamadı");
                KasaOperasyonu(odemeTipi, 0, 0);
                fisbasildimi = false;
            }
        }
    }
}
