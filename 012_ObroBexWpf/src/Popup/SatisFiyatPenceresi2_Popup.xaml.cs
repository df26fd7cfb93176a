using System.Globalization;
using System.Windows;
using System.Windows.Input;

namespace ObroBex.Wpf.Popup
{
    /// <summary>
    /// Quantity (and optional unit price) window of the quick sale, opened when a product is added whose quantity is
    /// asked at the till (AraSatisAlisEkrani.SepeteUrunEkle). OkKapat tells whether it was confirmed; UrunMiktari holds
    /// what was entered: the quantity replaces the line's quantity (ChangeMiktar), an empty price keeps the product's price.
    /// </summary>
    public partial class SatisFiyatPenceresi2_Popup : Window
    {
        /// <summary>What the window returns.</summary>
        public class UrunMiktariSonucu
        {
            public decimal Miktar { get; set; }
            public decimal? UrunFiyati { get; set; }
            public decimal? ProductPrice => UrunFiyati;
            public bool ChangeMiktar { get; set; }
        }

        private readonly int _scanningCount;
        private readonly decimal? _urunMiktari;
        private readonly decimal _firstItemFiyat;

        public bool OkKapat { get; private set; }
        public UrunMiktariSonucu UrunMiktari { get; private set; }

        /// <param name="scanningCount">2 when the product has just been added as a new line, 1 when it raised a line.</param>
        /// <param name="urunMiktari">Quantity to start with (1 when none).</param>
        /// <param name="firstItemFiyat">Price to start with; 0 leaves the price box empty.</param>
        public SatisFiyatPenceresi2_Popup(int scanningCount, decimal? urunMiktari, decimal firstItemFiyat)
        {
            InitializeComponent();
            _scanningCount = scanningCount;
            _urunMiktari = urunMiktari;
            _firstItemFiyat = firstItemFiyat;
        }

        private void Window_Loaded(object sender, RoutedEventArgs e)
        {
            Title = _scanningCount > 1 ? "Miktar / Fiyat (yeni satır)" : "Miktar / Fiyat";
            txt_miktar.Text = (_urunMiktari ?? 1).ToString(CultureInfo.CurrentCulture);
            txt_fiyat.Text = _firstItemFiyat > 0 ? _firstItemFiyat.ToString(CultureInfo.CurrentCulture) : "";
            txt_miktar.SelectAll();
            txt_miktar.Focus();
        }

        private void txt_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Enter) btn_tamam_Click(sender, e);
        }

        private void btn_tamam_Click(object sender, RoutedEventArgs e)
        {
            if (!decimal.TryParse(txt_miktar.Text, NumberStyles.Number, CultureInfo.CurrentCulture, out decimal miktar))
            {
                txt_miktar.Focus();
                return;
            }
            decimal? fiyat = null;
            if (!string.IsNullOrWhiteSpace(txt_fiyat.Text))
            {
                if (!decimal.TryParse(txt_fiyat.Text, NumberStyles.Number, CultureInfo.CurrentCulture, out decimal f))
                {
                    txt_fiyat.Focus();
                    return;
                }
                fiyat = f;
            }
            UrunMiktari = new UrunMiktariSonucu { Miktar = miktar, UrunFiyati = fiyat, ChangeMiktar = true };
            OkKapat = true;
            Close();
        }

        private void btn_vazgec_Click(object sender, RoutedEventArgs e)
        {
            OkKapat = false;
            Close();
        }
    }
}
