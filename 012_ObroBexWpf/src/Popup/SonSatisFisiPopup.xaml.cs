/*
 * Shows sales receipts one at a time in a popup and lets the user step through, close or print
 * them. When the control loads, it reads receipts from FisRepository on a background task, newest
 * date first, into a NavigationList that keeps the current position. A receipt passed to the
 * constructor narrows the list to records whose LOGICALREF matches it. BilgiDoldur loads the
 * current receipt's customer and line items and fills the grid and text boxes, and the previous
 * and next buttons move the list's index before calling it again. The A5 button builds a
 * DevExpress report from the current receipt and advances a daily receipt counter kept in the
 * shared settings.
 */
using DevExpress.XtraReports.UI;
using ObroBex.BLL;
using ObroBex.DAL.Dto;
using ObroBex.DAL.Models;
using ObroBex.Report;
using ObroBex.Wpf.Classes;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;

namespace ObroBex.Wpf.Popup
{
    /// <summary>
    /// SonSatisFisiPopup.xaml etkileşim mantığı
    /// </summary>
    public partial class SonSatisFisiPopup : UserControl
    {
        /// <summary>
        /// Host window, taken in the Loaded handler; closing the view closes this window.
        /// </summary>
        JalmevexPopup popup;
        /// <summary>
        /// Receipts shown by the popup, ordered newest first; its current position decides which
        /// receipt is displayed and printed.
        /// </summary>
        NavigationList<DP_FIS> FaturaIds = new NavigationList<DP_FIS>();
        DPV_FISLER _parametreFis;
        public SonSatisFisiPopup(DPV_FISLER _fis)
        {
            InitializeComponent();

            // When null, the field stays null and the Loaded handler lists every receipt instead
            // of one.
            if (_fis != null) _parametreFis = _fis;
            // Loading is deferred to Loaded because Window.GetWindow only finds the host window
            // once the control is in the visual tree.
            this.Loaded += SonSatisFisiPopup_Loaded;
        }


        /// <summary>
        /// A list with a cursor whose reads never leave the list's bounds, so stepping past either
        /// end keeps returning the first or last item.
        /// </summary>
        public class NavigationList<T> : List<T>
        {
            private int _currentIndex = 0;
            public int CurrnetIndex
            {
                // Clamps the stored index into 0..Count-1 and writes the clamped value back. With
                // an empty list Count-1 is -1, which the second check lifts to 0, so callers must
                // check Count before indexing.
                get
                {
                    if (_currentIndex > Count - 1)
                    {
                        _currentIndex = Count - 1;
                    }
                    if (_currentIndex < 0)
                    {
                        _currentIndex = 0;
                    }
                    return _currentIndex;
                }

                set
                {
                    _currentIndex = value;
                }
            }

            public T MoveNext
            {
                // The raw field is bumped first and then clamped by the getter: with 3 items at
                // index 2, the field becomes 3, is clamped back to 2, and the last item is
                // returned again.
                get
                {
                    _currentIndex++;
                    return this[CurrnetIndex];
                }
            }
            public T MovePrevious
            {
                // Same pattern downward: at index 0 the field becomes -1 and is clamped to 0, so
                // the first item is returned again.
                get
                {
                    _currentIndex--;
                    return this[CurrnetIndex];
                }
            }
            public T Current
            {
                // Needs at least one item; the clamped index 0 of an empty list has nothing to
                // read.
                get
                {
                    return this[CurrnetIndex];
                }
            }
        }


        private async void SonSatisFisiPopup_Loaded(object sender, RoutedEventArgs e)
        {
            if (_parametreFis != null)
            {
                // Both branches hook ESC to the close handler so the key closes the popup.
                popup = (JalmevexPopup)Window.GetWindow(this);
                popup.Press.ESC_Press += btn_kapat_my_Click;
                Genel.LoadingPanelOpen();
                // The repository query runs off the UI thread; after the await, execution returns
                // to the UI thread, where the title and controls are set.
                await Task.Factory.StartNew(() =>
                {
                    var kasaReferans = new FisRepository().GetAll(a => a.LOGICALREF == _parametreFis.LOGICALREF).OrderByDescending(a => a.DATE_).ToList();
                    FaturaIds.AddRange(kasaReferans);
                });
                // The title uses the first item's number, which is also the item Current shows,
                // because the index starts at 0.
                if (FaturaIds.Count > 0) popup.Baslik = FaturaIds[0].FICHENO.ToString() + " - Fişi";
                Genel.LoadingPanelClose();
                if (FaturaIds.Count > 0)
                {
                    BilgiDoldur(FaturaIds.Current);
                    // Only one receipt was asked for, so navigation is turned off.
                    btn_onceki.IsEnabled = false;
                    btn_sonraki.IsEnabled = false;
                }
            }
            else
            {
                popup = (JalmevexPopup)Window.GetWindow(this);
                popup.Press.ESC_Press += btn_kapat_my_Click;
                Genel.LoadingPanelOpen();
                await Task.Factory.StartNew(() =>
                {
                    var fisIds = new FisRepository().GetAll().OrderByDescending(a => a.DATE_).ToList();
                    FaturaIds.AddRange(fisIds);
                });
                // The title shows how many receipts were loaded, e.g. "12Adet Satış Fişi" for 12
                // receipts.
                popup.Baslik = FaturaIds.Count.ToString() + "Adet Satış Fişi";
                Genel.LoadingPanelClose();
                if (FaturaIds.Count > 0)
                {
                    BilgiDoldur(FaturaIds.Current);
                }
                else
                {
                    // With no receipts the buttons are disabled, because Current cannot be read on
                    // an empty list.
                    btn_onceki.IsEnabled = false;
                    btn_sonraki.IsEnabled = false;
                }
            }

        }

        /// <summary>
        /// Does nothing for a null receipt. The customer and lines are fetched on a background task
        /// while the loading panel is shown, and the text boxes are filled afterwards on the UI
        /// thread.
        /// </summary>
        private async void BilgiDoldur(DP_FIS fis)
        {
            if (fis != null)
            {
                DPV_CARILER cari = null;
                List<DPV_FIS_HAREKETLERI> fatura_urunleri = new List<DPV_FIS_HAREKETLERI>();
                Genel.LoadingPanelOpen();
                await Task.Factory.StartNew(() =>
                {
                    // The settings' default customer stands for cash sales, so no customer is
                    // loaded for it and cari stays null.
                    if (fis.CLIENTREF != Genel.AYARLAR.ONDEGER_CARI_ID)
                    {
                        cari = new CarilerViewRepository().FirstOrDefault(a => a.LOGICALREF == fis.CLIENTREF);
                    }
                    fatura_urunleri = new FisHareketleriViewRepository().GetAll(a => a.FICHEREF == fis.LOGICALREF).ToList();
                });
                grid.ItemsSource = fatura_urunleri;
                grid.RefreshData();
                txt_KdvToplam.Text = fis?.TOTALVAT.ToPara();
                txt_AraToplam.Text = fis?.GROSSTOTAL.ToPara();
                // The displayed balance is the customer's balance plus this receipt's net total,
                // e.g. 100 + 25 shows 125.
                if (cari != null) txt_Bakiyesi.Text = (cari.BAKIYE + fis?.NETTOTAL).ToPara();
                txt_FisNo.Text = fis.FICHENO;
                txt_GenelToplam.Text = fis?.NETTOTAL.ToPara();
                txt_Kasiyer.Text = fis.SALESMANREF.ToString();
                // A null cari, meaning the default customer or no match found, is shown as a cash
                // sale.
                txt_Musteri.Text = cari == null ? "PEŞİN SATIŞ" : cari.DEFINITION_;
                txt_Tarih.Text = fis?.DATE_.ToString();
                Genel.LoadingPanelClose();
            }
        }



        private void btn_kapat_my_Click(object sender, EventArgs e)
        {
            popup.Close();
        }

        private void btn_onceki_my_Click(object sender, EventArgs e)
        {
            // The index is checked before moving, so at the first receipt the user gets an alert
            // instead of the clamped repeat of the same receipt.
            if (FaturaIds.CurrnetIndex > 0)
            {
                BilgiDoldur(FaturaIds.MovePrevious);
            }
            else
            {
                JalmevexMessageBox.Alert("Başka Fiş Bulunamadı");
            }
        }

        private void btn_sonraki_my_Click(object sender, EventArgs e)
        {
            // Moves only while a later item exists; for 5 receipts, index 4 fails the test because
            // 4 + 1 is not below 5.
            if ((FaturaIds.CurrnetIndex + 1) < FaturaIds.Count)
            {
                BilgiDoldur(FaturaIds.MoveNext);
            }
            else
            {
                JalmevexMessageBox.Alert("Başka Fiş Bulunamadı");
            }
        }

        private void btn_fis_bas_my_Click(object sender, EventArgs e)
        {
            var Fatura = FaturaIds.Current;

            // Prints the receipt at the list's current position through the shared Genel.FisBas
            // helper.
            Genel.FisBas(Fatura, false, true);
        }

        /// <summary>
        /// Runs only when terminal settings are loaded, because they supply the printer name.
        /// </summary>
        private void btn_fis_basA5_Click(object sender, RoutedEventArgs e)
        {
            if (Genel.TerminalAyar != null)
            {
                try
                {
                    DP_FIS fatura = FaturaIds.Current; // yazdırılacak fatura

                    List<SepetdekiUrunlerFisi> Dtosepetler = new List<SepetdekiUrunlerFisi>();
                    DPV_CARILER cariler = new CarilerViewRepository().FirstOrDefault(a => a.LOGICALREF == fatura.CLIENTREF);

                    var sepetler = new FisHareketleriRepository().GetAll(a => a.FICHEREF == fatura.LOGICALREF).ToList();
                    // Product names are fetched in one query for all stock references on the
                    // receipt and matched to each line in memory.
                    List<int?> stokUrunIds = sepetler.Select(a => a.STOCKREF).ToList();
                    List<DPV_STOKLAR> urunler = new StoklarViewRepository().GetAll(a => stokUrunIds.Contains(a.Logicalref)).ToList();
                    foreach (DP_FIS_HAREKETLERI sepet in sepetler)
                    {
                        // Price and total are rounded to two decimals with midpoints away from
                        // zero, e.g. 12.345 becomes 12.35, then formatted by ToPara with the "₺"
                        // sign removed.
                        Dtosepetler.Add(new SepetdekiUrunlerFisi
                        {
                            UrunAdi = urunler.Where(a => a.Logicalref == sepet.STOCKREF).FirstOrDefault().Name,
                            Fiyat = decimal.Round(decimal.Parse(sepet.PRICE.ToString()), 2, MidpointRounding.AwayFromZero).ToPara().Replace("₺", ""),
                            Kdv = sepet.VAT.ToString(),
                            Adet = sepet.AMOUNT.ToString(),
                            Tutar = decimal.Round(decimal.Parse(sepet.TOTAL.ToString()), 2, MidpointRounding.AwayFromZero).ToPara().Replace("₺", ""),
                        });
                    }

                    // Missing settings values are given defaults so the date and counter
                    // comparison below can read them.
                    Genel.AYARLAR.FIS_GUN_TARIH = Genel.AYARLAR.FIS_GUN_TARIH ?? DateTime.Now;
                    Genel.AYARLAR.FIS_SIRA_NO = Genel.AYARLAR.FIS_SIRA_NO ?? 0;

                    int? siraUzunlugu = 0;
                    DateTime todayTime = DateTime.Now;
                    siraUzunlugu = 0;
                    // Only DayOfYear is compared. On a matching day the counter goes up by one;
                    // otherwise it restarts at 1 with the current time stored. Both paths save the
                    // settings.
                    if (todayTime.DayOfYear == Genel.AYARLAR.FIS_GUN_TARIH.Value.DayOfYear)
                    {
                        siraUzunlugu = Genel.AYARLAR.FIS_SIRA_NO + 1;
                        Genel.AYARLAR.FIS_SIRA_NO = siraUzunlugu;
                        new AyarlarRepository().Update(Genel.AYARLAR);
                    }
                    else
                    {
                        siraUzunlugu = 1;
                        Genel.AYARLAR.FIS_SIRA_NO = siraUzunlugu;
                        Genel.AYARLAR.FIS_GUN_TARIH = DateTime.Now;
                        new AyarlarRepository().Update(Genel.AYARLAR);
                    }

                    SepetdekiUrunlerFisiReport a5_Fisi = new SepetdekiUrunlerFisiReport();
                    a5_Fisi.PaperKind = DevExpress.Drawing.Printing.DXPaperKind.A5;
                    if (!string.IsNullOrEmpty(Genel.AYARLAR.FIS_UST_RESIM))
                    {
                        // The header image is kept in settings as Base64 text and decoded into an
                        // image for the report.
                        var imageStream = new MemoryStream(Convert.FromBase64String(Genel.AYARLAR.FIS_UST_RESIM));
                        a5_Fisi.fis_ust_image.Image = System.Drawing.Image.FromStream(imageStream);
                    }

                    Genel.LoadingPanelOpen();
                    a5_Fisi.PrinterName = Genel.TerminalAyar.ONDEGER_FIS_YAZICI;
                    a5_Fisi.DataSource = Dtosepetler;
                    a5_Fisi.Parameters["Tarih"].Value = "Tarih:" + fatura?.DATE_.Value.ToShortDateString();
                    a5_Fisi.Parameters["Saat"].Value = "Saat:" + fatura?.DATE_.Value.ToShortTimeString();
                    a5_Fisi.Parameters["ToplamTutar"].Value = fatura?.NETTOTAL.ToPara();
                    a5_Fisi.Parameters["AraTutar"].Value = fatura?.GROSSTOTAL.ToPara();
                    a5_Fisi.Parameters["KdvTutar"].Value = fatura?.TOTALVAT.ToPara();
                    a5_Fisi.Parameters["Aciklama"].Value = Genel.AYARLAR.FIS_ACIKLAMA;
                    a5_Fisi.Parameters["FisNo"].Value = fatura?.FICHENO;
                    a5_Fisi.Parameters["Kasiyer"].Value = fatura?.SALESMANREF;
                    // The label is cleared first and filled only for receipts whose TRCODE marks a
                    // return.
                    a5_Fisi.lbl__iade_fisno.Text = "";
                    if (fatura?.TRCODE == (int)TRCodeType.IdenInput)
                    {
                        a5_Fisi.lbl__iade_fisno.Text = "*** İade Fişidir (" + fatura?.FICHENO + ") ***";
                    }

                    // Customer name and balance are set only for a customer other than the default
                    // cash customer.
                    if (cariler.LOGICALREF != Genel.AYARLAR.ONDEGER_CARI_ID)
                    {// Cari Kasa ise
                        a5_Fisi.Parameters["Musteri"].Value = cariler.DEFINITION_;
                        a5_Fisi.Parameters["MusteriBakiyesi"].Value = "Bakiye:" + Convert.ToDecimal(cariler.BAKIYE).ToPara();
                    }

                    a5_Fisi.CreateDocument();
                    Genel.LoadingPanelClose();
                    // With no default printer set, the report opens in a preview; otherwise it
                    // goes to the named printer.
                    if (string.IsNullOrEmpty(Genel.TerminalAyar.ONDEGER_FIS_YAZICI))
                    {
                        a5_Fisi.ShowPreview();
                    }
                    else
                    {
                        a5_Fisi.Print("");
                    }
                }
                catch (Exception)
                {
                    // Any failure while building or printing closes the loading panel and ends
                    // without a message.
                    Genel.LoadingPanelClose();
                }
            }
        }
    }
}
