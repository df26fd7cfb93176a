/*
 * Sends a checkout to a cash register through the Inpos library, or records it locally when the
 * register can't take the receipt. KasaButtonIslem is the entry point for a payment button. It
 * checks that the customer and payment type fit and blocks zero-priced items when free sales are
 * off. It prints shelf labels, resets the shared Genel.TahsilatListesi to one collection entry,
 * then sends the sale to the register or calls KasaOperasyonu directly. inPosIslemiPos logs in,
 * opens a sale, adds the cart lines, ends the sale with a payment type, and waits on a modal popup
 * before reading the receipt numbers for KasaOperasyonu.
 */
using DevExpress.Mvvm.Native;
using DevExpress.XtraPrinting;
using Inpos;
using ObroBex.BLL;
using ObroBex.DAL.Enums;
using ObroBex.DAL.Models;
using ObroBex.Wpf.Classes;
using ObroBex.Wpf.Popup;
using System;
using System.Collections.Concurrent;
using System.Data;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media.Media3D;
using ObroBex.DAL.Dto;
using System.Runtime;

namespace ObroBex.Wpf.UserControls
{
    /// <summary>
    /// Interaction logic for AraSatisAlisEkrani.xaml
    /// </summary>
    public partial class AraSatisAlisEkrani : UserControl
    {
        #region PosvsPosTer
        /// <summary>
        /// Only talks to the device when Genel.YazarKasaBaglandimi is set and the total is below
        /// the terminal's receipt ceiling; otherwise the sale is still recorded through
        /// KasaOperasyonu with zero receipt numbers and fisbasildimi cleared.
        /// </summary>
        private void inPosIslemiPos(OdemeTipi odemeTipi)
        {
            Inpos.InposEcrSaleItem si = new Inpos.InposEcrSaleItem();
            InposEcrSaleTotals salerTotal = new InposEcrSaleTotals();


            if (ObroBex.Wpf.Classes.Genel.YazarKasaBaglandimi)
            {
                if (ToplamTutar < Genel.TerminalAyar.YAZARKASA_FIS_UST_LIMITI)
                {
                    odemebutonubasildi = true;
                    Inpos.InposExt.Login(timeout);
                    new OperasyonManager().Log_Olustur(LogIslemTuru.POS, "Yazarkasa baglı pos", Genel.AktifKullanici().ADI_SOYADI);
                    saleItems.count = 0;
                    // Any sale already open on the device is cancelled before StartSale, so this
                    // sale's lines are not appended to an earlier one.
                    error = Inpos.InposExt.CancelSale(timeout);
                    Inpos.InposExt.StartSale(timeout);

                    foreach (var item in SepeturunListesi)
                    {
                        if (saleItems.count == 0)
                        {
                            si.name = item.UrunAdi;
                            // unitPrice holds the line total in hundredths, not the single-unit
                            // price: a price of 12.50 with quantity 2 gives 12.50 * 100 * 2 =
                            // 2500.
                            si.unitPrice = Convert.ToUInt64(item.BirimFiyati * 100 * item.Miktar);
                            // Quantity is scaled by 1000, so 2 becomes 2000; Convert.ToUInt32
                            // rounds a fractional quantity to the nearest whole number first.
                            si.multiplier = Convert.ToUInt32(item.Miktar) * 1000;
                            var miktar = si.unitPrice;
                            if (miktar is int)
                            {

                            }
                            else
                            {
                                si.multiplier = 0;
                                si.name = item.Miktar.ToString() + "x" + si.name;
                            }
                            si.discountRate = 0;
                            si.discountAmount = 0;
                            // Maps the VAT rate to a register section: 0 goes to section 1, 1 to
                            // 2, 10 to 3, and any other rate, for example 20, to 4.
                            si.section = (item.KDV != 0 ? (item.KDV == 1 ? (byte)2 : (item.KDV == 10 ? (byte)3 : (byte)4)) : (byte)1);
                            si.unit = 0; // 0 -> STUK
                            error = Inpos.InposExt.AddSaleItem(timeout, ref si, ref salerTotal);
                        }
                        else
                        {
                            error = Inpos.InposExt.AddMultipleSaleItems(timeout, ref saleItems, ref salerTotal);
                            new OperasyonManager().Log_Olustur(LogIslemTuru.POS, "Satış Satır eklendi pos", Genel.AktifKullanici().ADI_SOYADI);
                        }
                        saleItems.count = 0;
                    }


                    // end sale
                    PaymentType ppaymenType;
                    // Compares enum names as strings; Nakit maps to cash, KrediKarti to
                    // creditCard, Keep_ to cheque, and any other type, Veresiye included, to
                    // scale.
                    switch (odemeTipi.ToString())
                    {
                        case nameof(OdemeTipi.Nakit):
                            ppaymenType = PaymentType.cash;
                            break;
                        case nameof(OdemeTipi.KrediKarti):
                            ppaymenType = PaymentType.creditCard;
                            break;
                        case nameof(OdemeTipi.Keep_):
                            ppaymenType = PaymentType.cheque;
                            break;
                        default:
                            ppaymenType = PaymentType.scale;
                            break;
                    }
                    Inpos.InposExt.EndSale(ppaymenType);
                    new OperasyonManager().Log_Olustur(LogIslemTuru.POS, "Satis Sonlandı pos", Genel.AktifKullanici().ADI_SOYADI);
                    //Pos verme kasa kapatma işlemi                       
                    //butonlar soluluyor.
                    this.Opacity = 0.5;
                    // The popup is stored in Genel, so other code can reach the same instance
                    // while it is shown.
                    Genel.PosSatisSonlandirPopup = new JalmevexPopup(new ObroBex.Wpf.Popup.PosSatisSonlandirPopup(), false)
                    {
                        Baslik = "POS Satış İşlemi",
                        WindowStyle = WindowStyle.None,
                        Owner = Window.GetWindow(this),
                        WindowStartupLocation = WindowStartupLocation.CenterOwner,
                        Topmost = true
                    };
                    System.Windows.Forms.Screen Gelen_Satir = System.Windows.Forms.Screen.PrimaryScreen;
                    // Centers on the primary screen's working area: with a width of 1920 starting
                    // at 0 and a popup 600 wide, Left becomes (1920 - 600) / 2 = 660.
                    Genel.PosSatisSonlandirPopup.Left = Gelen_Satir.WorkingArea.Left + (Gelen_Satir.WorkingArea.Width - Genel.PosSatisSonlandirPopup.Width) / 2;
                    Genel.PosSatisSonlandirPopup.Top = Gelen_Satir.WorkingArea.Top + (Gelen_Satir.WorkingArea.Height - Genel.PosSatisSonlandirPopup.Height) / 2;
                    Genel.PosSatisSonlandirPopup.ShowDialog();

                    // KasaOperasyonu runs here only when the popup returns true; if it is closed
                    // any other way, nothing is recorded on this path.
                    if (Genel.PosSatisSonlandirPopup.DialogResult == true)
                    {
                        Inpos.InposEcrSaleState satisDurumu;
                        // SaleState fills the shared receipt field, whose Z number and receipt
                        // number are then passed to KasaOperasyonu.
                        Inpos.InposExt.SaleState(timeout, out satisDurumu, ref salerTotal, ref receipt);
                        KasaOperasyonu(odemeTipi, receipt.zNo, receipt.receiptNo);
                        new OperasyonManager().Log_Olustur(LogIslemTuru.POS, "Satis Sonlandı kasa kapandı pos", Genel.AktifKullanici().ADI_SOYADI);
                    }
                    this.Opacity = 1;
                }
                else
                {
                    // Over the ceiling the sale still goes through without a register receipt, and
                    // the user is told to issue an invoice.
                    System.Windows.MessageBox.Show($"Perakende Satış Fişi Yasal Tutarını Aşmanız Sebebi İle Satış Gerçekleşecek, Fakat Yazarkasaya Fiş Gönderilmeyecektir. Faturalama işlemini Yapmayı Unutmayınız!");
                    KasaOperasyonu(odemeTipi, 0, 0);
                    fisbasildimi = false;
                }
            }
            else
            {
                JalmevexMessageBox.Alert("Yazar Kasa Bağlantı Kurulamadı");
                KasaOperasyonu(odemeTipi, 0, 0);
                fisbasildimi = false;
            }
        }

        /// <summary>
        /// Reads the device's sale state into saleState and the shared receipt, and returns the
        /// device's error code to the caller; errorCount is only read, never changed.
        /// </summary>
        private InposExtError internalCheckSaleStatus(Inpos.InposExtError errorSale, ref InposEcrSaleState saleState, ref int errorCount)
        {
            InposEcrSaleTotals saleTotals = new InposEcrSaleTotals();
            errorSale = Inpos.InposExt.SaleState(timeout, out saleState, ref saleTotals, ref receipt);
            if (errorSale == Inpos.InposExtError.ERR_NONE)
            {
                return errorSale;
            }
            else
            {
                while (errorSale == Inpos.InposExtError.ERR_CONNECTION_TIMED_OUT && errorCount < 10)
                {
                    return errorSale;
                }
            }
            return errorSale;
        }
        #endregion
        /// <summary>
        /// Entry point for a payment button; it either returns early, alerts about free items, or
        /// ends in inPosIslemi or KasaOperasyonu.
        /// </summary>
        public void KasaButtonIslem(OdemeTipi odemeTipi)
        {
            // When a customer other than the default one is selected and SATIS_ODEMETURU_AKTIF is
            // on, only Veresiye continues; any other type returns silently with nothing recorded.
            if (seciliveresiye.LOGICALREF != Genel.ONTANIMLICARI.LOGICALREF && Genel.AYARLAR.SATIS_ODEMETURU_AKTIF == true)//Sadece Veresiye Seçili Ama Müşterilere Bankaya Havale Gibi Sistemler Var
            {
                if (odemeTipi.ToString() == OdemeTipi.Veresiye.ToString())
                {
                    //devam
                }
                else
                {
                    return;
                }
            }

            #region Bedelsiz Ürün Satılmasını Engelliyor
            // A null BEDELSIZ_SATIS_AKTIF blocks checkout even with no zero-priced item; when it
            // is false, blocking happens only if some item costs 0. Those items are flagged with
            // Error = true and the sale stops.
            if (Genel.AYARLAR.BEDELSIZ_SATIS_AKTIF == null || (Genel.AYARLAR.BEDELSIZ_SATIS_AKTIF == false && SepeturunListesi.Any(a => a.BirimFiyati == 0)))
            {
                foreach (var item in SepeturunListesi)
                {
                    if (item.BirimFiyati == 0)
                    {
                        item.Error = true;
                    }
                }
                JalmevexMessageBox.Alert("Bedelsiz Ürünlere Satış İzni Verilmemektedir!");
            }
            #endregion
            else
            {
                #region Barkod Yazıcı ve Fiyat Bastırma
                // Prints one label per item marked SatistaYazdir, using the first design of type
                // 9. It prints to the printer set for that stock, or the terminal's default
                // barcode printer if none is set.
                foreach (var item in SepeturunListesi.Where(x => x.SatistaYazdir))
                {
                    BarkodTanimlariDto barkod = new BarkodTanimlariDto()
                    {
                        Name = Genel.ReplaceTurksihEnglishCharacter(item.UrunAdi),
                        Aciklama = item.UrunAciklama,
                        FiyatSonDegisimTarihi = DateTime.Now.ToLongDateString(),
                        Amount = "1",
                    };

                    DP_TASARIM tasarim = new TasarimRepository().GetAll(x => x.TASARIM_TURU == 9).FirstOrDefault();
                    DP_YAZDIRMA yazici = new YazdirmaRepository().GetAll(x => x.STOCKREF == item.UrunId).FirstOrDefault();
                    if (yazici != null)
                    {
                        Genel.UrunFormatliBarkodYazdir(yazici.PRINTERNAME, tasarim, barkod);
                    }
                    else
                    {
                        Genel.UrunFormatliBarkodYazdir(Genel.TerminalAyar.ONDEGER_BARKOD_YAZICI, tasarim, barkod);
                    }
                }
                #endregion

                // The shared collection list is replaced rather than cleared, so it holds exactly
                // one entry for this checkout: the selected customer, the payment type and the sum
                // of every cart line's Tutar.
                Genel.TahsilatListesi = new ConcurrentBag<OdemeTahsilatItem>();

                #region AraSatisAlisError

                Genel.TahsilatListesi.Add(new OdemeTahsilatItem()
                {
                    Cari = SeciliVeresiye,
                    OdemeTipi = odemeTipi,
                    TahsilatEdilenTutar = SepeturunListesi.Sum(a => a.Tutar)
                });
                #endregion

                #region Yazarkasa POS ve/veya KEEPLUS Bağlandıysa Kasaya Komut Gönderiyor.
                // The register is used only when terminal settings exist, the register is enabled
                // both globally and for this terminal, and this is not a return.
                if (Genel.TerminalAyar != null && Genel.Custom_YazarKasaEnable && Genel.TerminalAyar.YAZARKASA_AKTIF == true && IadeIslemi == false)
                {
                    // Cash and card always produce a register receipt; Veresiye does so only when
                    // VERESIYE_SATISTA_FIS_VERME is true. Every other type is recorded locally
                    // with zero receipt numbers.
                    if (odemeTipi == OdemeTipi.Nakit || odemeTipi == OdemeTipi.KrediKarti || (odemeTipi == OdemeTipi.Veresiye && Genel.AYARLAR.VERESIYE_SATISTA_FIS_VERME == true))
                    {
                        inPosIslemi(odemeTipi);
                    }
                    else
                    {
                        KasaOperasyonu(odemeTipi, 0, 0);
                        fisbasildimi = false;
                    }
                }
                #endregion
                else
                {
                    // Without a usable register, the sale is recorded with zero Z and receipt
                    // numbers and fisbasildimi is cleared.
                    KasaOperasyonu(odemeTipi, 0, 0);
                    fisbasildimi = false;
                }
            }
        }
    }
}
