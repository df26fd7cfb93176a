/*
 * Main shell window that shows the signed-in user's name, initials or photo and role, opens pages
 * as tabs in a DevExpress tab control, and hides menu buttons according to a per-user setting
 * string. When the ERP_OTO_SENKRON setting is true, the constructor also starts a background loop
 * that runs the OperasyonERP send operations about once a minute. StartPeriodicJob,
 * RunPeriodicJobAsync and StopPeriodicJob share the token source, task and running flag declared
 * below. On load, the window fills the header, opens the start tab, builds the button map and then
 * applies visibility. Each menu click builds a DXTabItem around a tabContent wrapper and hands it
 * to TabEkle, which reuses an open tab with the same derived name.
 */
using DevExpress.Xpf.Core;
using ObroBex.BLL;
using ObroBex.DAL.Dto;
using ObroBex.DAL.Models;
using ObroBex.Wpf.Classes;
using ObroBex.Wpf.Pages;
using ObroBex.Wpf.Properties;
using ObroBex.Wpf.Restorant;
using ObroBex.Wpf.UserControls;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Runtime.InteropServices;
using System.Threading;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Documents;
using System.Windows.Input;
using Application = System.Windows.Application;
using Button = System.Windows.Controls.Button;
using Genel = ObroBex.Wpf.Classes.Genel;
using MessageBox = System.Windows.MessageBox;
using Window = System.Windows.Window;

namespace ObroBex.Wpf
{
    public partial class MainWindow : Window
    {
        /// <summary>
        /// Created by StartPeriodicJob and cancelled, disposed and set to null by StopPeriodicJob;
        /// null means no job is active.
        /// </summary>
        private CancellationTokenSource _cancellationTokenSource;
        /// <summary>
        /// The Task.Run task wrapping the loop, kept so StopPeriodicJob can wait briefly for it to
        /// finish.
        /// </summary>
        private Task _periodicTask;
        /// <summary>
        /// Maps the keys used in the user's MENULER string to menu buttons; it is filled by
        /// InitializeMenuButtons and read by SetMenuVisibility.
        /// </summary>
        private Dictionary<string, Button> _menuButtons;
        /// <summary>
        /// Guards against starting a second loop; it is cleared when the loop ends, when it throws,
        /// and in StopPeriodicJob.
        /// </summary>
        private bool _isRunning = false;

        public MainWindow()
        {
            InitializeComponent();
            var ayar = Genel.AYARLAR;
            // The background job and the Exit hook exist only when automatic sync is enabled, so
            // with the setting off nothing runs in the background.
            if (ayar.ERP_OTO_SENKRON == true)
            {
                StartPeriodicJob();
                Application.Current.Exit += Current_Exit;

            }
        }
        private void StartPeriodicJob()
        {
            // A second call while a loop is active returns at once, so only one loop runs per
            // window.
            if (_isRunning)
                return;

            _isRunning = true;
            _cancellationTokenSource = new CancellationTokenSource();

            _periodicTask = Task.Run(async () =>
            {
                try
                {
                    // The token is read from the field when the task starts, so it belongs to the
                    // source created just above.
                    await RunPeriodicJobAsync(_cancellationTokenSource.Token);
                }
                catch (Exception ex)
                {
                    // Any exception escaping the loop clears the flag first, so the
                    // StartPeriodicJob call made on the UI thread passes its guard and creates a
                    // new token source and task.
                    _isRunning = false;
                    // Ana thread'e marshal edilmesi gereken işlem
                    this.Dispatcher.Invoke(() =>
                    {
                        // Service restart mantığı
                        StartPeriodicJob();
                    });
                }
            });
        }

        private async Task ExecuteJobSafelyAsync(CancellationToken token)
        {
            // Background thread'de çalıştır
            await Task.Run(() =>
            {
                // Process priority düşük olsun
                using (var currentProcess = System.Diagnostics.Process.GetCurrentProcess())
                {
                    // This priority change applies to the whole process, so the UI runs at
                    // BelowNormal while the job works. The finally block sets it back to Normal
                    // even if the work throws.
                    currentProcess.PriorityClass = ProcessPriorityClass.BelowNormal;

                    try
                    {
                        PerformJobWork();
                    }
                    finally
                    {
                        currentProcess.PriorityClass = ProcessPriorityClass.Normal;
                    }
                }
            }, token);
        }

        // Gerçek iş mantığı
        private void PerformJobWork()
        {
            // The outer catch swallows any failure from the final step, so the loop never sees an
            // exception from PerformJobWork.
            try
            {
                    try
                    {
                        // FIS_GONDERIM_TURU selects the send operation: 1 calls
                        // FaturalariLogoyaGonder, 2 calls ToptanFisleriLogoyaGonder, and any other
                        // value falls through to FisleriLogoyaGonder.
                        if (Genel.AYARLAR.FIS_GONDERIM_TURU == 1)
                        {
                            new OperasyonERP().FaturalariLogoyaGonder();
                        }
                        else if(Genel.AYARLAR.FIS_GONDERIM_TURU == 2)

                        { 
                            new OperasyonERP().ToptanFisleriLogoyaGonder();
                        }
                        else
                            new OperasyonERP().FisleriLogoyaGonder();
                    }
                    catch (Exception)
                    {

                    }
                    // This runs outside the inner try, so TahsilatlariLogoyaGonder is still
                    // attempted when the first send throws.
                    new OperasyonERP().TahsilatlariLogoyaGonder();
            }
            catch
            {
            }
        }
        private void Current_Exit(object sender, ExitEventArgs e)
        {
            // Subscribed only when automatic sync is on, so the job is also stopped when the
            // application exits and not only when this window closes.
            StopPeriodicJob();
        }

        private void StopPeriodicJob()
        {
            // A null source means the job was never started or was already stopped, so a second
            // call from OnClosed or Exit does nothing.
            if (_cancellationTokenSource != null)
            {
                _cancellationTokenSource.Cancel();
                try
                {
                    // Waits at most 3000 ms for the loop to see the cancellation. Wait throws if
                    // the task ended cancelled or faulted, and that exception is swallowed so
                    // shutdown continues.
                    _periodicTask?.Wait(3000);
                }
                catch { }
                // Disposal happens after the bounded wait, and the fields are then reset so a
                // later StartPeriodicJob starts cleanly.
                _cancellationTokenSource.Dispose();
                _cancellationTokenSource = null;
                _periodicTask = null;
                _isRunning = false;
            }
        }

        protected override void OnClosed(EventArgs e)
        {
            StopPeriodicJob();
            base.OnClosed(e);
        }
        /// <summary>
        /// Waits 5 seconds, then repeats the job on a fixed one-minute period measured from the
        /// start of each cycle.
        /// </summary>
        private async Task RunPeriodicJobAsync(CancellationToken token)
        {
            // İlk çalıştırmadan önce biraz bekle
            await Task.Delay(TimeSpan.FromSeconds(5), token);

            while (!token.IsCancellationRequested)
            {
                // The cycle is timed from its start, so the job's own running time counts toward
                // the one-minute period.
                DateTime cycleStartTime = DateTime.Now;

                // Job failures, including a cancelled Task.Run, are swallowed here so one bad
                // cycle does not end the loop.
                try
                {
                    await ExecuteJobSafelyAsync(token);
                }
                catch (Exception ex)
                {
                }

                // Kalan süreyi hesapla
                TimeSpan cycleElapsedTime = DateTime.Now - cycleStartTime;
                // Example: a job that takes 20 seconds leaves 40 seconds of delay. A job that
                // takes 70 seconds gives a negative remainder, so the delay is skipped and the
                // next cycle starts immediately.
                TimeSpan cycleRemainingTime = TimeSpan.FromMinutes(1) - cycleElapsedTime;

                if (cycleRemainingTime.TotalMilliseconds > 0)
                {
                    try
                    {
                        await Task.Delay(cycleRemainingTime, token);
                    }
                    catch (TaskCanceledException)
                    {
                        // Cancellation during the wait ends the loop directly instead of waiting
                        // for the while condition.
                        break;
                    }
                }
            }

            // Reached only when the loop exits normally, which lets StartPeriodicJob run again
            // later.
            _isRunning = false;
        }


        private void Border_MouseDown(object sender, System.Windows.Input.MouseButtonEventArgs e)
        {
            // Only the left button starts a window drag. DragMove throws if the button is no
            // longer pressed, and that exception is swallowed.
            if (e.ChangedButton == System.Windows.Input.MouseButton.Left)
            {
                try
                {
                    DragMove();
                }
                catch (Exception ex)
                {


                }

            }
        }
        private void Button_Click(object sender, RoutedEventArgs e)
        {
            // The window closes first, which stops the periodic job through OnClosed. The login
            // dialog then blocks this handler until the dialog is closed.
            this.Close();
            LoginScreen login= new LoginScreen();
            login.ShowDialog();
        }

        private void Window_Loaded(object sender, RoutedEventArgs e)
        {
            // Publishes this tab control through Genel, so tabcontrol_TabHiding and other code
            // that uses Genel.TabControl work on this window's tabs.
            Genel.TabControl = tabcontrol;
            var user = Genel.AktifKullanici();
            string fLetter = "";
            // RemoveEmptyEntries skips repeated spaces. For example, "ali  veli" gives the words
            // "ali" and "veli", so the initials become "av", which is shown as "AV".
            var words = user.ADI_SOYADI.Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
            foreach (var item in words)
            {
                fLetter += item.First();
            }
            // A stored profile image is decoded from Base64 and replaces the initials. Without an
            // image, the initials are shown and the image control is hidden.
            if (!string.IsNullOrEmpty(user.PROFIL_IMAGE))
            {
                byte[] array = Convert.FromBase64String(user.PROFIL_IMAGE);
                imageControl.Source = Genel.LoadImage(array);
                txt_kisaltma.Visibility = Visibility.Hidden;

            }
            else
            {
                txt_kisaltma.Text= fLetter.ToUpper();
                imageControl.Visibility = Visibility.Hidden;
            }
            txt_Username.Text = user.ADI_SOYADI.ToUpper();

            txt_yoneticiMi.Text = user.KullaniciYetkiGetir().IsAdmin ? "SİSTEM YÖNETİCİSİ" : "KULLANICI";

            // The start tab is opened before the button map is built, so it is opened even if the
            // user's menu string hides the home button.
            Btn_AnaSayfa_Click(sender,e);

            // Menu butonlarını initialize et
            InitializeMenuButtons();

            // Kullanıcının menü görünürlük bilgilerini yükle
            LoadMenuVisibilityFromDatabase();
        }

        private void Btn_Barkodlama_Click(object sender, RoutedEventArgs e)
        {

            DXTabItem item = new DXTabItem()
            {
                Header = "Ürünler & Barkodlama",
                Content = ContentOlustur(new BarkodlamaPage(false))
            };
            TabEkle(item);

        }

        private Control ContentOlustur(Control control)
        {
            return new tabContent(control);
        }
        void TabEkle(DXTabItem item)
        {
            var bol = true;
            // The tab name is the header with spaces and the characters / _ . ( ) & removed. For
            // example, "Ürünler & Barkodlama" becomes "ÜrünlerBarkodlama", and that name is how an
            // open tab is recognised.
            item.Name = item.Header.ToString().Replace(" ", "").Replace("/", "").Replace("_", "").Replace(".", "").Replace("(", "").Replace(")", "").Replace("&", "");
            // If a tab with the same name is found, it is selected and the new item is discarded,
            // even though its page was already constructed. An empty tab list skips the loop and
            // the item is added.
            foreach (DXTabItem item1 in tabcontrol.Items)
            {
                if (item1.Name == item.Name)
                {
                    bol = false;
                    item1.IsSelected = true;
                    break;
                }
                else
                    bol = true;
            }
            if (bol == true)
            {
                // AllowHide is set to false on every added tab before it is inserted and selected.
                item.AllowHide = DevExpress.Utils.DefaultBoolean.False;
                tabcontrol.Items.Add(item);
                item.IsSelected = true;
            }

        }
        private void Btn_AnaSayfa_Click(object sender, RoutedEventArgs e)
        {
            // Reads the first settings row directly from the repository instead of Genel.AYARLAR.
            // ACILISTA_RAPOR_GOSTER chooses between the Raporlar tab and the Ana Sayfa tab.
            var ayarlar = new AyarlarRepository().GetAll().FirstOrDefault();
            if (ayarlar.ACILISTA_RAPOR_GOSTER == true)
            {
                RaporlarPage raporlar = new RaporlarPage();
                DXTabItem raporlarItem = new DXTabItem()
                {
                    Header = "Raporlar",
                    Content = ContentOlustur(raporlar)
                };
                // The header "Raporlar" differs from "Rapor Sayfası" used by btn_raporlar_Click,
                // so both report tabs can be open at once.
                TabEkle(raporlarItem);
            }
            else
            {
                var home = new AnaSayfaPage();
                DXTabItem item = new DXTabItem()
                {
                    Header = "Ana Sayfa",
                    Content = ContentOlustur(home)
                };
                TabEkle(item);
            }
           
        }

        private void tabcontrol_TabHidden(object sender, DevExpress.Xpf.Core.TabControlTabHiddenEventArgs e)
        {

        }

        private void tabcontrol_TabHiding(object sender, DevExpress.Xpf.Core.TabControlTabHidingEventArgs e)
        {
            // Removes whichever tab is currently selected in the shared tab control.
            var selectedItem = (DXTabItem)Genel.TabControl.SelectedItem;
            Genel.TabControl.Items.Remove(selectedItem);
        }

        private void Btn_Satis_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                // Keeps a single sales window through Genel: the first click creates and shows it
                // without blocking, and later clicks bring the existing one to the front.
                if (Genel.HizliSatisEkraniAcikMi == false)
                {
                    Genel.HizliSatisEkrani = new SatisAnaEkran();
                    Genel.HizliSatisEkrani.Show();
                }
                else
                {
                    Genel.HizliSatisEkrani.Activate();
                }
            }
            catch
            {

            }
        }


        private void Btn_kullanicilar_Click(object sender, RoutedEventArgs e)
        {
            KullaniciTanimlama kullanicilar = new KullaniciTanimlama();
            DXTabItem item = new DXTabItem()
            {
                Header = "Kullanıcılar",
                Content = ContentOlustur(kullanicilar)
            };
            TabEkle(item);
        }

        private void Btn_Saticilar_Click(object sender, RoutedEventArgs e)
        {
            SaticiTanimlama saticiTanimlama = new SaticiTanimlama();
            DXTabItem item = new DXTabItem()
            {
                Header = "Satış Elemanları",
                Content = ContentOlustur(saticiTanimlama)
            };
            TabEkle(item);
        }


        private void Btn_kategori_tanimla_Click(object sender, RoutedEventArgs e)
        {
            var kategoriTanimla = new KategoriTanimlamaPage(false);
            DXTabItem k = new DXTabItem()
            {
                Header = "Kategori Tanımlama",
                Content = ContentOlustur(kategoriTanimla)
            };
            TabEkle(k);
        }
        private void btn_ayarlar_Click(object sender, RoutedEventArgs e)
        {
            AyarlarPage ayarlarPage = new AyarlarPage(true);
            DXTabItem ayarlar = new DXTabItem()
            {
                Header = "Ayarlar",
                Content = ContentOlustur(ayarlarPage)
            };
            TabEkle(ayarlar);
        }

        private void Window_ContentRendered(object sender, EventArgs e)
        {

        }

        private void Btn_Satislar_Click(object sender, RoutedEventArgs e)
        {
            SatislarPage satislarPage= new SatislarPage();
            DXTabItem item = new DXTabItem()
            {
                Header = "Satışlar",
                Content = ContentOlustur(satislarPage)
            };
            TabEkle(item);
        }

        private void Btn_tahsilatlar_Click(object sender, RoutedEventArgs e)
        {
            TahsilatlarPage tahsilatlarPage= new TahsilatlarPage();
            DXTabItem item = new DXTabItem()
            {
                Header = "Tahsilatlar",
                Content = ContentOlustur(tahsilatlarPage)
            };
            TabEkle(item);
        }

        private void Button_Click_1(object sender, RoutedEventArgs e)
        {
            LogsPage logsPage= new LogsPage();
            DXTabItem item = new DXTabItem()
            {
                Header = "Loglar",
                Content = ContentOlustur(logsPage)
            };
            TabEkle(item);
        }

        private void btn_raporlar_Click(object sender, RoutedEventArgs e)
        {
            RaporlarPage raporlar = new RaporlarPage();
            DXTabItem item = new DXTabItem()
            {
                Header = "Rapor Sayfası",
                Content = ContentOlustur(raporlar)
            };
            TabEkle(item);
        }

        private void btn_minimize_Click(object sender, RoutedEventArgs e)
        {
            this.WindowState= WindowState.Minimized;   
        }

        private void btn_close_Click(object sender, RoutedEventArgs e)
        {
            this.Close();
            LoginScreen login = new LoginScreen();
            login.ShowDialog();
        }

        private void Btn_cariler_Click(object sender, RoutedEventArgs e)
        {
            CariKartlariPage cariler = new CariKartlariPage(false,"");
            DXTabItem item = new DXTabItem()
            {
                Header = "Cariler",
                Content = ContentOlustur(cariler)
            };
            TabEkle(item);
        }

        private void btn_Resotrant_Click(object sender, RoutedEventArgs e)
        {

            // The table screen opens as a modal dialog, so the main window waits until it is
            // closed.
            MasalarPAGE masa = new MasalarPAGE();
            masa.ShowDialog();
        }

        private void InitializeMenuButtons()
        {
            // Contains 13 entries. Buttons that are not listed here, or are not named in the
            // user's menu string, keep the visibility set in the window's markup.
            _menuButtons = new Dictionary<string, Button>()
            {
                { "AnaSayfa", Btn_AnaSayfa },
                { "HizliSatis", Btn_Satis },
                { "Fisler", Btn_Satislar },
                { "Cariler", Btn_cariler },
                { "TahsilatOdeme", Btn_tahsilatlar },
                { "UrunlerBarkod", Btn_Barkodlama },
                { "Restoran", btn_Resotrant },
                { "Kategoriler", Btn_kategori_tanimla },
                { "Kullanicilar", Btn_kullanicilar },
                { "SatisElemanlari", Btn_Saticilar },
                { "Kantar", Btn_kantar },
                { "Raporlar", btn_raporlar },
                { "Ayarlar", btn_ayarlar }
            };
        }

        private void LoadMenuVisibilityFromDatabase()
        {
            try
            {
                var kullanici = Genel.DP_KULLANICI;
                // A null or empty MENULER value leaves every button as it is. A failure shows an
                // error message instead of stopping the load.
                if (!string.IsNullOrEmpty(kullanici.MENULER))
                {
                    SetMenuVisibility(kullanici.MENULER);
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show("Menü görünürlük ayarları yüklenirken hata oluştu: " + ex.Message, "Hata", MessageBoxButton.OK, MessageBoxImage.Error);
            }
        }

        private void SetMenuVisibility(string menuVisibilityConfig)
        {
            // The expected format is comma-separated "Key=Value" pairs. For example, "Cariler=0,
            // Raporlar=1" collapses Btn_cariler and shows btn_raporlar.
            var menuItems = menuVisibilityConfig.Split(',');
            foreach (var menuItem in menuItems)
            {
                var parts = menuItem.Trim().Split('=');
                // Entries without exactly one '=' are skipped, and keys not in the map are
                // ignored. Any value other than "1" hides the button.
                if (parts.Length == 2)
                {
                    string menuKey = parts[0].Trim();
                    bool isVisible = parts[1].Trim() == "1";
                    if (_menuButtons.ContainsKey(menuKey))
                    {
                        // Collapsed removes the button from the layout, so the remaining menu
                        // items close the gap.
                        _menuButtons[menuKey].Visibility = isVisible ? Visibility.Visible : Visibility.Collapsed;
                    }
                }
            }
        }

        private void Btn_kantar_Click(object sender, RoutedEventArgs e)
        {
            // Each click opens a new, non-modal scale window, so repeated clicks open several
            // windows.
            kantarTest kantar = new kantarTest();
            kantar.Show();
        }
    }
}
