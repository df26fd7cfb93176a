/*
 * Lets the user record a stock count for one stock card and posts the difference as a stock fiche.
 * A stock card is chosen either by typing a barcode and pressing Enter or through a picker dialog.
 * Each path assigns SeciliStokKarti, whose setter fills the barcode, name and Kalan boxes and
 * retitles the host popup. On save, the counted quantity is compared with Kalan, and the absolute
 * difference is written as one fiche header plus one movement line, as an excess fiche or a
 * deficit fiche. The same stock is then re-read by barcode so the refreshed Kalan is shown.
 */
using DevExpress.Utils;
using DevExpress.Xpf.Editors;
using ObroBex.DAL.Enums;
using ObroBex.DAL.Models;
using ObroBex.Wpf.Classes;
using System;
using System.Linq;
using System.Text;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using DevExpress.XtraPrinting;
using ObroBex.BLL;
using ObroBex.Wpf.Pages;

namespace ObroBex.Wpf.Popup
{
    /// <summary>
    /// Interaction logic for SayimGirisiPopup.xaml
    /// </summary>
    public partial class SayimGirisiPopup : UserControl
    {
        /// <summary>
        /// Hosted in a JalmevexPopup. Several handlers cast the parent window to that type, so in
        /// any other host those casts throw.
        /// </summary>
        JalmevexPopup popup;
        public DP_STOKLAR stok;
        public DPV_STOKLAR stok_view;
        private readonly bool _rafEtiketiCheckboxEnabled;
        public SayimGirisiPopup()
        {
            InitializeComponent();
        }

        private void SayimGirisiPage_Loaded(object sender, RoutedEventArgs e)
        {
            
        }
        /// <summary>
        /// Backing field for SeciliStokKarti; btn_Kaydet_Click reads it directly to build the
        /// movement line.
        /// </summary>
        DPV_STOKLAR secilistok;

        public DPV_STOKLAR SeciliStokKarti
        {
            get { return secilistok; }
            // Both branches cast the window to JalmevexPopup and set Baslik, so this must only be
            // assigned once the control sits in such a window; before that GetWindow returns null
            // and the Baslik assignment throws.
            set
            {
                secilistok = value;
                if (secilistok != null)
                {
                    txt_barkod.EditValue = secilistok.Barcode;
                    txt_stok_adi.EditValue = secilistok.Name;
                    txt_kalan.EditValue = secilistok.Kalan;
                    // The count box is cleared on every selection, so a count typed for the
                    // previous stock is never carried over to the new one.
                    txt_sayimmiktari.EditValue = "";
                    JalmevexPopup jalmevexPopup = (JalmevexPopup)Window.GetWindow(this);
                    jalmevexPopup.Baslik = SeciliStokKarti.Name + " Sayım Girişi";
                    txt_sayimmiktari.Focus();
                }
                else
                {
                    JalmevexPopup jalmevexPopup = (JalmevexPopup)Window.GetWindow(this);
                    jalmevexPopup.Baslik = " Sayım Girişi";
                    txt_barkod.EditValue = "";
                    txt_stok_adi.EditValue = "";
                    txt_kalan.EditValue = "";
                    txt_sayimmiktari.EditValue = "";
                    txt_barkod.Focus();
                }
            }
        }
        /// <summary>
        /// Dims the host popup to 0.9 opacity while the modal stock picker is open, then restores
        /// full opacity after ShowDialog returns, whichever way the dialog ended.
        /// </summary>
        private void ButtonEdit_DefaultButtonClick(object sender, RoutedEventArgs e)
        {
            JalmevexPopup jalmevexPoup = (JalmevexPopup)Window.GetWindow(this);
            jalmevexPoup.Opacity = 0.9d;
            JalmevexPopup jalmevexPopup1 = new JalmevexPopup(new BarkodlamaPage(true), true);
            jalmevexPopup1.Baslik = "Stok Kartlar";
            jalmevexPopup1.ShowDialog();
            if (jalmevexPopup1.DialogResult == true)
            {
                SeciliStokKarti = jalmevexPopup1.SeciliStok;
                txt_sayimmiktari.Focus();
            }
            else
            {

                // Cancelling the picker also clears any earlier selection, going through the
                // setter's null branch.
                SeciliStokKarti = null;
                txt_sayimmiktari.EditValue = "";
                txt_barkod.Focus();

            }
            jalmevexPoup.Opacity = 1d;
        }

        /// <summary>
        /// Only the Return key triggers a lookup.
        /// </summary>
        private async void txt_barkod_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Return)
            {
                if (txt_barkod.Text.NullorEmtyCheck())
                {
                    DPV_STOKLAR urun = null;
                    Genel.LoadingPanelOpen();
                    // The barcode is copied into a local before the background task starts,
                    // because the task body runs off the UI thread and must not read the WPF
                    // control.
                    string barkod = txt_barkod.Text;
                    await Task.Factory.StartNew(() =>
                    {
                        // A match on either Barcode or Barcode2 counts, and only the first result
                        // is taken when several cards share the code.
                        urun = new StoklarViewRepository().GetAll(a => a.Barcode == barkod || a.Barcode2 == barkod).FirstOrDefault();
                    });
                    Genel.LoadingPanelClose();
                    if (urun != null)
                    {
                        SeciliStokKarti = urun;
                        txt_sayimmiktari.Focus();

                    }
                    else
                    {
                        JalmevexMessageBox.Alert(txt_barkod.Text + " Barkod Bulunamadı");

                        txt_sayimmiktari.EditValue = "";
                        txt_barkod.Focus();

                    }
                }
            }
        }

        private void btn_Kaydet_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                StringBuilder hata = new StringBuilder();
                if (SeciliStokKarti == null)
                {
                    hata.AppendLine("Lütfen Stok Kartı Seçiniz");

                }
                // Rejects a count that is null, empty or whitespace; both messages are gathered so
                // the user sees every problem in one alert.
                if (!(txt_sayimmiktari.EditValue != null) || string.IsNullOrWhiteSpace(txt_sayimmiktari.EditValue.ToString()))
                {
                    hata.AppendLine("Lütfen Sayım Sonucu Miktari Giriniz");

                }
                if (hata.Length > 0)
                {
                    JalmevexMessageBox.Alert(hata.ToString());
                }
                else
                {
                    // The dot is swapped for a comma before Convert.ToDecimal, so parsing relies
                    // on the current culture using a comma as its decimal separator. Text that is
                    // not a number throws, and the catch shows the message.
                    decimal kalan = Convert.ToDecimal(txt_kalan.Text.Replace(".", ","));
                    decimal sayimmiktari = Convert.ToDecimal(txt_sayimmiktari.Text.Replace(".", ","));
                    // Example: Kalan 10 and count 7 give fark 3 and Cikis (ioCode 4, deficit
                    // fiche); count 12 gives fark 2 and Giris (ioCode 1, excess fiche). Equal
                    // values give fark 0 and still write a zero-amount deficit fiche.
                    decimal fark = Math.Abs(sayimmiktari - kalan);
                    Sign yon = sayimmiktari > kalan ? Sign.Giris : Sign.Cikis;
                    short ioCode = 0;
                    short trCode = 0;
                    // Document number is the first 10 characters of a new Guid string. It is used
                    // again at the lookup below to find the header just inserted.
                    string belgeno = Guid.NewGuid().ToString().Substring(0, 10);
                    DateTime tarih = DateTime.Now;
                    if (yon == Sign.Giris)
                    {
                        ioCode = 1;
                        trCode = (short)FisTuru.SayimFazlasiFisi;
                    }
                    else
                    {
                        ioCode = 4;
                        trCode = (short)FisTuru.SayimEksigiFisi;
                    }
                    DP_FIS dp_FIS = new DP_FIS()
                    {
                        TRCODE = trCode,
                        FICHENO = belgeno,
                        DATE_ = tarih,
                        SOURCEINDEX = 0,
                        GROSSTOTAL = 0,
                        DISTTOTAL = 0,
                        TOTALVAT = 0,
                        NETTOTAL = 0,
                        DEPARTMENT = 0,
                        GUID = Guid.NewGuid().ToString(),
                        PAYMENTTYPE = 0
                    };

                    new FisRepository().Add(dp_FIS);
                    // The header is re-read by FICHENO to obtain its LOGICALREF, which the
                    // movement line needs as FICHEREF. If no row matches, fis is null, the
                    // FICHEREF access throws, and the catch reports it.
                    DP_FIS fis = new FisRepository().FirstOrDefault(x => x.FICHENO == belgeno);

                    // TOTAL is Price0 times fark, e.g. price 100 and fark 2 give 200. VATMATRAH is
                    // TOTAL divided by (1 + VAT / 100), and VATAMNT is TOTAL minus VATMATRAH, so
                    // the two always sum to TOTAL. DISCOUNT_TOTAL and LINENET come out as zero
                    // because of their zero factors.
                    DP_FIS_HAREKETLERI hareket = new DP_FIS_HAREKETLERI()
                    {
                        STOCKREF = secilistok.Logicalref,
                        STOCK_ERP_ID = secilistok.ERP_ID,
                        LINETYPE = 0,
                        TRCODE = trCode,
                        FICHEREF = fis.LOGICALREF,
                        DATE_ = tarih,
                        SOURCEINDEX = 0,
                        FACTORYNR = 0,
                        IOCODE = ioCode,
                        STFICHELNNO = 0,
                        CLIENTREF = 0,
                        SPECODE = "",
                        AMOUNT = Convert.ToDouble(fark),
                        PRICE = Convert.ToDouble(secilistok.Price0),
                        DISCOUNT = 0,
                        TOTAL = Convert.ToDouble(secilistok.Price0) * Convert.ToDouble(fark),
                        DISCOUNT_TOTAL = Convert.ToDouble(secilistok.Price0) * 0,
                        LINENET = (Convert.ToDouble(secilistok.Price0) * Convert.ToDouble(fark)) * 0 / 100,
                        VAT = secilistok.VAT,
                        VATINC = 1,
                        VATAMNT = (Convert.ToDouble(secilistok.Price0) * Convert.ToDouble(fark)) - (Convert.ToDouble(secilistok.Price0) * Convert.ToDouble(fark)) / (1 + secilistok.VAT / 100),
                        VATMATRAH = (Convert.ToDouble(secilistok.Price0) * Convert.ToDouble(fark)) / (1 + secilistok.VAT / 100),
                        LINEEXP = "",
                        UOMREF = secilistok.UOMREF,
                        USREF = secilistok.USREF,
                        UINFO1 = secilistok.UINFO1,
                        UINFO2 = secilistok.UINFO2,
                        UINFO3 = 0,
                        UINFO4 = 0,
                        UINFO5 = 0,
                        UINFO6 = 0,
                        UINFO7 = 0,
                        UINFO8 = 0,
                        SALESMANREF = Genel.DP_KULLANICI.LOGO_SATICI_ID,
                        MONTH_ = (short)tarih.Month,
                        YEAR_ = (short)tarih.Year,
                        GUID = System.Guid.NewGuid().ToString(),
                        FICHENO = belgeno,
                        UNITNAME = secilistok.Unitname,
                        ACIKLAMA = "",
                        OUTCOST = secilistok.Price0
                    };
                    // The header and the line are stored with two separate Add calls, header
                    // first, because the line needs the header's LOGICALREF.
                    new FisHareketleriRepository().Add(hareket);
                    DPV_STOKLAR lastsatir = null;
                    Genel.LoadingPanelOpen();
                    string barkod = txt_barkod.Text;
                    // Unlike the barcode handler, this lookup runs synchronously on the UI thread.
                    // It reuses the barcode that the setter placed in txt_barkod, so the form
                    // shows the updated Kalan.
                    lastsatir = new StoklarViewRepository().GetAll(a => a.Barcode == barkod || a.Barcode2 == barkod).FirstOrDefault();

                    Genel.LoadingPanelClose();
                    if (lastsatir != null)
                    {
                        SeciliStokKarti = lastsatir;
                        txt_sayimmiktari.Focus();

                    }
                    // The success alert is shown whether or not the refresh lookup found the
                    // stock.
                    JalmevexMessageBox.Alert("İşlem Başarılı");
                }

            }
            catch (Exception ex)
            {
                // Closes the loading panel here too, since an exception thrown after it was opened
                // would skip the close in the try block.
                Genel.LoadingPanelClose();
                JalmevexMessageBox.Alert(ex.Message);
            }
        }

        private void btn_Kapat_Click(object sender, RoutedEventArgs e)
        {

            try
            {
                // Throws when the control is not inside a JalmevexPopup. The catch then closes the
                // active tab instead.
                JalmevexPopup jalmevexPopup = (JalmevexPopup)Window.GetWindow(this);
                jalmevexPopup.Close();
            }
            catch (Exception)
            {
                // Any exception from the cast or from Close ends up here, so outside a
                // JalmevexPopup the active tab is closed instead.
                Genel.AktifTabKapat();
            }
        }

        private void UserControl_Loaded(object sender, RoutedEventArgs e)
        {

        }
    }
}
