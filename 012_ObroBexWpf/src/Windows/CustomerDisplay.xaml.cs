using System.Collections.ObjectModel;
using System.Linq;
using System.Windows;
using System.Windows.Forms;

namespace ObroBex.Wpf
{
    /// <summary>
    /// The customer-facing second screen (DP_AYARLAR.MUSTERI_EKRANI_AKTIF): the basket lines and totals that the sales
    /// screens push to it. It opens on a second monitor when there is one.
    /// </summary>
    public partial class CustomerDisplay : Window
    {
        /// <summary>One line as the customer sees it.</summary>
        public class Satir
        {
            public int Sira { get; set; }
            public string UrunAdi { get; set; }
            public string Miktar { get; set; }
            public string BirimFiyati { get; set; }
            public string Tutar { get; set; }
        }

        private readonly ObservableCollection<Satir> satirlar = new ObservableCollection<Satir>();

        public CustomerDisplay()
        {
            InitializeComponent();
            lst_urunler.ItemsSource = satirlar;
            var ikinciEkran = Screen.AllScreens.FirstOrDefault(s => !s.Primary);
            if (ikinciEkran != null)
            {
                Left = ikinciEkran.WorkingArea.Left;
                Top = ikinciEkran.WorkingArea.Top;
                Loaded += (s, e) => WindowState = WindowState.Maximized;
            }
        }

        public void ClearDisplay()
        {
            satirlar.Clear();
            UpdateTotals(0, 0, 0);
        }

        public void AddProductToDisplay(int sira, string urunAdi, decimal miktar, decimal birimFiyati, decimal tutar)
        {
            satirlar.Add(new Satir
            {
                Sira = sira,
                UrunAdi = urunAdi,
                Miktar = miktar.ToString("0.###"),
                BirimFiyati = birimFiyati.ToString("N2"),
                Tutar = tutar.ToString("N2")
            });
            lst_urunler.ScrollIntoView(satirlar.Last());
        }

        public void UpdateTotals(decimal araToplam, decimal kdv, decimal toplam)
        {
            txt_ara_toplam.Text = araToplam.ToString("N2");
            txt_kdv.Text = kdv.ToString("N2");
            txt_toplam.Text = toplam.ToString("N2");
        }
    }
}
