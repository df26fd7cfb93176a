/*
 * Sends the current basket to a connected Inpos cash register as a receipt or invoice sale, then
 * records the sale locally through KasaOperasyonu. inPosIslemi picks one of three paths. When the
 * info-slip flag on _anaEkran is 1, it always goes through the device. Otherwise it uses the
 * device only while ToplamTutar is below the terminal's receipt limit. Above that limit, or with
 * no device connection, it records the sale with zero receipt numbers and clears fisbasildimi. A
 * device sale runs Login, CancelSale, a start call, one item call per basket line, EndSale and
 * then a modal popup, and only a confirmed popup reads the device state into the shared receipt
 * field.
 */
using DevExpress.Mvvm.Native;
using DevExpress.Xpf.Bars;
using DevExpress.Xpf.Core;
using DevExpress.Xpf.Grid;
using DevExpress.Xpf.LayoutControl;
using DevExpress.Xpf.PivotGrid;
using DevExpress.Xpf.Printing;
using DevExpress.XtraPrinting;
using DevExpress.XtraReports.UI;
using FontAwesome.Sharp;
using Inpos;
using Microsoft.Win32;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.Data.Entity;
using System.Linq;
using System.Threading;
using System.Windows;
using System.Windows.Controls;
using ObroBex.BLL;
using ObroBex.DAL;
using ObroBex.DAL.Enums;
using ObroBex.DAL.Models;
using ObroBex.Wpf.Classes;
using ObroBex.Wpf.Popup;
using ObroBex.Wpf.UserControls;
using System.Windows.Threading;

namespace ObroBex.Wpf.UserControls
{
    /// <summary>
    /// Interaction logic for AraSatisAlisEkrani.xaml
    /// </summary>
    public partial class AraSatisAlisEkrani : UserControl
    {
        
        /// <summary>
        /// Filled by InposExt.SaleState after the confirmation popup returns true; its zNo and
        /// receiptNo are what KasaOperasyonu receives, so they hold the numbers of the most recent
        /// confirmed device sale.
        /// </summary>
        InposSaleReceipt receipt = new InposSaleReceipt();
        
        /// <summary>
        /// odemeTipi drives both the device payment type passed to EndSale and the local
        /// KasaOperasyonu call; TicketRestaurant also changes when the invoice is closed.
        /// </summary>
        private void inPosIslemi(OdemeTipi odemeTipi)
        {
            // item is reused for every basket line, so each field the device reads must be set
            // again on each pass, or the previous line's value would carry over.
            InposEcrSaleItem item = default(InposEcrSaleItem);
            InposEcrSaleTotals totals = new InposEcrSaleTotals();
            // state starts as NoSale and is only changed by internalCheckSaleStatus and SaleState,
            // so the ticket-restaurant polling loop below depends on what those calls write into
            // it.
            InposEcrSaleState state = InposEcrSaleState.NoSale;
            int sayac = 0;

            // Without a device connection the else branch at the end records the sale locally with
            // zero receipt numbers instead of talking to the register.
            if (Genel.YazarKasaBaglandimi)
            {
                new OperasyonManager().Log_Olustur(LogIslemTuru.Yazarkasa, "Yazarkasa bağlandı", Genel.AktifKullanici().ADI_SOYADI);

                // Info-slip mode bypasses the receipt amount limit checked in the next branch, so
                // any total goes through the device in this path.
                if (_anaEkran.bilgiFisiAktif == 1)
                {
                    // Set before any device call, so it stays true even if a later device step
                    // throws.
                    odemebutonubasildi = true;

                    InposExt.Login(timeout);
                    saleItems.count = 0;
                    // Cancelling first clears any sale still open on the register, so the start
                    // call below begins from an empty sale; the result goes into error but the
                    // start runs regardless.
                    error = InposExt.CancelSale(timeout);
                    InposInvoiceData data = new InposInvoiceData();
                    if (_anaEkran.bilgiFisiAktif == 1)
                    {
                        InposExt.StartSaleWithInvoice(timeout);
                        // EINVOICETYP 1 takes invoice type 1 and numbering template 1; every other
                        // value takes type 2 and template 2.
                        if (seciliveresiye.EINVOICETYP == 1)
                        {
                            // Comparing with "" only matches an empty string, so a null TAXNR
                            // falls to the else branch and is sent as a tax number.
                            if (seciliveresiye.TAXNR == "")
                            {
                                data.customerNo = seciliveresiye.TCKNO;
                                data.noType = CustomerNoType.TC;
                            }
                            else
                            {
                                data.noType = CustomerNoType.Vkn;
                                data.customerNo = seciliveresiye.TAXNR;

                            }
                            var invoicetype = 1;
                            // Enum.Parse on the numeric string "1" yields the InvoiceType member
                            // whose underlying value is 1, the same as a direct cast of 1.
                            data.invoiceType =
                                (InvoiceType)Enum.Parse(typeof(InvoiceType), invoicetype.ToString());
                            string sonNumara = "0";
                            var sablonBilgileri =
                                new FisSablonRepository().GetAll(x => x.SABLONID == 1).FirstOrDefault();
                            int deger = sablonBilgileri.SONNUMARA.Value + 1;
                            // "D9" left-pads to nine digits, so a stored SONNUMARA of 41 becomes
                            // 000000042 and the invoice number is the template name, the
                            // four-digit current year, and 000000042.
                            sonNumara = deger.ToString("D" + 9);
                            var invoiceno = sablonBilgileri.SABLONADI + DateTime.Today.Year + sonNumara;

                            data.invoiceNo = invoiceno;
                            new OperasyonManager().Log_Olustur(LogIslemTuru.Yazarkasa, "Bilgi fişi açık işlem devam ediyor",
                                Genel.AktifKullanici().ADI_SOYADI);
                        }
                        else
                        {
                            // The TC type set here is overwritten in both branches of the check
                            // below, so that check alone decides the number type.
                            data.noType = CustomerNoType.TC;
                            var invoicetype = 2;
                            data.invoiceType =
                                (InvoiceType)Enum.Parse(typeof(InvoiceType), invoicetype.ToString());
                            // This branch prefers the TC number, while the EINVOICETYP 1 branch
                            // prefers the tax number; an empty TCKNO falls back to TAXNR with type
                            // Vkn.
                            if (seciliveresiye.TCKNO == "")
                            {
                                data.noType = CustomerNoType.Vkn;
                                data.customerNo = seciliveresiye.TAXNR;
                            }
                            else
                            {
                                data.customerNo = seciliveresiye.TCKNO;
                                data.noType = CustomerNoType.TC;
                            }
                            #region FaturaNo
                            string sonNumara = "0";
                            var sablonBilgileri =
                                new FisSablonRepository().GetAll(x => x.SABLONID == 2).FirstOrDefault();
                            int deger = sablonBilgileri.SONNUMARA.Value + 1;
                            sonNumara = deger.ToString("D" + 9);
                            var invoiceno = sablonBilgileri.SABLONADI + DateTime.Today.Year + sonNumara;

                            data.invoiceNo = invoiceno;
                            new OperasyonManager().Log_Olustur(LogIslemTuru.Yazarkasa, "Bilgi fişi kapalı işlem devam ediyor",
                                Genel.AktifKullanici().ADI_SOYADI);
                            #endregion
                        }

                        // These two settings are part of the invoice data handed to
                        // EndSaleWithInvoice when the sale is closed.
                        data.slipCount = 1;
                        data.printDeliveryNote = 1;
                    }

                    else
                        InposExt.StartSale(timeout);

                    foreach (var urun in SepeturunListesi)
                    {
                        // saleItems.count is reset to 0 before the loop and after every line, so
                        // each basket line reaches this check with a count of 0.
                        if (saleItems.count == 0)
                        {
                            item.name = urun.UrunAdi;
                            // The price is converted to hundredths and multiplied by the quantity,
                            // so it carries the line total: 12.50 at quantity 2 gives 2500.
                            // Convert.ToUInt64 rounds fractional results and throws on a negative
                            // result.
                            item.unitPrice = Convert.ToUInt64(urun.BirimFiyati * 100 * urun.Miktar);
                            // Convert.ToUInt32 rounds the quantity to a whole number before it is
                            // scaled by 1000, so quantity 2 gives 2000.
                            item.multiplier = Convert.ToUInt32(urun.Miktar) * 1000;

                            if (!(item.unitPrice is int))
                            {
                                item.multiplier = 0;
                                item.name = urun.Miktar + "x" + item.name;
                            }

                            item.discountRate = 0;
                            item.discountAmount = 0;
                            // A nonzero stock section is sent as is, and byte.Parse throws if it
                            // is outside 0 to 255. Otherwise the section comes from the VAT rate:
                            // 0 maps to 1, 1 to 2, 10 to 3, and any other rate, such as 20, to 4.
                            if (urun.STOK.Kisim != 0)
                            {
                                item.section = byte.Parse(urun.STOK.Kisim.ToString());
                            }
                            else
                            {
                                item.section = (byte)(urun.KDV == 0 ? 1 : urun.KDV == 1 ? 2 : urun.KDV == 10 ? 3 : 4);
                            }
                            item.unit = Unit.piece;
                            InposExt.AddSaleItem(timeout, ref item, ref totals);
                            new OperasyonManager().Log_Olustur(LogIslemTuru.Yazarkasa, "Yazarkasa tek ürün gönderildi", Genel.AktifKullanici().ADI_SOYADI);

                        }

                        else
                        {
                            InposExt.AddMultipleSaleItems(timeout, ref saleItems, ref totals);
                        }
                        saleItems.count = 0;
                    }
                    if (odemeTipi == OdemeTipi.TicketRestaurant)
                    {
                        // Each pass sleeps a full second on the calling thread. Because this
                        // method also sets Opacity on the control, it runs on the UI thread, and
                        // the window stays unresponsive while the loop runs.
                        while (state == InposEcrSaleState.Open)
                        {
                            Thread.Sleep(1000);
                            error = internalCheckSaleStatus(error, ref state, ref sayac);
                            // A failed transaction resets the counter kept by
                            // internalCheckSaleStatus and is logged, and the loop keeps going
                            // while state stays Open.
                            if (error == InposExtError.TransactionFailed)
                            {
                                sayac = 0;
                                new OperasyonManager().Log_Olustur(LogIslemTuru.Yazarkasa, "ödeme esnasında hata" + error.ToString(), Genel.AktifKullanici().ADI_SOYADI);
                            }
                                

                        }
                    }
                    // For ticket-restaurant payments the sale is closed here without the invoice;
                    // EndSaleWithInvoice waits until the popup is confirmed further down.
                    if (odemeTipi == OdemeTipi.TicketRestaurant)
                    {
                        // The nested conditional maps Nakit to Cash, Kredi to Check and
                        // TicketRestaurant to TicketRestaurant, and sends any other type as Card.
                        // Inside this branch it always yields TicketRestaurant.
                        InposExt.EndSale(odemeTipi == OdemeTipi.Nakit
                            ? PaymentType.Cash
                            : odemeTipi == OdemeTipi.Kredi
                                ? PaymentType.Check
                                : odemeTipi == OdemeTipi.TicketRestaurant ? PaymentType.TicketRestaurant : PaymentType.Card);
                    }
                    else
                    {
                        InposExt.EndSale(odemeTipi == OdemeTipi.Nakit
                            ? PaymentType.Cash
                            : odemeTipi == OdemeTipi.Kredi
                                ? PaymentType.Check
                                : odemeTipi == OdemeTipi.TicketRestaurant ? PaymentType.TicketRestaurant : PaymentType.Card);
                        if (_anaEkran.bilgiFisiAktif == 1)
                        {
                            // For payment types other than ticket-restaurant, the invoice is
                            // closed right after EndSale, before the popup, and the result is
                            // written to the log whatever it is.
                            var faturaSonucu = InposExt.EndSaleWithInvoice(ref data);
                            new OperasyonManager().Log_Olustur(LogIslemTuru.Yazarkasa, "ödeme esnasında hata 2" + faturaSonucu.ToString(), Genel.AktifKullanici().ADI_SOYADI);
                        }
                       

                    }
                    // Halved opacity dims this control while the modal popup is shown and is set
                    // back to 1 after the popup closes.
                    this.Opacity = 0.5;
                    // The popup is kept in the static Genel.PosSatisSonlandirPopup, so other code
                    // can reach the open dialog through that shared reference.
                    Genel.PosSatisSonlandirPopup =
                        new JalmevexPopup(new PosSatisSonlandirPopup { }) { Baslik = "POS Satış İşlemi" };

                    Genel.PosSatisSonlandirPopup.WindowStyle = WindowStyle.None;

                    Genel.PosSatisSonlandirPopup.Owner = Window.GetWindow(this);
                    Genel.PosSatisSonlandirPopup.WindowStartupLocation = WindowStartupLocation.CenterOwner;
                    Genel.PosSatisSonlandirPopup.Topmost = true;
                    var screenxx = System.Windows.Forms.Screen.PrimaryScreen;
                    // Centres the popup in the primary screen's work area. A 1920-wide area
                    // starting at 0 and a 600-wide popup give Left = 0 + (1920 - 600) / 2 = 660.
                    Genel.PosSatisSonlandirPopup.Left =
                        screenxx.WorkingArea.Left + (screenxx.WorkingArea.Width - Genel.PosSatisSonlandirPopup.Width) / 2;
                    Genel.PosSatisSonlandirPopup.Top = screenxx.WorkingArea.Top +
                                                       (screenxx.WorkingArea.Height -
                                                        Genel.PosSatisSonlandirPopup.Height) / 2;

                    // ShowDialog blocks here until the popup closes. Only a DialogResult of true
                    // leads to the device state being read and the sale recorded locally.
                    Genel.PosSatisSonlandirPopup.ShowDialog();

                    if (Genel.PosSatisSonlandirPopup.DialogResult == true)
                    {
                        // Reads the final sale state, totals and receipt numbers from the device
                        // into the shared receipt field; receipt.zNo and receipt.receiptNo are
                        // passed on in the next step.
                        InposExt.SaleState(timeout, out state, ref totals, ref receipt);

                        OdemeTipi odemeTip = new OdemeTipi();

                        odemeTip = odemeTipi;
                        KasaOperasyonu(odemeTip, receipt.zNo, receipt.receiptNo);

                        if (odemeTipi == OdemeTipi.TicketRestaurant)
                        {
                            // Invoice close for ticket-restaurant sales, held back from before the
                            // popup; data still holds the customer and invoice number set when the
                            // sale started.
                            if (_anaEkran.bilgiFisiAktif == 1)
                            {
                                var faturaSonucu = InposExt.EndSaleWithInvoice(ref data);
                                new OperasyonManager().Log_Olustur(LogIslemTuru.Yazarkasa, "kasa ödeme " + faturaSonucu.ToString()+" data:"+data.ToString(), Genel.AktifKullanici().ADI_SOYADI);
                            }
                               
                        }

                    }
                    else
                    {
                        // When the popup is not confirmed, only a log entry is written and
                        // KasaOperasyonu is not called, so the sale is not recorded locally on
                        // this path.
                        new OperasyonManager().Log_Olustur(LogIslemTuru.Yazarkasa, "ödeme açık", Genel.AktifKullanici().ADI_SOYADI);

                    }
                    this.Opacity = 1;
                }
                else if (ToplamTutar < Genel.TerminalAyar.YAZARKASA_FIS_UST_LIMITI)
                {
                    // Same device sequence as the info-slip path: login, cancel any open sale,
                    // start, add lines, close, then confirm through the popup.
                    odemebutonubasildi = true;

                    InposExt.Login(timeout);
                    saleItems.count = 0;
                    error = InposExt.CancelSale(timeout);
                    InposInvoiceData data = new InposInvoiceData();
                    if (_anaEkran.bilgiFisiAktif == 1)
                    {
                        InposExt.StartSaleWithInvoice(timeout);
                        new OperasyonManager().Log_Olustur(LogIslemTuru.Yazarkasa, "b0 Faturalı Satış başladı" + timeout.ToString(),
                            Genel.AktifKullanici().ADI_SOYADI);
                        if (seciliveresiye.EINVOICETYP == 1)
                        {
                            if (seciliveresiye.TAXNR == "")
                            {
                                data.customerNo = seciliveresiye.TCKNO;
                                data.noType = CustomerNoType.TC;
                            }
                            else
                            {
                                data.noType = CustomerNoType.Vkn;
                                data.customerNo = seciliveresiye.TAXNR;
                            }
                            var invoicetype = 1;
                            data.invoiceType =
                                (InvoiceType)Enum.Parse(typeof(InvoiceType), invoicetype.ToString());
                            string sonNumara = "0";
                            var sablonBilgileri =
                                new FisSablonRepository().GetAll(x => x.SABLONID == 1).FirstOrDefault();
                            int deger = sablonBilgileri.SONNUMARA.Value + 1;
                            sonNumara = deger.ToString("D" + 9);
                            var invoiceno = sablonBilgileri.SABLONADI + DateTime.Today.Year + sonNumara;

                            data.invoiceNo = invoiceno;
                        }
                        else
                        {
                            data.noType = CustomerNoType.TC;
                            var invoicetype = 2;
                            data.invoiceType =
                                (InvoiceType)Enum.Parse(typeof(InvoiceType), invoicetype.ToString());
                            // Unlike the info-slip path, this branch only picks the customer
                            // number, and noType keeps the TC value set above even when TAXNR is
                            // used.
                            if (seciliveresiye.TCKNO == "")
                                data.customerNo = seciliveresiye.TAXNR;
                            else
                                data.customerNo = seciliveresiye.TCKNO;
                            string sonNumara = "0";
                            var sablonBilgileri =
                                new FisSablonRepository().GetAll(x => x.SABLONID == 2).FirstOrDefault();
                            int deger = sablonBilgileri.SONNUMARA.Value + 1;
                            sonNumara = deger.ToString("D" + 9);
                            var invoiceno = sablonBilgileri.SABLONADI + DateTime.Today.Year + sonNumara;

                            data.invoiceNo = invoiceno;
                        }

                        data.slipCount = 1;
                        data.printDeliveryNote = 1;
                    }
                    else
                        InposExt.StartSale(timeout);

                    foreach (var urun in SepeturunListesi)
                    {
                        if (saleItems.count == 0)
                        {
                            item.name = urun.UrunAdi;
                            // The line total is sent in hundredths, as in the info-slip path: 3.75
                            // at quantity 4 gives 1500.
                            item.unitPrice = Convert.ToUInt64(urun.BirimFiyati * 100 * urun.Miktar);
                            item.multiplier = Convert.ToUInt32(urun.Miktar) * 1000;

                            if (!(item.unitPrice is int))
                            {
                                item.multiplier = 0;
                                item.name = urun.Miktar + "x" + item.name;
                            }

                            item.discountRate = 0;
                            item.discountAmount = 0;
                            if (urun.STOK.Kisim != 0)
                            {
                                item.section = byte.Parse(urun.STOK.Kisim.ToString());
                            }
                            else
                            {
                                // Same VAT-to-section mapping as in the info-slip path: rate 0
                                // gives section 1, 1 gives 2, 10 gives 3, and any other rate gives
                                // 4.
                                item.section = (byte)(urun.KDV == 0 ? 1 : urun.KDV == 1 ? 2 : urun.KDV == 10 ? 3 : 4);
                            }
                            item.unit = Unit.piece;
                            // Here the results of the item calls are kept and logged, so each
                            // added line leaves a log entry with the device's response.
                            var tekSonuc = InposExt.AddSaleItem(timeout, ref item, ref totals);
                            new OperasyonManager().Log_Olustur(LogIslemTuru.Yazarkasa, "b0 Tek Ürün Eklendi" + tekSonuc.ToString(), Genel.AktifKullanici().ADI_SOYADI);
                        }
                        else
                        {
                            var cokluSonuc = InposExt.AddMultipleSaleItems(timeout, ref saleItems, ref totals);
                            new OperasyonManager().Log_Olustur(LogIslemTuru.Yazarkasa, "b0 çoklu Ürün Eklendi" + cokluSonuc.ToString(), Genel.AktifKullanici().ADI_SOYADI);
                        }
                        saleItems.count = 0;
                    }
                    if (odemeTipi == OdemeTipi.TicketRestaurant)
                    {
                        // Same one-second polling as in the info-slip path, and the UI thread is
                        // blocked the same way; in this path EndSale follows directly inside the
                        // ticket-restaurant branch.
                        while (state == InposEcrSaleState.Open)
                        {
                            Thread.Sleep(1000);
                            error = internalCheckSaleStatus(error, ref state, ref sayac);
                            if (error == InposExtError.TransactionFailed)
                            {
                                sayac = 0;
                                new OperasyonManager().Log_Olustur(LogIslemTuru.Yazarkasa, "b0 Ödeme Sonlandırılıyor" + error.ToString(), Genel.AktifKullanici().ADI_SOYADI);
                            }
                        }
                        InposExt.EndSale(odemeTipi == OdemeTipi.Nakit
                            ? PaymentType.Cash
                            : odemeTipi == OdemeTipi.Kredi
                                ? PaymentType.Check
                                : odemeTipi == OdemeTipi.TicketRestaurant ? PaymentType.TicketRestaurant : PaymentType.Card);
                    }
                    else
                    {
                        InposExt.EndSale(odemeTipi == OdemeTipi.Nakit
                            ? PaymentType.Cash
                            : odemeTipi == OdemeTipi.Kredi
                                ? PaymentType.Check
                                : odemeTipi == OdemeTipi.TicketRestaurant ? PaymentType.TicketRestaurant : PaymentType.Card);
                        // This checks the flag again inside the non-info-slip branch, reading
                        // whatever _anaEkran holds at this moment.
                        if (_anaEkran.bilgiFisiAktif == 1)
                        {
                            InposExt.EndSaleWithInvoice(ref data);
                        }
                    }
                    this.Opacity = 0.5;
                    Genel.PosSatisSonlandirPopup =
                        new JalmevexPopup(new PosSatisSonlandirPopup { }) { Baslik = "POS Satış İşlemi" };

                    Genel.PosSatisSonlandirPopup.WindowStyle = WindowStyle.None;

                    Genel.PosSatisSonlandirPopup.Owner = Window.GetWindow(this);
                    Genel.PosSatisSonlandirPopup.WindowStartupLocation = WindowStartupLocation.CenterOwner;
                    Genel.PosSatisSonlandirPopup.Topmost = true;
                    // Centring math matches the info-slip path, with the popup placed midway
                    // across the primary screen's work area.
                    var ekran = System.Windows.Forms.Screen.PrimaryScreen;
                    Genel.PosSatisSonlandirPopup.Left =
                        ekran.WorkingArea.Left + (ekran.WorkingArea.Width - Genel.PosSatisSonlandirPopup.Width) / 2;
                    Genel.PosSatisSonlandirPopup.Top = ekran.WorkingArea.Top +
                                                       (ekran.WorkingArea.Height -
                                                        Genel.PosSatisSonlandirPopup.Height) / 2;

                    Genel.PosSatisSonlandirPopup.ShowDialog();

                    if (Genel.PosSatisSonlandirPopup.DialogResult == true)
                    {
                        // After confirmation the device state fills the shared receipt field, and
                        // its numbers tie the local record to the printed receipt.
                        InposExt.SaleState(timeout, out state, ref totals, ref receipt);

                        OdemeTipi odemeTip = new OdemeTipi();

                        odemeTip = odemeTipi;
                        KasaOperasyonu(odemeTip, receipt.zNo, receipt.receiptNo);

                        if (odemeTipi == OdemeTipi.TicketRestaurant)
                        {
                            if (_anaEkran.bilgiFisiAktif == 1)
                            {
                                var faturaSonucu = InposExt.EndSaleWithInvoice(ref data);
                                new OperasyonManager().Log_Olustur(LogIslemTuru.Yazarkasa, "b0 Kas ödeme Sonlandırıldı" + faturaSonucu.ToString() + "data: " + data.ToString(), Genel.AktifKullanici().ADI_SOYADI);
                            }
                            // This entry is logged for every confirmed ticket-restaurant sale on
                            // this path, whether or not the invoice close above ran.
                            new OperasyonManager().Log_Olustur(LogIslemTuru.Yazarkasa, "b0 Kas ödeme Sonlandırıldıdata: " + data.ToString(), Genel.AktifKullanici().ADI_SOYADI);
                        }
                    }
                    else
                    {
                        // The log entry includes error, which still holds the value from
                        // CancelSale or the last polling pass, not a result of the popup.
                        new OperasyonManager().Log_Olustur(LogIslemTuru.Yazarkasa, "b0 Popup kapatılmadı" + error.ToString(), Genel.AktifKullanici().ADI_SOYADI);
                    }
                    this.Opacity = 1;
                }
                else
                {
                    // Above the receipt limit the sale is still completed locally, and the message
                    // reminds the user that an invoice has to be issued separately.
                    MessageBox.Show("Perakende Satış Fişi Yasal Tutarını Aşmanız Sebebi İle Satış Gerçekleşecek, Fakat Yazarkasaya Fiş Gönderilmeyecektir. Faturalama işlemini Yapmayı Unutmayınız!");
                    // Zero is passed for both the Z number and the receipt number, because no
                    // device receipt exists for this sale.
                    KasaOperasyonu(odemeTipi, 0, 0);
                    fisbasildimi = false;
                }
            }
            else
            {
                // With no device connection the same local recording runs as for the over-limit
                // case, with zero numbers and fisbasildimi set to false.
                JalmevexMessageBox.Alert("Yazar Kasa Bağlantı Kurulamadı");
                KasaOperasyonu(odemeTipi, 0, 0);
                fisbasildimi = false;

            }

        }
    }
}
