using ObroBex.BLL;
using ObroBex.DAL.Enums;
using ObroBex.DAL.Models;
using ObroBex.Wpf.Classes;
using System;
using System.Linq;
using System.Windows;
using System.Windows.Input;

namespace ObroBex.Wpf
{
    /// <summary>
    /// Sign-in: lists the active users of DP_KULLANICI, checks the password the way the program stores it
    /// (DP_KULLANICI.SIFRE) and logs the attempt (LogIslemTuru.LoginBasarili / LoginBasarisiz), then sets the current
    /// user and the settings (Genel.DP_KULLANICI, Genel.AYARLAR, Genel.ONTANIMLICARI) and opens MainWindow. Closing it
    /// without signing in ends the program.
    /// </summary>
    public partial class LoginScreen : Window
    {
        private bool girisYapildi;

        public LoginScreen()
        {
            InitializeComponent();
            Closed += LoginScreen_Closed;
        }

        private void Window_Loaded(object sender, RoutedEventArgs e)
        {
            try
            {
                cmb_kullanici.ItemsSource = new KullanicilarRepository().GetAll(a => a.DURUM == true).OrderBy(a => a.ADI_SOYADI).ToList();
                if (cmb_kullanici.Items.Count > 0) cmb_kullanici.SelectedIndex = 0;
                txt_sifre.Focus();
            }
            catch (Exception ex)
            {
                lbl_mesaj.Text = "Kullanıcılar okunamadı: " + ex.Message;
            }
        }

        private void txt_sifre_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.Key == Key.Enter) btn_giris_Click(sender, e);
        }

        private void btn_giris_Click(object sender, RoutedEventArgs e)
        {
            var kullanici = cmb_kullanici.SelectedItem as DP_KULLANICI;
            if (kullanici == null)
            {
                lbl_mesaj.Text = "Kullanıcı seçiniz.";
                return;
            }
            if ((kullanici.SIFRE ?? "") != txt_sifre.Password)
            {
                new OperasyonManager().Log_Olustur(LogIslemTuru.LoginBasarisiz, kullanici.KULLANICI_ADI, kullanici.ADI_SOYADI);
                lbl_mesaj.Text = "Hatalı şifre.";
                txt_sifre.Clear();
                txt_sifre.Focus();
                return;
            }

            var ayarlar = new AyarlarRepository().GetAll().FirstOrDefault();
            if (ayarlar == null)
            {
                lbl_mesaj.Text = "Ayarlar (DP_AYARLAR) bulunamadı.";
                return;
            }

            new OperasyonManager().Log_Olustur(LogIslemTuru.LoginBasarili, kullanici.KULLANICI_ADI, kullanici.ADI_SOYADI);
            Genel.DP_KULLANICI = kullanici;
            Genel.AYARLAR = ayarlar;
            Genel.ONTANIMLICARI = new CarilerViewRepository().FirstOrDefault(a => a.LOGICALREF == ayarlar.ONDEGER_CARI_ID);

            Genel.MainWindow = new MainWindow();
            Application.Current.MainWindow = Genel.MainWindow;
            Genel.MainWindow.Show();
            girisYapildi = true;
            Close();
        }

        private void btn_cikis_Click(object sender, RoutedEventArgs e)
        {
            Close();
        }

        private void LoginScreen_Closed(object sender, EventArgs e)
        {
            // The program ends when the sign-in window closes without a sign-in (App.xaml: OnExplicitShutdown).
            if (!girisYapildi) Application.Current.Shutdown();
        }
    }
}
