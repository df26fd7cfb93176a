using ObroBex.Wpf.Classes;
using ObroBex.Wpf.UserControls;
using System;
using System.Collections.Concurrent;
using System.IO.Ports;
using System.Linq;
using System.Windows;
using System.Windows.Input;

namespace ObroBex.Wpf
{
    /// <summary>
    /// Host window of the quick sale (MainWindow "Hızlı Satış"). It holds one or more open sales ("ara satış"), each an
    /// AraSatisAlisEkrani with its own EkranButton; one is shown at a time. The sales share this window's status lines,
    /// the scale's serial port and the info-slip switch (bilgiFisiAktif, 1 = on) they read when they close a sale.
    /// </summary>
    public partial class SatisAnaEkran : Window
    {
        /// <summary>One open sale: its button and its sales screen.</summary>
        public class Ekran
        {
            public EkranButton EkranButonu { get; set; }
            public AraSatisAlisEkrani AraSatisEkrani { get; set; }
        }

        /// <summary>1 when sales are closed with an info slip (e-invoice/e-archive) on the fiscal register, else 0.</summary>
        public int bilgiFisiAktif;

        private readonly SerialPort seriport = new SerialPort();
        private int ekranSayaci;

        public SatisAnaEkran()
        {
            InitializeComponent();
            // The switch starts as the settings have it (DP_AYARLAR.BILGI_FISI_AKTIF, "Bilgi Fişi Aktif").
            chk_bilgi_fisi.IsChecked = Genel.AYARLAR.BILGI_FISI_AKTIF == true;
        }

        private void Window_Loaded(object sender, RoutedEventArgs e)
        {
            Genel.HizliSatisEkraniAcikMi = true;
            YeniEkranAc();
        }

        private void btn_yeni_arasatis_Click(object sender, RoutedEventArgs e)
        {
            YeniEkranAc();
        }

        /// <summary>Opens a new sale and shows it ("Yeni Ara Satış", a sale's "Ara Satış", the restaurant's "Ara Satış").</summary>
        public void YeniEkranAc()
        {
            ekranSayaci++;
            var ekran = new Ekran
            {
                EkranButonu = new EkranButton { Adi = "SATIŞ " + ekranSayaci, Margin = new Thickness(2) },
                AraSatisEkrani = new AraSatisAlisEkrani(this, lbl_sonsatis, lbl_satis_fiyat, seriport)
            };
            ekran.EkranButonu.MouseLeftButtonUp += (s, a) => EkranGoster(ekran);
            Genel.ekranlar.Add(ekran);
            ekranButonlari.Children.Add(ekran.EkranButonu);
            ekranAlani.Children.Add(ekran.AraSatisEkrani);
            EkranGoster(ekran);
        }

        private void EkranGoster(Ekran ekran)
        {
            foreach (var item in Genel.ekranlar)
            {
                bool aktif = ReferenceEquals(item, ekran);
                item.EkranButonu.IsAktif = aktif;
                item.AraSatisEkrani.Visibility = aktif ? Visibility.Visible : Visibility.Collapsed;
            }
        }

        /// <summary>
        /// Closes the sale that is shown now (the sales screen's "Ara Satış Kapat"); the window closes with its last sale.
        /// </summary>
        public void Btn_arasatis_kapat_my_Click(object sender, EventArgs e)
        {
            var aktif = Genel.ekranlar.FirstOrDefault(a => a.EkranButonu.IsAktif);
            if (aktif == null) return;
            EkranKaldir(aktif);
            var kalan = Genel.ekranlar.FirstOrDefault();
            if (kalan == null)
                Close();
            else
                EkranGoster(kalan);
        }

        private void EkranKaldir(Ekran ekran)
        {
            ekranButonlari.Children.Remove(ekran.EkranButonu);
            ekranAlani.Children.Remove(ekran.AraSatisEkrani);
            // ConcurrentBag has no Remove: the bag is rebuilt without this sale.
            Genel.ekranlar = new ConcurrentBag<Ekran>(Genel.ekranlar.Where(a => !ReferenceEquals(a, ekran)));
        }

        private void chk_bilgi_fisi_Changed(object sender, RoutedEventArgs e)
        {
            bilgiFisiAktif = chk_bilgi_fisi.IsChecked == true ? 1 : 0;
        }

        private void btn_kapat_Click(object sender, RoutedEventArgs e)
        {
            Close();
        }

        private void Window_Closed(object sender, EventArgs e)
        {
            foreach (var ekran in Genel.ekranlar.ToList()) EkranKaldir(ekran);
            try { if (seriport.IsOpen) seriport.Close(); } catch (Exception) { }
            Genel.HizliSatisEkraniAcikMi = false;
            Genel.HizliSatisEkrani = null;
        }
    }
}
