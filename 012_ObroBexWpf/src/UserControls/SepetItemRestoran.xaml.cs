/*
 * Represents one line of a restaurant order basket as a WPF control, built much like SepetItem.
 * Fewer values reach labels here: only the name, row number, quantity and total. Miktar and
 * BirimFiyati rerun TutarHesapla, so KDV must be set beforehand for the VAT split to use it. Sira,
 * IsSecilimi, LongPressSecilimi and Error all write the shared Background. Subscribers reach the
 * click through JalmevexSepetItemClick or its alias JalmevexButtonClick, raised by a left-button
 * release or by SepetItemClick, while a touch held for 500 ms raises LongPress.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;

using ObroBex.DAL.Models;

namespace ObroBex.Wpf.UserControls
{
    /// <summary>
    /// Interaction logic for SepetItemRestoran.xaml
    /// </summary>
    public partial class SepetItemRestoran : System.Windows.Controls.UserControl, ISepetItem
    {
        public bool kontrol { get; set; }
        public DP_FIS_HAREKETLERI FisHareketi { get; set; }

        //devredisi hata sebebiyle sepete eklenmemistir
        private bool error = false;
        /// <summary>
        /// Setting true saves the current background in oncekiRenk and paints IndianRed. Setting
        /// false restores whatever the last true assignment saved, so a false with no earlier true
        /// assigns the field's default null brush.
        /// </summary>
        public bool Error
        {
            get { return error; }
            set
            {
                error = value;
                if (error)
                {
                    oncekiRenk = this.Background;
                    this.Background = System.Windows.Media.Brushes.IndianRed;
                }
                else
                {
                    this.Background = oncekiRenk;
                }
            }
        }
        Brush oncekiRenk;

        //------------------
        //bilgileri
        //------------------
        private int sira;
        private string urunadi;
        private string urunAciklama;
        private bool satistaYazdir;
        private decimal? kalanstokmiktari;
        private int urunid;
        private decimal miktar;
        private decimal birimfiyati;
        private double kdv;
        private decimal iskontoorani;
        private decimal iskontotutar;
        private decimal tutar;
        private decimal aratutar;
        private decimal kdvtutar;
        private string barcode1;
        private string birimturu;
        private bool isselected;
        private bool iademi;
        private bool longpressclick;
        /// <summary>
        /// Stock record given at construction; this class only stores it.
        /// </summary>
        public DPV_STOKLAR STOK;
        /// <summary>
        /// Long-press timer, started on touch down and stopped on touch up or on its first tick.
        /// </summary>
        private System.Windows.Threading.DispatcherTimer dispatcherTimer = new System.Windows.Threading.DispatcherTimer();

        /// <summary>
        /// Chains with null stock and settings, so the timer and mouse wiring are the same as with
        /// the two-argument constructor.
        /// </summary>
        public SepetItemRestoran() : this(null, null)
        {
        }

        /// <summary>
        /// Sets the timer to 500 ms and stores the stock record. Unlike SepetItem, ayar is not
        /// read, so no label visibility changes here.
        /// </summary>
        public SepetItemRestoran(DPV_STOKLAR stok, DP_AYARLAR ayar)
        {
            InitializeComponent();
            this.MouseUp += SepetItem_MouseUp;
            dispatcherTimer.Interval = TimeSpan.FromMilliseconds(500);
            dispatcherTimer.Tick += timer_Tick;
            STOK = stok;
        }

        /// <summary>
        /// Shows the row number and paints the stripe: LightCyan for even values and Transparent
        /// for odd ones. This overwrites any selection, error or long-press color.
        /// </summary>
        public int Sira { get { return sira; } set { sira = value; lbl_sira.Content = sira.ToString(); this.Background = (sira % 2 == 0 ? System.Windows.Media.Brushes.LightCyan : System.Windows.Media.Brushes.Transparent); } }

        #region  Events
        private void SepetItem_PreviewTouchMove(object sender, System.Windows.Input.TouchEventArgs e)
        {
        }

        private void SepetItem_PreviewTouchUp(object sender, System.Windows.Input.TouchEventArgs e)
        {
            // Lifting the finger before 500 ms stops the timer, so Tick never fires and the touch
            // stays a short press.
            dispatcherTimer.Stop();
        }

        private void SepetItem_PreviewTouchDown(object sender, System.Windows.Input.TouchEventArgs e)
        {
            dispatcherTimer.Start();
        }

        private void SepetItem_TouchMove(object sender, System.Windows.Input.TouchEventArgs e)
        {

        }

        private void SepetItem_TouchUp(object sender, System.Windows.Input.TouchEventArgs e)
        {

        }

        private void SepetItem_TouchDown(object sender, System.Windows.Input.TouchEventArgs e)
        {

        }

        private void SepetItem_MouseMove(object sender, System.Windows.Input.MouseEventArgs e)
        {

        }

        private void SepetItem_MouseDown(object sender, System.Windows.Input.MouseButtonEventArgs e)
        {

        }

        private void SepetItem_MouseUp(object sender, System.Windows.Input.MouseButtonEventArgs e)
        {

        }

        private void UserControl_MouseDown(object sender, System.Windows.Input.MouseButtonEventArgs e)
        {
            MessageBox.Show("basildi");
        }

        private void UserControl_MouseUp(object sender, System.Windows.Input.MouseButtonEventArgs e)
        {
        }
        #endregion

        /// <summary>
        /// Treats Miktar × BirimFiyati as the VAT-inclusive total: AraTutar = Tutar / (1 +
        /// KDV/100), and KDVTutar is the remainder rounded to two decimals. Miktar 3, BirimFiyati
        /// 40 and KDV 20 give Tutar 120, AraTutar 100 and KDVTutar 20. A KDV of -100 makes the
        /// divisor zero and throws DivideByZeroException.
        /// </summary>
        public decimal TutarHesapla()
        {
            decimal miktar = Miktar * BirimFiyati;
            Tutar = miktar;
            AraTutar = Tutar / (decimal)((KDV / 100) + 1);
            KDVTutar = Tutar - AraTutar;
            return miktar;
        }

        /// <summary>
        /// Assigns the unit price, which recalculates all derived totals.
        /// </summary>
        public void BirimFiyatAyarla(decimal fiyat)
        {
            BirimFiyati = fiyat;
            TutarHesapla();
        }

        /// <summary>
        /// Bu fonksiyon fiş kestiğimiz araya long press ile sadece 1 metodun ateşlenmesi için oluşturuluen timeri devre dışı bırakmak için oluşturulmuştur.
        /// </summary>
        void timer_Tick(object sender, EventArgs e)
        {
            // Stopping first keeps the timer from ticking again while the finger stays down, so
            // LongPress fires once per touch.
            dispatcherTimer.Stop();
            LongPressSecilimi = true;
            LongPress?.Invoke(this, e);

        }

        


        //------------------
        //PROPERTIE'LER

        public string UrunAdi
        {
            get
            {
                return urunadi;
            }
            set
            {
                urunadi = value;
                UrunAdiGuncelle();
            }
        }

        public string UrunAciklama
        {
            get { return urunAciklama; }
            set {
                urunAciklama = value;
                UrunAdiGuncelle();
            }
        }

        /// <summary>
        /// Shows "name (description)" when UrunAciklama has visible text and the bare name
        /// otherwise. Both setters call it, so they can be set in either order.
        /// </summary>
        private void UrunAdiGuncelle()
        {
            if (string.IsNullOrWhiteSpace(UrunAciklama) == false)
            {
                lbl_urunadi.Content = urunadi + " (" + UrunAciklama + ")";
            }
            else
            {
                lbl_urunadi.Content = urunadi;
            }
        }

        public bool SatistaYazdir
        {
            get { return satistaYazdir; }
            set { satistaYazdir = value; }
        }

        public decimal? KalanStokMiktari
        {
            get { return kalanstokmiktari; }
            set
            {

            }
        }

        public int UrunId
        {
            get
            {
                return urunid;
            }
            set
            {
                urunid = value;
            }
        }

        public decimal Miktar
        {
            get { return miktar; }
            set
            {
                miktar = value;
                // Only the label is rounded to two decimals; the stored quantity keeps full
                // precision for the totals.
                lbl_miktar.Content = Math.Round(miktar, 2, MidpointRounding.AwayFromZero);
                TutarHesapla();
            }
        }

        /// <summary>
        /// Unlike SepetItem, the price is not written to a label here; only the totals are
        /// recalculated.
        /// </summary>
        public decimal BirimFiyati
        {
            get { return birimfiyati; }
            set
            {
                birimfiyati = value;
                TutarHesapla();
            }
        }

        /// <summary>
        /// Stores the rate without showing or recalculating it. It takes effect at the next Miktar
        /// or BirimFiyati change.
        /// </summary>
        public double KDV
        {
            get { return kdv; }
            set { kdv = value; }
        }

        public decimal IskontoOrani
        {
            get { return iskontoorani; }
            set
            {

                iskontoorani = value;
                decimal iskontotutar = (BirimFiyati * iskontoorani) / 100;
                BirimFiyati = BirimFiyati + iskontotutar;
                IskontoTutar = iskontotutar;
            }
        }

        public decimal IskontoTutar
        {
            get { return iskontotutar; }
            set { iskontotutar = value; }
        }

        public decimal Tutar
        {
            get { return tutar; }
            set
            {
                tutar = value;
                lbl_tutar.Content = tutar.ToPara();
            }
        }

        public decimal AraTutar
        {
            get
            {
                return aratutar;
            }
            set
            {
                aratutar = value;
            }
        }

        public decimal KDVTutar
        {
            get
            {
                return kdvtutar;
            }
            set
            {
                kdvtutar = value;
                // Only KDVTutar is rounded, to two decimals away from zero; Tutar and AraTutar
                // keep full decimal precision.
                kdvtutar = Math.Round(kdvtutar, 2, MidpointRounding.AwayFromZero);
            }
        }

        public string Barcode1
        {
            get { return barcode1; }
            set
            {

                barcode1 = value;
            }
        }

        /// <summary>
        /// Stored only; unlike SepetItem, no label shows the unit type.
        /// </summary>
        public string BirimTuru
        {
            get { return birimturu; }
            set
            {

                birimturu = value;
            }
        }

        /// <summary>
        /// Selecting shows LightBlue and bold. Deselecting restores the Sira stripe and normal
        /// weight, replacing any error or long-press color.
        /// </summary>
        public bool IsSecilimi
        {
            get { return isselected; }
            set
            {
                isselected = value;
                if (isselected == true)
                {
                    this.Background = System.Windows.Media.Brushes.LightBlue;
                    this.FontWeight = FontWeights.Bold;
                }
                else
                {
                    this.Background = (Sira % 2 == 0 ? System.Windows.Media.Brushes.LightCyan : System.Windows.Media.Brushes.Transparent);
                    this.FontWeight = FontWeights.Normal;
                }
            }
        }

        public bool IadeMi
        {
            get { return iademi; }
            set { iademi = value; }
        }

        /// <summary>
        /// Set true by the long-press timer, which shows LightGreen. False always sets Transparent,
        /// whatever the Sira stripe.
        /// </summary>
        public bool LongPressSecilimi
        {
            get { return longpressclick; }
            set
            {
                longpressclick = value;
                if (longpressclick == true)
                {
                    this.Background = System.Windows.Media.Brushes.LightGreen;
                }
                else
                {
                    this.Background = System.Windows.Media.Brushes.Transparent;
                }
            }
        }

        public int hareketLogicalRef { get; set; }
        public bool islemYapilmasin { get; set; }

        public event EventHandler JalmevexSepetItemClick;

        /// <summary>Line added from the quick-sale screen (RestorantSatisAlisEkrani.SepeteUrunEkle).</summary>
        public bool SatisEkranindanmi { get; set; }

        /// <summary>The same click event under the name the sales screen subscribes with.</summary>
        public event EventHandler JalmevexButtonClick { add { JalmevexSepetItemClick += value; } remove { JalmevexSepetItemClick -= value; } }

        /// <summary>Raises the item click in code, as a tap on the line would.</summary>
        public void SepetItemClick()
        {
            // Passes EventArgs.Empty rather than mouse args, so a handler shared with the mouse
            // path must not rely on e being a MouseButtonEventArgs.
            JalmevexSepetItemClick?.Invoke(this, EventArgs.Empty);
        }

        public event EventHandler LongPress;

        private void UserControl_MouseLeftButtonDown(object sender, System.Windows.Input.MouseButtonEventArgs e)
        {
        }

        /// <summary>
        /// Raises the click on left-button release with the mouse event args. Handlers added
        /// through JalmevexButtonClick are on this same event.
        /// </summary>
        private void UserControl_MouseLeftButtonUp(object sender, System.Windows.Input.MouseButtonEventArgs e)
        {
            if (JalmevexSepetItemClick != null)
                JalmevexSepetItemClick(this, e);
        }
    }
}
