/*
 * A WPF window that takes the order for one restaurant table. The constructor checks the licence
 * on a background task, stores the table and region, sets button visibility from the global
 * settings, binds the function keys and opens the scale's serial port. When the window loads,
 * DataDoldur loads customers and products in parallel, refills the basket from the table's open
 * order and then builds the grid on the UI thread. While stored order lines are turned back into
 * basket items, _suspendSiparisSync stays true and is cleared once loading ends. SeciliSepetItem,
 * SeciliVeresiye and IadeIslemi each switch groups of buttons whenever they are assigned.
 */
namespace ObroBex.Wpf.Popup
{
    using DevExpress.Utils;
    using DevExpress.XtraReports.UI;
    using FontAwesome.Sharp;
    using System;
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.Dynamic;
    using System.IO.Ports;
    using System.Linq;
    using System.Threading;
    using System.Threading.Tasks;
    using System.Windows;
    using System.Windows.Controls;
    using System.Windows.Controls.Primitives;
    using System.Windows.Documents;
    using System.Windows.Input;
    using System.Windows.Media;
    using ObroBex.BLL;
    using ObroBex.DAL.Dto;
    using ObroBex.DAL.Models;
    using ObroBex.Report;
    using ObroBex.Wpf.Classes;
    using ObroBex.Wpf.UserControls;
    using Microsoft.Extensions.DependencyInjection;
    using Microsoft.Win32;
    using static ObroBex.Wpf.Classes.HotKeyPress;

    using System.Windows.Threading;
    using Newtonsoft.Json;

    /// <summary>
    /// Interaction logic for RestorantSiparisEkrani.xaml
    /// </summary>
    public partial class RestorantSiparisEkrani : Window
    {
        /// <summary>
        /// Person count from the constructor, kept as text.
        /// </summary>
        private string gelenKisiSayisi;

        /// <summary>
        /// Captured in the constructor, so it holds the context of the thread that built the
        /// window.
        /// </summary>
        private readonly SynchronizationContext synchronizationContext;
        /// <summary>
        /// _masaID is the key that LoadAktifSiparisAsync uses to find the table's open order
        /// (VARLIKID), and kisiSayisi is only stored as text.
        /// </summary>
        public RestorantSiparisEkrani(int _masaID, int _bolgeID, string _masaAdi, string _bolgeAdi, int kisiSayisi)
        {
            this.InitializeComponent();

            gelenKisiSayisi = kisiSayisi.ToString();


            // The licence check runs off the UI thread, but the message and popup must go through
            // Dispatcher.Invoke. If DateTime.Parse throws, the exception stays inside this task
            // and never reaches the constructor.
            Task.Run(() =>
            {
                var lisansKkontrol = LisansKontrol.Check(DateTime.Parse(BaseClass.MConfigClass.SonIslemTarihi));
                this.Dispatcher.Invoke(() =>
                {

                    if (lisansKkontrol != null)
                    {
                        MessageBox.Show(lisansKkontrol);
                        // The registration key can be entered (LisansPopup); the check then runs again.
                        new JalmevexPopup(new LisansPopup(), true) { Baslik = "Lisans" }.ShowDialog();
                        // The check runs again after the licence dialog closes. If it still fails,
                        // the application shuts down and the process is then ended with
                        // Environment.Exit.
                        if (LisansKontrol.Check(DateTime.Parse(BaseClass.MConfigClass.SonIslemTarihi)) != null)
                        {
                            Application.Current.Shutdown(110);
                            Environment.Exit(10);
                        }
                    }
                });
            });

            // The basket list is created before any loading step can add items to it.
            SepeturunListesi = new List<SepetItemRestoran>();
            this._masaID = _masaID;
            this._bolgeID = _bolgeID;
            this._masaAdi = _masaAdi;
            this._bolgeAdi = _bolgeAdi;
            this.CheckCariAndLoadKategoriler();


            // Item-specific buttons stay hidden until the SeciliSepetItem setter shows them for a
            // selected item.
            stack_sepet_secili_button.Visibility = Visibility.Collapsed;

            synchronizationContext = SynchronizationContext.Current;

            loadwatertext();


            // Each "== true" comparison counts an unset (null) setting as off.
            btn_veresiye.Visibility = Genel.AYARLAR.VERESIYE_SATIS == true ? Visibility.Visible : Visibility.Collapsed;
            btn_sepetliste_indirim.Visibility = Genel.AYARLAR.SATISTA_INDIRIM_AKTIF == true ? Visibility.Visible : Visibility.Collapsed;
            btn_sepet_urun_indirim.Visibility = Genel.AYARLAR.SATISTA_INDIRIM_AKTIF == true ? Visibility.Visible : Visibility.Collapsed;
            btn_sepet_urun_fiyat_degistir.Visibility = Genel.AYARLAR.SATISTA_FIYAT_DEGISIM_AKTIF == true ? Visibility.Visible : Visibility.Collapsed;
            btn_sepet_urun_terazi.Visibility = Genel.TerminalAyar?.TERAZI_AKTIF == true ? Visibility.Visible : Visibility.Collapsed;
            // This button uses Hidden, not Collapsed, so it keeps its layout space when it is not
            // shown.
            btn_KlavyeGoster.Visibility = (Genel.AYARLAR.SATIS_EKRANINDA_KLAVYE == true) ? Visibility.Visible : Visibility.Hidden;


            // HotKeyPressList(true) supplies the command bindings, and the events below route
            // F1–F4 to the cash, POS, split and credit sale handlers.
            HotKeyPress hotKeyPress = new HotKeyPress();
            this.CommandBindings.AddRange(hotKeyPress.HotKeyPressList(true));

            hotKeyPress.ESC_Press += Press_ESC_Press;
            hotKeyPress.F1_Press += btn_nakit_satis_yap_my_Click;
            hotKeyPress.F2_Press += btn_POS_satis_yap_my_Click;
            hotKeyPress.F3_Press += btn_parcali_odeme_my_Click;
            hotKeyPress.F4_Press += btn_veresiye_satis_yap_my_Click;
            hotKeyPress.F6_Press += Press_F6_Press;
            hotKeyPress.F9_Press += Press_F9_Press;
            hotKeyPress.F10_Press += Key_F10_Press;
            hotKeyPress.F11_Press += Key_F11_Press;
            hotKeyPress.F12_Press += Key_F12_Press;
            hotKeyPress.Ctrl_F9_Press += Press_Ctrl_F9_Press;

            Terazi1Sabitmi = false;

            // Loaded fires on the UI thread. The 500 ms delay lets the window render before
            // DataDoldur shows the loading panel and runs its queries.
            this.Loaded += async (s, e) =>
            {
                await Task.Delay(500);
                await DataDoldur();
            };
            // With the scale switched off, its tile is removed. CornerRadius(0,10,10,0) rounds the
            // barcode box's top-right and bottom-right corners so it closes the row on its own.
            if (Genel.TerminalAyar != null && Genel.TerminalAyar.TERAZI_AKTIF == false)
            {
                terazi_item.Visibility = Visibility.Collapsed;
                barkodBorder.CornerRadius = new CornerRadius(0, 10, 10, 0);
            }

            // The port is set up whenever a port name is configured, even if TERAZI_AKTIF is
            // false. Only opening the port may fail; the alert below handles that.
            if (Genel.TerminalAyar != null && !string.IsNullOrEmpty(Genel.TerminalAyar.TERAZI_PORT))
            {
                if (!serial1.IsOpen)
                {
                    if (Genel.TerminalAyar?.TERAZI_AKTIF == true)
                    {
                        // Thread.Sleep here blocks the constructor's thread, which is the UI
                        // thread, for 2.5 seconds.
                        Thread.Sleep(2500);
                    }

                    serial1.PortName = Genel.TerminalAyar.TERAZI_PORT.ToString();
                    serial1.BaudRate = 9600;
                    // The port runs at 9600 baud, 8 data bits, no parity and one stop bit. Only
                    // the TEM_EGE_TB model uses no handshake; every other model uses RTS.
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

                    if (serial1.IsOpen)
                    {
                        // SerialPort raises DataReceived on a secondary thread, so ReadIn does not
                        // run on the UI thread.
                        serial1.DataReceived += ReadIn;
                    }
                }
                catch (Exception)
                {
                    JalmevexMessageBox.Alert(Genel.TerminalAyar.TERAZI_PORT + " Port AÇILAMADI");
                    terazi1flag = false;
                }
            }

            // Assigning SatisFiyatTarife also writes the global Genel.SatisFiyatTarifesi. If no
            // default price list is set, the user is alerted and price list 1 is used.
            if (Genel.AYARLAR.ONDEGER_SATIS_FIYAT != null)
            {
                this.SatisFiyatTarife = (int)Genel.AYARLAR.ONDEGER_SATIS_FIYAT;
            }
            else
            {
                JalmevexMessageBox.Alert("Lütfen Tanımlar Ekranından Ön Tanımlı Fiyat Seçiniz");
                this.SatisFiyatTarife = 1;
            }

            // Only an explicit false hides the ERP send button; null leaves it visible.
            if (Genel.AYARLAR.BAGIMSIZ_KULLANIM == false) btn_erp_satislari_gonder.Visibility = System.Windows.Visibility.Collapsed;

            this.MouseMove += AraSatis_MouseMove;
            this.Loaded += AraSatis_Loaded;


            // Loaded handlers run in the order they were added. The customer display therefore
            // starts after AraSatis_Loaded, while DataDoldur is still waiting out its delay.
            if (Genel.AYARLAR.MUSTERI_EKRANI_AKTIF == true)
            {
                this.Loaded += (s, e) => InitializeCustomerDisplay();

            }
        }

        public DevExpress.XtraReports.UI.XtraReport SonYazdirilanFis { get; set; }
        public bool AlreadySavedForClose { get; set; } = false;
        /// <summary>
        /// Only one basket item is selected at a time: the previous item's IsSecilimi is cleared
        /// before the new one is marked. Null returns to the normal button row. A non-null item
        /// must carry a DPV_STOKLAR in Tag, because the cast throws otherwise. An item whose
        /// product has PLU "2" gets the scale button; for example, PLU "1" hides it.
        /// </summary>
        public SepetItemRestoran SeciliSepetItem
        {
            get { return secilisepet; }
            set
            {
                if (value == null)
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
                    if (this.secilisepet != null)
                    {
                        this.secilisepet.IsSecilimi = false;
                    }
                    this.secilisepet = value;
                    this.secilisepet.IsSecilimi = true;

                    var secilliurun = (DPV_STOKLAR)secilisepet.Tag;

                    if (secilliurun.PLU == "2")
                    {
                        btn_sepet_urun_terazi.Visibility = Visibility.Visible;
                    }
                    else
                    {
                        btn_sepet_urun_terazi.Visibility = Visibility.Collapsed;
                    }

                    stack_sepet_secili_button.Visibility = Visibility.Visible;
                    stack_normal_butonlar.Visibility = Visibility.Collapsed;
                }

            }
        }

        /// <summary>
        /// Null falls back to Genel.ONTANIMLICARI, so that customer must be loaded before null is
        /// assigned. The default customer and any other customer are told apart by LOGICALREF. The
        /// red/orange colour is worked out only at assignment, from the current toplamtutar. For
        /// example, a limit of 1000 with a balance of 800 leaves 200, so a total of 250 turns the
        /// border red. If LIMITKONTROL is 3, the risk figures are left out of the label.
        /// </summary>
        public DPV_CARILER SeciliVeresiye
        {
            get { return this.seciliveresiye; }
            set
            {
                this.seciliveresiye = value;
                if (this.seciliveresiye == null)
                {
                    this.seciliveresiye = Genel.ONTANIMLICARI;
                }
                if (this.seciliveresiye.LOGICALREF == Genel.ONTANIMLICARI.LOGICALREF)
                {
                    this.lbl_veresiye.Text = seciliveresiye.DEFINITION_.ToSubString(20);
                    btn_veresiye_iptal.Visibility = Visibility.Hidden;
                    btn_veresiye.IsEnabled = true;
                    this.border_veresiye.Background = Brushes.LightSalmon;
                    this.btn_parcali_odeme.Visibility = Visibility.Visible;
                }
                else
                {
                    // Split payment is hidden for a non-default customer only when
                    // SATIS_ODEMETURU_AKTIF is true. Assigning the default customer shows it
                    // again.
                    if (Genel.AYARLAR.SATIS_ODEMETURU_AKTIF == true)
                    {
                        this.btn_parcali_odeme.Visibility = Visibility.Collapsed;
                    }
                    this.lbl_veresiye.Text = this.seciliveresiye.DEFINITION_ + " <> " + (seciliveresiye.LIMITKONTROL == 3 ? "" : "Risk Limiti : " + seciliveresiye.RISKLIMITI.ToPara() + " | Bakiye: " + seciliveresiye.BAKIYE.ToPara() + " | Kalan: " + (seciliveresiye.RISKLIMITI - seciliveresiye.BAKIYE).ToPara());
                    btn_veresiye.IsEnabled = false;

                    decimal kullanilabilecekRisk = Convert.ToDecimal(seciliveresiye.RISKLIMITI.GetValueOrDefault()) - Convert.ToDecimal(seciliveresiye.BAKIYE);

                    if (toplamtutar > kullanilabilecekRisk)
                        this.border_veresiye.Background = Brushes.Red;
                    else
                        this.border_veresiye.Background = Brushes.Orange;

                    btn_veresiye_iptal.Visibility = Visibility.Visible;
                }
            }
        }
        public string IadeFisNo { get; set; }
        public bool Terazi1Sabitmi { get; set; }
        /// <summary>
        /// A return hides the payment, discount, price and quantity-edit buttons. Switching back
        /// re-applies the discount and price settings and clears IadeFisNo. btn_fis_yazdir is made
        /// visible in the false branch but is not hidden in the true branch.
        /// </summary>
        public bool IadeIslemi
        {
            get { return this.iadeIslemi; }
            set
            {
                this.iadeIslemi = value;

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
                    btn_sepet_miktar_degistir.Visibility = Visibility.Collapsed;
                    btn_hediye_fisi.Visibility = Visibility.Collapsed;
                    btn_sepet_urun_arttir.Visibility = Visibility.Collapsed;



                }
                else
                {
                    btn_tahsilat_item.Visibility = Visibility.Visible;
                    btn_para_ustu.Visibility = Visibility.Visible;
                    btn_fis_yazdir.Visibility = Visibility.Visible;
                    btn_son_fis_yazdir.Visibility = Visibility.Visible;
                    btn_sepetliste_indirim.Visibility = Genel.AYARLAR.SATISTA_INDIRIM_AKTIF == true ? Visibility.Visible : Visibility.Collapsed;
                    btn_arasatis.Visibility = Visibility.Visible;
                    btn_parcali_odeme.Visibility = Visibility.Visible;
                    btn_sepet_urun_indirim.Visibility = Genel.AYARLAR.SATISTA_INDIRIM_AKTIF == true ? Visibility.Visible : Visibility.Collapsed;
                    btn_sepet_urun_fiyat_degistir.Visibility = Genel.AYARLAR.SATISTA_FIYAT_DEGISIM_AKTIF == true ? Visibility.Visible : Visibility.Collapsed;
                    btn_sepet_miktar_degistir.Visibility = Visibility.Visible;
                    btn_hediye_fisi.Visibility = Visibility.Visible;
                    btn_sepet_urun_arttir.Visibility = Visibility.Visible;
                    IadeFisNo = null;
                }
            }
        }
        public double TeraziValue
        {
            get { return this.terazi; }
            set { this.terazi = value; }
        }
        TextBlock _lbl_sonsatis { get; }
        TextBlock lbl_satis_fiyat { get; }

        public decimal SonOdenenTutar
        {
            get { return sonodenentutar; }
            set { sonodenentutar = value; }
        }
        public List<SepetItemRestoran> SepeturunListesi;
        /// <summary>
        /// The setter keeps the window's price list and the global Genel.SatisFiyatTarifesi equal.
        /// </summary>
        public int SatisFiyatTarife
        {
            get
            {
                return this.satisFiyatindex;
            }
            set
            {
                this.satisFiyatindex = value;
                Genel.SatisFiyatTarifesi = value;
            }
        }

        private int _masaID;
        private int _bolgeID;
        private string _masaAdi;
        private string _bolgeAdi;
        /// <summary>
        /// The table's open order (STATUS 0), or null when the table has none or loading failed.
        /// </summary>
        private DP_SIPARIS aktifSiparis;
        /// <summary>
        /// True while stored order lines are being turned into basket items.
        /// </summary>
        private bool _suspendSiparisSync;
        private SepetItemRestoran secilisepet;
        private DP_AYARLAR ayar;
        private DPV_CARILER seciliveresiye;
        private int satisFiyatindex;

        private Thread comm1Thread;
        private string odemeSekli;
        private bool terazi1flag = false;

        // This window holds its table sale itself (MasalarPAGE opens it; no SatisAnaEkran hosts it): ESC closes it through
        // its own close button, and the info slip follows the settings (DP_AYARLAR.BILGI_FISI_AKTIF, "Bilgi Fişi Aktif").
        private RestorantSiparisEkrani _anaEkran => this;
        /// <summary>
        /// Yields 1 only when BILGI_FISI_AKTIF is true; null or false gives 0.
        /// </summary>
        public int bilgiFisiAktif => Genel.AYARLAR.BILGI_FISI_AKTIF == true ? 1 : 0;
        public void Btn_arasatis_kapat_my_Click(object sender, RoutedEventArgs e) => btn_arasatis_kapat_Click(sender, e);
        /// <summary>
        /// Created when the field is initialised, before the constructor body sets the port name
        /// and line settings.
        /// </summary>
        private SerialPort serial1 = new SerialPort();
        private bool iadeIslemi;
        private double terazi;
        private decimal sonodenentutar;

        private Inpos.InposEcrMultipleSaleItems saleItems;
        private uint timeout;
        private Inpos.InposExtError error;
        public bool odemebutonubasildi;
        private bool fisbasildimi;
        private Inpos.InposSaleReceipt receipt;
        private DP_FIS _seciliFis;
        private string lblParaUstu;
        private List<DPV_STOKLAR> PLUUrunListesi;
        private List<DP_KATEGORI> kategorilistesi;
        private DateTime previousTime;
        private string arasatisadi;
        private decimal toplamtutar;
        private decimal toplamkdvtutar;
        private decimal toplamaratutar;
        private bool _aramaAktifMi;

        /// <summary>
        /// Any exception from closing the end-of-sale popup, including when no popup exists, is
        /// swallowed.
        /// </summary>
        private void Press_F6_Press(object sender, ExecutedRoutedEventArgs e) //Satışı Sonlandır
        {
            try
            {
                Genel.PosSatisSonlandirPopup.Close();
            }
            catch
            { }

        }
        /// <summary>
        /// LoadCari and LoadUrunler start together. LoadAktifSiparisAsync then runs synchronously
        /// on the calling thread while they continue, and its name does not make it awaitable. The
        /// grid and default customer are set only after both tasks finish. The finally block closes
        /// the loading panel even when a step throws.
        /// </summary>
        public async Task DataDoldur()
        {
            Genel.LoadingPanelOpen();
            try
            {
                var tasks = new List<Task>
                {
                    LoadCariAsync(),
                    LoadUrunlerAsync()
                };

                LoadAktifSiparisAsync();

                await Task.WhenAll(tasks);
                await System.Windows.Application.Current.Dispatcher.InvokeAsync(() =>
                {
                    Debug.WriteLine($"DataDoldur UI güncellemesi başladı. Masa ID: {_masaID}, Bölge ID: {_bolgeID}");

                    InitializeGrid();

                    if (Genel.ONTANIMLICARI == null)
                    {
                        JalmevexMessageBox.Alert("Ön Tanımlı Cari Bulunamadı");
                    }
                    else
                    {
                        SeciliVeresiye = Genel.ONTANIMLICARI;
                    }

                    Debug.WriteLine("DataDoldur UI güncellemesi tamamlandı");
                });
            }
            finally
            {
                Genel.LoadingPanelClose();
            }
        }

        /// <summary>
        /// Static, so one value is shared by every instance of this window.
        /// </summary>
        private static bool _isPreWarmed = false;

        /// <summary>
        /// The first open order of the table is taken. Each of its lines is matched to a product by
        /// STOCKREF and passed to SepeteUrunEkle together with the stored line, so basket items are
        /// rebuilt from the stored amounts.
        /// </summary>
        private void LoadAktifSiparisAsync()
        {
            // The basket is filled from the stored lines: no line is written back while it fills.
            _suspendSiparisSync = true;
            try
            {
                // 1. SİPARİŞ ANA KAYDINI BUL
                var tumSiparisler = new SiparislerRepository().GetAll(a => a.VARLIKID == _masaID && a.STATUS == 0).FirstOrDefault();
                // No open order (also after "Masa Aktar" moved it away): the basket follows no stored order.
                this.aktifSiparis = tumSiparisler;

                if (tumSiparisler != null)
                {

                    // 2. O SİPARİŞE AİT TÜM HAREKETLERİ GETİR
                    var hareketler = new SiparisHareketRepository()
                        .GetAll(x => x.FICHEREF == tumSiparisler.LOGICALREF)
                        .ToList();

                    var geciciListe = new List<SepetItemRestoran>();

                    foreach (var item in hareketler)
                    {
                        var urun = new StoklarViewRepository().GetAll(x => x.Logicalref == item.STOCKREF).FirstOrDefault();
                        // Parsing the text of AMOUNT makes a null amount (an empty string) throw.
                        // The catch below then clears aktifSiparis and skips the remaining lines.
                        decimal miktar = decimal.Parse(item.AMOUNT.ToString());
                        SepeteUrunEkle(urun, miktar, false, item, "");

                    }

                }
            }
            catch (System.Exception ex)
            {
                Debug.WriteLine("LoadAktifSiparisAsync Hatası: " + ex.Message);
                this.aktifSiparis = null;
            }
            // The flag is reset after the catch, so an error during loading does not leave syncing
            // switched off.
            _suspendSiparisSync = false;
        }

        /// <summary>
        /// A second way to refill the basket, which builds items directly instead of calling
        /// SepeteUrunEkle. Lines are read in STFICHELNNO order, and a line with no STOCKREF or no
        /// matching product is skipped.
        /// </summary>
        private void SepetiSiparistenYukle(DP_SIPARIS siparis)
        {
            if (siparis == null)
            {
                System.Diagnostics.Debug.WriteLine("SepetiSiparistenYukle: Sipariş null, yükleme yapılamıyor");
                return;
            }

            System.Diagnostics.Debug.WriteLine($"SepetiSiparistenYukle başladı: Sipariş ID={siparis.LOGICALREF}");

            var hareketRepo = new SiparisHareketRepository();
            var urunRepo = new StoklarViewRepository();

            var hareketler = hareketRepo
                .GetAll(a => a.FICHEREF == siparis.LOGICALREF)
                .OrderBy(a => a.STFICHELNNO)
                .ToList();

            System.Diagnostics.Debug.WriteLine($"Sipariş ID {siparis.LOGICALREF} için {hareketler.Count} hareket bulundu");

            _suspendSiparisSync = true;
            int islemSayisi = 0;

            foreach (var item in hareketler)
            {

                System.Diagnostics.Debug.WriteLine($"Hareket işleniyor: STOCKREF={item.STOCKREF}, AMOUNT={item.AMOUNT}, PRICE={item.PRICE}");

                if (item.STOCKREF == null)
                {
                    System.Diagnostics.Debug.WriteLine("STOCKREF null, atlanıyor");
                    continue;
                }

                var urun = urunRepo.FirstOrDefault(x => x.Logicalref == item.STOCKREF);
                if (urun == null)
                {
                    System.Diagnostics.Debug.WriteLine($"STOCKREF {item.STOCKREF} için ürün bulunamadı, atlanıyor");
                    continue;
                }

                System.Diagnostics.Debug.WriteLine($"Ürün bulundu: {urun.Name}, Sepete ekleniyor");

                var gosterilecekItem = new SepetItemRestoran(urun, ayar);
                gosterilecekItem.Barcode1 = urun.Barcode;
                gosterilecekItem.UrunAdi = urun.Name;
                gosterilecekItem.UrunId = urun.Logicalref;
                // A null stored amount becomes 0.
                gosterilecekItem.Miktar = Convert.ToDecimal(item.AMOUNT.GetValueOrDefault());
                gosterilecekItem.Tag = urun;
                // The price stored on the order line is used, not the current price list. For
                // example, a line stored at 45 stays at 45 even after a price change.
                gosterilecekItem.BirimFiyati = Convert.ToDecimal(item.PRICE);
                gosterilecekItem.BirimTuru = urun.Unitname;
                gosterilecekItem.KDV = Convert.ToDouble(urun.VAT.GetValueOrDefault());
                // Links the basket item to its stored order line, and islemYapilmasin marks the
                // item as loaded from the order.
                gosterilecekItem.hareketLogicalRef = item.LOGICALREF;
                gosterilecekItem.islemYapilmasin = true;
                gosterilecekItem.JalmevexSepetItemClick += İtem_JalmevexSepetItemClick;

                SepetLayoutEkle(gosterilecekItem);
                gosterilecekItem.TutarHesapla();

                islemSayisi++;
            }

            System.Diagnostics.Debug.WriteLine($"Toplam {islemSayisi} ürün sepete yüklendi");
            System.Diagnostics.Debug.WriteLine($"Sepetteki toplam ürün sayısı: {SepeturunListesi.Count}");

            // Window totals and the customer display are refreshed once, after all items are in,
            // not once per item.
            TutarHesapla();
            UpdateCustomerDisplay();
            _suspendSiparisSync = false;

            System.Diagnostics.Debug.WriteLine("SepetiSiparistenYukle tamamlandı");
        }



    }
}
