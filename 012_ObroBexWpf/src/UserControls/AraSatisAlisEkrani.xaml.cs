/*
 * A WPF point-of-sale screen that keeps a basket of SepetItem entries, a selected basket item, a
 * selected account (SeciliVeresiye), a return mode and a price tariff, and shows or hides its
 * buttons to match each of these through property setters. The constructor starts a background
 * license check, reads settings to choose the visible buttons, binds function keys to payment and
 * tariff handlers, and configures and opens the scale serial port. It sets the starting tariff and
 * registers Loaded handlers that call DataDoldur after a short delay and start a timer that
 * refreshes PLU prices. DataDoldur loads the default account and the products in parallel, builds
 * the grid, and then assigns the default account, which runs the SeciliVeresiye setter logic.
 */
using System;
using System.Collections.Generic;
using System.IO.Ports;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Threading;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Threading;
using Inpos;
using ObroBex.Wpf.Classes;
using ObroBex.BLL;
using ObroBex.DAL.Models;
using ObroBex.DAL.Dto;
using ObroBex.DAL;
using ObroBex.Report;


namespace ObroBex.Wpf.UserControls
{
    /// <summary>
    /// Interaction logic for AraSatisAlisEkrani.xaml
    /// </summary>
    public partial class AraSatisAlisEkrani : UserControl
    {
        /// <summary>
        /// Captured in the constructor from the thread that builds the control, which is normally
        /// the UI thread.
        /// </summary>
        private readonly SynchronizationContext synchronizationContext;

        readonly SatisAnaEkran _anaEkran;
        SerialPort serial1;
        SepetItem secilisepet;

        public ObroBex.Report.SepetdekiUrunlerFisiReport SonYazdirilanFis { get; set; }
        /// <summary>
        /// Keeps at most one basket item flagged through IsSecilimi, and switches between the
        /// selected-item button strip and the normal buttons.
        /// </summary>
        public SepetItem SeciliSepetItem
        {
            get
            {
                return secilisepet;
            }
            set
            {
               
                // On null the old item is unflagged and the normal buttons come back; setting null
                // when nothing is selected only toggles the panels.
                if (value is null)
                {
                    if (secilisepet != null)
                    {
                        secilisepet.IsSecilimi = false;
                    }
                    stack_sepet_secili_button.Visibility = Visibility.Collapsed;
                    stack_normal_butonlar.Visibility = Visibility.Visible;
                    secilisepet = value;
                    
                }
                else
                {
                    // The old item is unflagged before the new one is stored, so when the same
                    // item is set again it ends up flagged.
                    if (secilisepet != null)
                    {
                        secilisepet.IsSecilimi = false;
                    }
                    secilisepet = value;
                    secilisepet.IsSecilimi = true;
                    
                    // The item's Tag must hold a DPV_STOKLAR; a direct cast throws if it holds
                    // anything else.
                    var stok = (DPV_STOKLAR)secilisepet.Tag;
                    // Only a stock whose PLU is "2" shows the scale button for the selected item.
                    if(stok.PLU == "2")
                    {
                        btn_sepet_urun_terazi.Visibility = Visibility.Visible;
                    }
                    else
                    {
                        btn_sepet_urun_terazi.Visibility=Visibility.Collapsed;
                    }
                    
                    stack_sepet_secili_button.Visibility = Visibility.Visible;
                    stack_normal_butonlar.Visibility = Visibility.Collapsed;
                }

            }
        }

        private DPV_CARILER seciliveresiye;
        public DPV_CARILER SeciliVeresiye
        {
            get
            {
                return seciliveresiye;
            }
            // A null value falls back to Genel.ONTANIMLICARI, so this setter always works on a
            // non-null account unless that default is itself null. DataDoldur only assigns the
            // default when it is non-null.
            set
            {
                seciliveresiye = value;
                if (seciliveresiye == null)
                {
                    seciliveresiye = Genel.ONTANIMLICARI;
                }

                // Accounts are matched by LOGICALREF, so a different instance of the default
                // account still counts as the default.
                if (seciliveresiye.LOGICALREF == Genel.ONTANIMLICARI.LOGICALREF)
                {
                    lbl_veresiye.Text = seciliveresiye.DEFINITION_.ToSubString(20);
                    btn_veresiye_iptal.Visibility = Visibility.Hidden;
                    btn_veresiye.IsEnabled = true;
                    border_veresiye.Background = Brushes.LightSalmon;
                    btn_nakit_satis_yap.Visibility = Visibility.Visible;
                    btn_POS_satis_yap.Visibility = Visibility.Visible;
                    btn_parcali_odeme.Visibility = Visibility.Visible;
                }
                else
                {
                    // The cash, POS and split-payment buttons are hidden for a non-default account
                    // only when SATIS_ODEMETURU_AKTIF is true; null counts as false.
                    if (Genel.AYARLAR.SATIS_ODEMETURU_AKTIF ?? false)
                    {
                        btn_nakit_satis_yap.Visibility = Visibility.Collapsed;
                        btn_POS_satis_yap.Visibility = Visibility.Collapsed;
                        btn_parcali_odeme.Visibility = Visibility.Collapsed;
                    }
                    // When LIMITKONTROL is 3, the label shows only the account name followed by "
                    // <> ", with no limit figures.
                    lbl_veresiye.Text = seciliveresiye.DEFINITION_ +
                                                 " <> " +
                                                 (seciliveresiye.LIMITKONTROL.GetValueOrDefault() == 3
                                                     ? ""
                                                     : "Risk Limiti : " + seciliveresiye.RISKLIMITI.ToPara() +
                                                       " | Bakiye: " + seciliveresiye.BAKIYE.ToPara() + " | Kalan: " +
                                                       (seciliveresiye.RISKLIMITI - seciliveresiye.BAKIYE).ToPara());
                    btn_veresiye.IsEnabled = false;
                    // Remaining limit is RISKLIMITI minus BAKIYE. For example, a limit of 1000 and
                    // a balance of 800 leave 200, so a toplamtutar of 250 paints the border red
                    // and 150 paints it orange.
                    decimal riskLimiti = decimal.Parse(seciliveresiye.RISKLIMITI.ToString());
                    var kalanLimit = riskLimiti - decimal.Parse(seciliveresiye.BAKIYE.ToString());
                    if (toplamtutar > kalanLimit)
                        border_veresiye.Background = Brushes.Red;
                    else
                        border_veresiye.Background = Brushes.Orange;
                    btn_veresiye_iptal.Visibility = Visibility.Visible;

                }


            }
        }
      
        System.Threading.Thread comm1Thread;

        public string IadeFisNo { get; set; }
        string odemeSekli = "";

        public bool Terazi1Sabitmi { get; set; }

        private bool terazi1flag = false;
        DP_AYARLAR ayar = new DP_AYARLAR();
        private bool iadeIslemi;
        private double terazi;
        private DispatcherTimer customerDisplayUpdateTimer;
        private DateTime lastCustomerDisplayCreation = DateTime.MinValue;
        private DispatcherTimer pluFiyatGuncellemeTimer;
        private bool pluFiyatGuncellemeDevamEdiyor = false;

        /// <summary>
        /// True hides the sale-only buttons and relabels the return and cash texts. False restores
        /// them, applying the discount and price-change settings and admin rights, and clears
        /// IadeFisNo.
        /// </summary>
        public bool IadeIslemi
        {
            get
            {
                return iadeIslemi;
            }
            set
            {
                iadeIslemi = value;
                if (iadeIslemi)
                {
                    btn_tahsilat_item.Visibility = Visibility.Collapsed;
                    btn_para_ustu.Visibility = Visibility.Collapsed;
                    btn_son_fis_yazdir.Visibility = Visibility.Collapsed;
                    btn_sepetliste_indirim.Visibility = Visibility.Collapsed;
                    btn_arasatis.Visibility = Visibility.Collapsed;
                    btn_parcali_odeme.Visibility = Visibility.Collapsed;
                    btn_sepet_urun_indirim.Visibility = Visibility.Collapsed;
                    btn_sepet_urun_fiyat_degistir.Visibility = Visibility.Collapsed;
                    btn_urun_fiyat_degistir.Visibility = Visibility.Collapsed;
                    btn_hediye_fisi.Visibility = Visibility.Collapsed;
                    btn_POS_satis_yap.Visibility = Visibility.Collapsed;
                    txt_iade_text.Text = "İADE İPTAL";
                    txt_nakit_Satis.Text = "NAKİT ÖDEME";
                    btn_iade_al_popup.Resources["Background"] = new SolidColorBrush(Colors.LightGreen);
                }
                else
                {
                    btn_tahsilat_item.Visibility = Visibility.Visible;
                    btn_para_ustu.Visibility = Visibility.Visible;
                    // btn_fis_yazdir, btn_sepet_miktar_degistir and btn_sepet_urun_arttir are only
                    // made visible in this branch; the true branch leaves them as they are.
                    btn_fis_yazdir.Visibility = Visibility.Visible;
                    btn_son_fis_yazdir.Visibility = Visibility.Visible;
                    btn_sepetliste_indirim.Visibility = Genel.AYARLAR.SATISTA_INDIRIM_AKTIF.GetValueOrDefault() ? Visibility.Visible : Visibility.Collapsed;
                    btn_arasatis.Visibility = Visibility.Visible;
                    btn_parcali_odeme.Visibility = Visibility.Visible;
                    btn_sepet_urun_indirim.Visibility = Genel.AYARLAR.SATISTA_INDIRIM_AKTIF.GetValueOrDefault() ? Visibility.Visible : Visibility.Collapsed;
                    btn_sepet_urun_fiyat_degistir.Visibility = Genel.AYARLAR.SATISTA_FIYAT_DEGISIM_AKTIF.GetValueOrDefault() ? Visibility.Visible : Visibility.Collapsed;
                    // Admins always see this button; other users see it only when
                    // SATISTA_FIYAT_DEGISIM_AKTIF is true.
                    btn_urun_fiyat_degistir.Visibility = (Extension.KullaniciYetkiGetir(Genel.DP_KULLANICI).IsAdmin || Genel.AYARLAR.SATISTA_FIYAT_DEGISIM_AKTIF.GetValueOrDefault()) ? Visibility.Visible : Visibility.Collapsed;
                    btn_sepet_miktar_degistir.Visibility = Visibility.Visible;
                    btn_hediye_fisi.Visibility = Visibility.Visible;
                    btn_POS_satis_yap.Visibility = Visibility.Visible;
                    btn_sepet_urun_arttir.Visibility = Visibility.Visible;
                    txt_iade_text.Text = "İADE";
                    txt_nakit_Satis.Text = "NAKİT SATIŞ";
                    // The background is replaced through the "Background" resource key, so the
                    // button's template must read that resource for the colour to change.
                    btn_iade_al_popup.Resources["Background"] = new SolidColorBrush(Color.FromRgb(165, 203, 232));
                    IadeFisNo = null;

                }
            }
        }

        public double TeraziValue
        {
            get
            {
                return terazi;
            }
            set
            {
                terazi = value;
            }
        }

        bool fisbasildimi;
        DP_FIS _seciliFis = new DP_FIS();

        #region properties


        string lblParaUstu = "";
        List<DPV_STOKLAR> PLUUrunListesi = new List<DPV_STOKLAR>();
        List<DP_KATEGORI> kategorilistesi = new List<DP_KATEGORI>();
        DateTime previousTime = DateTime.Now;

        public bool odemebutonubasildi;

        string arasatisadi;
        decimal sonodenentutar;
        public List<SepetItem> SepeturunListesi = new List<SepetItem>();
        uint timeout = 6000;
        InposExtError error;

        private TextBlock _lbl_sonsatis
        {
            get;
        }
        private TextBlock lbl_satis_fiyat
        {
            get;
        }

        /// <summary>
        /// The setter also writes the label passed to the constructor, so it must not run before
        /// _lbl_sonsatis is assigned.
        /// </summary>
        public decimal SonOdenenTutar
        {
            get
            {
                return sonodenentutar;
            }
            set
            {
                sonodenentutar = value;
                _lbl_sonsatis.Text = "SON ÖDENEN TUTAR:" + sonodenentutar.ToPara();
            }
        }

        int satisFiyatindex;
        int aktifSeciliBankaId = 0;
        /// <summary>
        /// Setting the tariff also writes Genel.SatisFiyatTarifesi, so other code reading that
        /// value follows this screen.
        /// </summary>
        public int SatisFiyatTarife
        {
            get
            {
                return satisFiyatindex;
            }
            set
            {
                satisFiyatindex = value;
                Genel.SatisFiyatTarifesi = value;

                lbl_satis_fiyat.Text = "Fiyat " + satisFiyatindex.ToString();
                // Maps the index to its key hint: 0 gives CTRL+F9, 1 to 4 give F9 to F12, and any
                // other value falls back to F9. For example, 3 shows "Fiyat 3" and "F11".
                lbl_tarife.Content = satisFiyatindex == 0 ? "CTRL+F9" : (satisFiyatindex == 1 ? "F9" : (satisFiyatindex == 2 ? "F10" : (satisFiyatindex == 3 ? "F11" : (satisFiyatindex == 4 ? "F12" : "F9"))));
            }
        }

        Inpos.InposEcrMultipleSaleItems saleItems = new InposEcrMultipleSaleItems(0);

        #endregion

        /// <summary>
        /// The caller supplies the main screen, two labels it owns and the serial port. The labels
        /// are stored before SatisFiyatTarife is first set, because that setter writes to them.
        /// </summary>
        public AraSatisAlisEkrani(SatisAnaEkran anaEkran, TextBlock lbl_sonsatis, TextBlock _lbl_satis_fiyat, SerialPort seriport)
        {

            InitializeComponent();


            // The license check runs on the thread pool, and its result is handled through
            // Dispatcher.Invoke because message boxes and the popup need the UI thread.
            Task.Run(() =>
            {
                string lisansKkontrol = LisansKontrol.Check(DateTime.Parse(BaseClass.MConfigClass.SonIslemTarihi));
                this.Dispatcher.Invoke(() =>
                {
                    if (lisansKkontrol != null)
                    {

                        MessageBox.Show(lisansKkontrol);
                        // The registration key can be entered (LisansPopup); the check then runs again.
                        new JalmevexPopup(new Popup.LisansPopup(), true) { Baslik = "Lisans" }.ShowDialog();
                        // The check runs again after the popup closes; if it still fails, the
                        // application shuts down with code 110 and the process exits with code 10.
                        if (LisansKontrol.Check(DateTime.Parse(BaseClass.MConfigClass.SonIslemTarihi)) != null)
                        {
                            System.Windows.Application.Current.Shutdown(110);
                            Environment.Exit(10);
                        }
                    }
                });


            });

            SepeturunListesi = new List<SepetItem>();
            serial1 = seriport;
            _anaEkran = anaEkran;
            _lbl_sonsatis = lbl_sonsatis;
            lbl_satis_fiyat = _lbl_satis_fiyat;
            CheckCariAndLoadKategoriler();
            stack_sepet_secili_button.Visibility = Visibility.Collapsed;

            // Read here rather than in a field initializer, so it holds the context of the thread
            // running the constructor.
            synchronizationContext = SynchronizationContext.Current;
            loadwatertext();
            btn_veresiye.Visibility = Genel.AYARLAR.VERESIYE_SATIS.GetValueOrDefault() ? Visibility.Visible : Visibility.Collapsed;
            btn_veresiye_satis_yap.Visibility = Genel.AYARLAR.VERESIYE_SATIS.GetValueOrDefault() ? Visibility.Visible : Visibility.Collapsed;
            btn_sepetliste_indirim.Visibility = Genel.AYARLAR.SATISTA_INDIRIM_AKTIF.GetValueOrDefault() ? Visibility.Visible : Visibility.Collapsed;
            btn_sepet_urun_indirim.Visibility = Genel.AYARLAR.SATISTA_INDIRIM_AKTIF.GetValueOrDefault() ? Visibility.Visible : Visibility.Collapsed;
            btn_sepet_urun_fiyat_degistir.Visibility = Genel.AYARLAR.SATISTA_FIYAT_DEGISIM_AKTIF.GetValueOrDefault() ? Visibility.Visible : Visibility.Collapsed;
            btn_sepet_urun_terazi.Visibility = Genel.TerminalAyar.TERAZI_AKTIF.GetValueOrDefault() ? Visibility.Visible : Visibility.Collapsed;
            btn_iade_al_item.Visibility = Genel.AYARLAR.KASIYER_AIDE_ALABILSIN.GetValueOrDefault() ? Visibility.Visible : Visibility.Collapsed;
            btn_KlavyeGoster.Visibility = Genel.AYARLAR.SATIS_EKRANINDA_KLAVYE.GetValueOrDefault() ? Visibility.Visible : Visibility.Hidden;
            txtblockFiyatDegistir.Text = Genel.AYARLAR.BAGIMSIZ_KULLANIM.GetValueOrDefault() ? "ETİKET YAZDIR" : "FİYAT DEĞİŞTİR";

            // Non-admin users get the price-change buttons from SATISTA_FIYAT_DEGISIM_AKTIF and
            // the counting button from KASIYER_SAYIM_AKTIF; for admins these stay as set above.
            var yetkiler = Extension.KullaniciYetkiGetir(Genel.DP_KULLANICI);
            if (!yetkiler.IsAdmin)
            {
                btn_sepet_urun_fiyat_degistir.Visibility = Genel.AYARLAR.SATISTA_FIYAT_DEGISIM_AKTIF.GetValueOrDefault() ? Visibility.Visible : Visibility.Collapsed;
                btn_urun_fiyat_degistir.Visibility = Genel.AYARLAR.SATISTA_FIYAT_DEGISIM_AKTIF.GetValueOrDefault() ? Visibility.Visible : Visibility.Collapsed;
                btn_Sayim.Visibility = Genel.AYARLAR.KASIYER_SAYIM_AKTIF.GetValueOrDefault() ? Visibility.Visible : Visibility.Collapsed;
            }

            // The key bindings come from HotKeyPressList(true) and are added to this control's
            // CommandBindings, so they fire only while focus is inside it. F1 to F4 call the same
            // handlers as the cash, POS, split and account payment buttons.
            HotKeyPress hotKey = new HotKeyPress();
            CommandBindings.AddRange(hotKey.HotKeyPressList(true));
            hotKey.ESC_Press += Press_ESC_Press;
            hotKey.F1_Press += btn_nakit_satis_yap_my_Click;
            hotKey.F2_Press += btn_POS_satis_yap_my_Click;
            hotKey.F3_Press += btn_parcali_odeme_my_Click;
            hotKey.F4_Press += btn_veresiye_satis_yap_my_Click;
            hotKey.F6_Press += Press_F6_Press;
            hotKey.F9_Press += Press_F9_Press;
            hotKey.F10_Press += Key_F10_Press;
            hotKey.F11_Press += Key_F11_Press;
            hotKey.F12_Press += Key_F12_Press;
            hotKey.Ctrl_F9_Press += Press_Ctrl_F9_Press;

            Terazi1Sabitmi = false;

            // Loaded can fire more than once when the control re-enters the visual tree, and each
            // time the data is reloaded after a 500 ms wait.
            this.Loaded += async (s, e) =>
            {
                await Task.Delay(500);
                await DataDoldur();
            };

            if (Genel.TerminalAyar != null && Genel.TerminalAyar.TERAZI_AKTIF == false)
            {
                terazi_item.Visibility = Visibility.Collapsed;
                barkodBorder.CornerRadius = new CornerRadius(0, 10, 10, 0);
            }
            // The port is configured only when it is not already open, so a port the caller has
            // already opened keeps its existing settings.
            if (Genel.TerminalAyar != null && !string.IsNullOrEmpty(Genel.TerminalAyar.TERAZI_PORT))
            {
                if (!serial1.IsOpen)
                {

                    if (Genel.TerminalAyar?.TERAZI_AKTIF == true)
                    {
                        // This sleep runs on the constructing thread, so the screen is blocked for
                        // 2.5 seconds when the scale is active.
                        System.Threading.Thread.Sleep(2500);
                    }
                    serial1.PortName = Genel.TerminalAyar.TERAZI_PORT.ToString();
                    // The line is set to 9600 baud, 8 data bits, no parity and one stop bit. The
                    // TEM_EGE_TB model uses no handshake; every other model uses RTS.
                    serial1.BaudRate = 9600;
                    if (Genel.TerminalAyar != null && Genel.TerminalAyar.TERAZI_MODEL == "TEM_EGE_TB")
                        serial1.Handshake = Handshake.None;
                    else
                        serial1.Handshake = Handshake.RequestToSend;
                    serial1.Parity = Parity.None;
                    serial1.DataBits = 8;
                    serial1.StopBits = StopBits.One;
                }
                try
                {
                    if (!serial1.IsOpen)
                    {
                        serial1.Open();
                    }
                    // ReadIn is subscribed whenever the port is open at this point, including a
                    // port the caller had already opened.
                    if (serial1.IsOpen)
                    {
                        serial1.DataReceived += new SerialDataReceivedEventHandler(ReadIn);
                    }
                }
                catch (Exception)
                {
                    // When opening fails, the user is told which port failed and the screen
                    // carries on without the scale.
                    JalmevexMessageBox.Alert(Genel.TerminalAyar.TERAZI_PORT + " Port AÇILAMADI");
                    terazi1flag = false;
                }
            }



            if (Genel.AYARLAR.ONDEGER_SATIS_FIYAT != null)
            {
                // The cast throws if the setting does not fit in an int; a null setting shows an
                // alert and falls back to tariff 1.
                SatisFiyatTarife = (int)Genel.AYARLAR.ONDEGER_SATIS_FIYAT;
            }
            else
            {
                JalmevexMessageBox.Alert("Lütfen Tanımlar Ekranından Ön Tanımlı Fiyat Seçiniz");
                SatisFiyatTarife = 1;
            }

            // Compares a nullable bool with false, so a null BAGIMSIZ_KULLANIM leaves the ERP send
            // button visible.
            if (Genel.AYARLAR.BAGIMSIZ_KULLANIM == false)
                btn_erp_satislari_gonder.Visibility = Visibility.Collapsed;


            this.MouseMove += AraSatis_MouseMove;

            this.Loaded += AraSatis_Loaded;

            // The customer display is set up on Loaded only when MUSTERI_EKRANI_AKTIF is true;
            // null counts as false.
            if (Genel.AYARLAR.MUSTERI_EKRANI_AKTIF.HasValue && Genel.AYARLAR.MUSTERI_EKRANI_AKTIF.Value)
            {
                this.Loaded += (s, e) => InitializeCustomerDisplay();
            }

            // Customer Display update timer'ı oluştur
            customerDisplayUpdateTimer = new DispatcherTimer();
            customerDisplayUpdateTimer.Interval = TimeSpan.FromMilliseconds(500); // 500ms içinde gelen tüm güncellemeleri bekle
            // Each tick stops the timer before updating, so one start yields a single update after
            // 500 ms. Restarting it within that time pushes the update back and merges bursts of
            // changes.
            customerDisplayUpdateTimer.Tick += (s, e) =>
            {
                customerDisplayUpdateTimer.Stop();
                UpdateCustomerDisplayImmediate();
            };

            pluFiyatGuncellemeTimer = new DispatcherTimer();
            pluFiyatGuncellemeTimer.Interval = PLU_FIYAT_GUNCELLEME_INTERVAL;
            // The tick handler is an async lambda, so an exception from PluFiyatlariGuncelleAsync
            // surfaces on the dispatcher rather than being returned to a caller.
            pluFiyatGuncellemeTimer.Tick += async (s, e) =>
            {
                await PluFiyatlariGuncelleAsync();
            };
            
            // The price timer runs only while the control is loaded: it starts on Loaded and stops
            // on Unloaded.
            this.Loaded += (s, e) =>
            {
                pluFiyatGuncellemeTimer.Start();
            };
            
            this.Unloaded += (s, e) =>
            {
                pluFiyatGuncellemeTimer.Stop();
            };

        }

        /// <summary>
        /// Closes Genel.PosSatisSonlandirPopup, and any exception is swallowed, such as when no
        /// popup is set or it is already closed.
        /// </summary>
        private void Press_F6_Press(object sender, ExecutedRoutedEventArgs e)
        {
            try
            {
                Genel.PosSatisSonlandirPopup.Close();
            }
            catch
            {
            }
        }

        /// <summary>
        /// The loading panel is closed in finally, so it disappears even when a load throws. The
        /// exception still reaches the caller, which is the async Loaded handler.
        /// </summary>
        public async Task DataDoldur()
        {
            Genel.LoadingPanelOpen();
            try
            {
                // Her iki veri kaynağını paralel yükle
                var tasks = new List<Task>
                {
                    LoadCariAsync(),
                    LoadUrunlerAsync()
                };

                // Both loads must finish before the grid is built; if either one fails, WhenAll
                // rethrows and the grid step is skipped.
                await Task.WhenAll(tasks);

                // Grid'i initialize et
                await System.Windows.Application.Current.Dispatcher.InvokeAsync(() =>
                {
                    InitializeGrid();

                    // A null default account, which LoadCariAsync produces when no record matches
                    // ONDEGER_CARI_ID, is reported here instead of being passed to the setter.
                    if (Genel.ONTANIMLICARI == null)
                    {
                        JalmevexMessageBox.Alert("Ön Tanımlı Cari Bulunamadı");
                    }
                    else
                    {
                        SeciliVeresiye = Genel.ONTANIMLICARI;
                    }
                });
            }
            finally
            {
                Genel.LoadingPanelClose();
            }
        }

        /// <summary>
        /// Runs the repository query on the thread pool and stores the first account whose
        /// LOGICALREF equals ONDEGER_CARI_ID in Genel.ONTANIMLICARI, or null when none matches.
        /// </summary>
        private async Task LoadCariAsync()
        {
            await Task.Run(() =>
            {
                Genel.ONTANIMLICARI = new CarilerViewRepository()
                    .FirstOrDefault(a => a.LOGICALREF == Genel.AYARLAR.ONDEGER_CARI_ID);
            });
        }
    }
}
