/*
 * Represents one basket line in a WPF sales list. It holds product, quantity, price and VAT values
 * and shows most of them in labels. Setting Miktar or BirimFiyati reruns TutarHesapla, which
 * derives Tutar, AraTutar and KDVTutar from the current fields, so KDV must already be set when
 * those two change. Sira, IsSecilimi, LongPressSecilimi and Error all write the same Background,
 * and Error puts back the brush it saved. A touch held for 500 ms marks the line green and raises
 * LongPress, while a left-button release raises JalmevexSepetItemClick.
 */
using ObroBex.DAL.Models;
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;

namespace ObroBex.Wpf.UserControls
{
    /// <summary>
    /// Interaction logic for SepetItem.xaml
    /// </summary>
    public partial class SepetItem : System.Windows.Controls.UserControl, ISepetItem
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

        /// <summary>
        /// Stock record given at construction; this class only stores it.
        /// </summary>
        public DPV_STOKLAR STOK;
        /// <summary>
        /// Long-press timer, started on touch down and stopped on touch up or on its first tick.
        /// </summary>
        private System.Windows.Threading.DispatcherTimer dispatcherTimer = new System.Windows.Threading.DispatcherTimer();
        //------------------
        //bilgileri
        //------------------
        private int sira;
        private string urunadi;
        private string urunAciklama;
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
        private bool satistaYazdir;
        private bool longpressclick;

        /// <summary>
        /// Sets the timer to 500 ms and stores the stock record. The stock-quantity label is hidden
        /// only when ayar is non-null and SATISTA_DEPO_MIKTARI_GORUNTULE compares equal to false; a
        /// null ayar leaves it visible.
        /// </summary>
        public SepetItem(DPV_STOKLAR stok, DP_AYARLAR ayar)
        {
            InitializeComponent();
            this.MouseUp += SepetItem_MouseUp;
            dispatcherTimer.Interval = TimeSpan.FromMilliseconds(500);
            dispatcherTimer.Tick += timer_Tick;
            STOK = stok;
            if (ayar != null)
            {
                if (ayar.SATISTA_DEPO_MIKTARI_GORUNTULE == false)
                {
                    this.lbl_kalan_stok.Visibility = Visibility.Hidden;
                }
            }
        }

        /// <summary>
        /// Shows the row number and paints the stripe: LightCyan for even values (0, 2, 4) and
        /// Transparent for odd ones. This overwrites any selection, error or long-press color.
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
        /// Treats Miktar × BirimFiyati as the VAT-inclusive total and splits it: AraTutar = Tutar /
        /// (1 + KDV/100), and KDVTutar is the remainder rounded to two decimals. Miktar 2,
        /// BirimFiyati 59 and KDV 18 give Tutar 118, AraTutar 100 and KDVTutar 18. With Tutar 10
        /// and KDV 18, AraTutar stays near 8.4746 unrounded while KDVTutar becomes 1.53, so the two
        /// need not add up exactly to Tutar. A KDV of -100 makes the divisor zero and throws
        /// DivideByZeroException.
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
        /// Assigns the unit price, which refreshes the price label and all derived totals.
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
            // Stopping first keeps the timer from ticking again every 500 ms while the finger
            // stays down, so LongPress fires once per touch.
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
            set
            {
                urunAciklama = value;
                UrunAdiGuncelle();
            }
        }

        /// <summary>
        /// Shows "name (description)" when UrunAciklama has visible text and the bare name
        /// otherwise. Both UrunAdi and UrunAciklama call it, so they can be set in either order.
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

        public decimal? KalanStokMiktari
        {
            get
            {
                return kalanstokmiktari;
            }
            set
            {
                kalanstokmiktari = value;
                // A value widens KalanStokColumn to 45 and shows the quantity rounded to a whole
                // number away from zero (2.5 shows 3, -2.5 shows -3). Null collapses the column to
                // zero width. This sizing is separate from the Visibility set in the constructor.
                if (kalanstokmiktari.HasValue)
                {
                    KalanStokColumn.Width = new GridLength(45);
                    lbl_kalan_stok.Content = Math.Round(kalanstokmiktari.Value, 0, MidpointRounding.AwayFromZero);

                }
                else
                {
                    KalanStokColumn.Width = new GridLength(0);
                }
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
                // Only the label is rounded to two decimals (1.005 shows 1.01); the stored
                // quantity keeps full precision for the totals.
                lbl_miktar.Content = Math.Round(miktar, 2, MidpointRounding.AwayFromZero);
                TutarHesapla();
            }
        }

        public decimal BirimFiyati
        {
            get { return birimfiyati; }
            set
            {
                birimfiyati = value;
                lbl_birimfiyati.Content = birimfiyati.ToPara();
                TutarHesapla();
            }
        }

        /// <summary>
        /// Changing the rate updates only the field and its label. The totals pick it up at the
        /// next Miktar or BirimFiyati change.
        /// </summary>
        public double KDV
        {
            get { return kdv; }
            set { kdv = value; lbl_KDV.Content = kdv; }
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

        public string BirimTuru
        {
            get { return birimturu; }
            set
            {

                birimturu = value;
                lbl_birim_turu.Content = birimturu;
            }
        }

        /// <summary>
        /// Selecting shows LightBlue and bold. Deselecting restores the Sira stripe and normal
        /// weight, which also replaces any error or long-press color.
        /// </summary>
        public bool IsSecilimi
        {
            get { return isselected; }
            set
            {
                isselected = value;
                if (isselected == true)
                {
                    this.Background = Brushes.LightBlue;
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
            get { return iademi == true; }
            set { iademi = value; }
        }


        /// <summary>
        /// Bu fonksiyon mümkün olan en temiz ve şık yöntemle stok item'in SATISTA_YAZDIRILSIN bilgisini yakalayabilmek için oluşturuldu.
        /// </summary>
        public bool SatistaYazdir
        {
            get { return satistaYazdir; }
            set { satistaYazdir = value; }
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

        public event EventHandler LongPress;

        private void UserControl_MouseLeftButtonDown(object sender, System.Windows.Input.MouseButtonEventArgs e)
        {
        }

        /// <summary>
        /// Raises the click on left-button release and passes the mouse event args on; with no
        /// subscribers nothing happens.
        /// </summary>
        private void UserControl_MouseLeftButtonUp(object sender, System.Windows.Input.MouseButtonEventArgs e)
        {
            if (JalmevexSepetItemClick != null)
                JalmevexSepetItemClick(this, e);
        }
    }
}
