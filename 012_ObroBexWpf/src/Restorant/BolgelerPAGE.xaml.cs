/*
 * Builds a window whose BolgePanel gets one coloured button for each region returned by
 * BolgeRepository.GetAll. Each button keeps the region ID in Tag and the region name as Content.
 * Every button shares one click handler, which opens a MasalarPAGE window. Button colours come
 * from a six-entry palette in list order.
 */
using ObroBex.BLL;
using ObroBex.DAL.Models;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;

namespace ObroBex.Wpf.Restorant
{
    public partial class BolgelerPAGE : Window
    {
        public BolgelerPAGE()
        {
            // InitializeComponent has to run before BolgeleriDoldur, because BolgePanel is created
            // when the XAML loads and the buttons are added to it.
            InitializeComponent();
            BolgeleriDoldur(); // Veritabanından alıp kodla buton üret
        }

        // --- Bölgelerin veritabanından gelip buton olarak eklenmesi ---
        private void BolgeleriDoldur()
        {
            // Veritabanından bölgeleri al
            var bolgeler = new BolgeRepository().GetAll();

            // Geçici renk paleti (butona renk vermek için)
            Brush[] palet = {
                new SolidColorBrush((Color)ColorConverter.ConvertFromString("#3498db")),
                new SolidColorBrush((Color)ColorConverter.ConvertFromString("#2ecc71")),
                new SolidColorBrush((Color)ColorConverter.ConvertFromString("#9b59b6")),
                new SolidColorBrush((Color)ColorConverter.ConvertFromString("#e74c3c")),
                new SolidColorBrush((Color)ColorConverter.ConvertFromString("#1abc9c")),
                new SolidColorBrush((Color)ColorConverter.ConvertFromString("#f1c40f"))
            };

            // index counts the buttons made so far, and index % palet.Length cycles through the
            // colours. For example, the seventh region has index 6, and 6 % 6 = 0, so it gets the
            // first colour again.
            int index = 0;

            // When GetAll returns no regions, no buttons are added and the panel keeps only what
            // the XAML defines.
            foreach (DP_BOLGE b in bolgeler)
            {
                // Bölge bilgileri
                int id = b.ID;
                string name = b.NAME;

                // --- Yeni Buton Oluştur ---
                var btn = new Button
                {
                    Content = name, // Bölge adı
                    Tag = id, // Bölge ID tutuluyor
                    Width = 200,
                    Height = 150,
                    Margin = new Thickness(15),
                    FontSize = 22,
                    FontWeight = FontWeights.Bold,
                    Background = palet[index % palet.Length], // Sıralı renk ver
                    Foreground = Brushes.White
                };

                // All buttons share this handler, which tells them apart only through sender.
                btn.Click += BolgeBtn_Click;
                var menu = new ContextMenu();
                btn.ContextMenu = menu;

                // Butonu panele ekle
                BolgePanel.Children.Add(btn);

                index++; // sıradaki renk için artır
            }
        }

        // --- Bölge Butonuna Tıklanınca ---
        private void BolgeBtn_Click(object sender, RoutedEventArgs e)
        {
            var btn = (Button)sender;
            // Tag was set to a boxed int above, so this unboxing cast succeeds for these buttons.
            // Any other Tag type would throw InvalidCastException.
            int bolgeID = (int)btn.Tag;
            string bolgeAdi = btn.Content.ToString();

            // Each click creates and shows a new window that does not block this one, so repeated
            // clicks open several.
            MasalarPAGE masalar = new MasalarPAGE();
            masalar.Show();
        }

        private void BolgeListView_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {

        }

        private void SecBtn_Click(object sender, RoutedEventArgs e)
        {

        }

        private void YeniBtn_Click(object sender, RoutedEventArgs e)
        {

        }

        private void SilBtn_Click(object sender, RoutedEventArgs e)
        {

        }
    }
}
