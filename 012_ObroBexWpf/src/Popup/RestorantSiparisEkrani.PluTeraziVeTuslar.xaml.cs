/*
 * Holds the restaurant order window's logic for the product grid, the serial scale, the
 * price-tariff keys and starting a payment. InitializeGrid sizes UrunlerGrid and subscribes to
 * LayoutUpdated once. That handler rebuilds the grid with real column widths and calls
 * PLUUrunDoldur, which places one UrunButton per product in row-major order. Scale lines read by
 * ReadIn are marshalled to WriteData, which parses them by the configured TERAZI_MODEL and sets
 * the shared TeraziValue, terazi1flag and Terazi1Sabitmi fields that Handle's loop depends on. The
 * function-key handlers reprice the cart from one of the stock's Price0..Price4 values, and
 * KasaButtonIslem validates the cart, fills Genel.TahsilatListesi and routes to inPosIslemi or
 * KasaOperasyonu.
 */
using DevExpress.Utils;
using DevExpress.XtraPrinting;
using FontAwesome.Sharp;
using ObroBex.BLL;
using ObroBex.DAL;
using ObroBex.DAL.Enums;
using ObroBex.DAL.Models;
using ObroBex.Report;
using ObroBex.Wpf.Classes;
using ObroBex.Wpf.Popup;
using ObroBex.Wpf.UserControls;
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Data;
using System.IO.Ports;
using System.Linq;
using System.Linq.Expressions;
using System.Runtime.Remoting;
using System.Security.Cryptography;
using System.Text.RegularExpressions;
using System.Threading;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Media.Animation;
using System.Windows.Threading;

namespace ObroBex.Wpf.Popup
{
    /// <summary>
    /// Interaction logic for RestorantSiparisEkrani.xaml
    /// </summary>
    public partial class RestorantSiparisEkrani : Window
    {
        public DP_SATICILAR SeciliSatisiDanismani { get; set; }

        /// <summary>
        /// Runs the repository query on a thread-pool thread so the UI stays responsive, and stores
        /// in the shared Genel.ONTANIMLICARI the customer whose LOGICALREF equals
        /// AYARLAR.ONDEGER_CARI_ID, or null when none matches; KasaButtonIslem compares the
        /// selected customer against this value.
        /// </summary>
        private async Task LoadCariAsync()
        {
            await Task.Run(() =>
            {
                Classes.Genel.ONTANIMLICARI = new CarilerViewRepository().FirstOrDefault(a => a.LOGICALREF == Classes.Genel.AYARLAR.ONDEGER_CARI_ID);
            });
        }
        /// <summary>
        /// Sets PLUUrunListesi to a new empty list on a worker thread; the grid sizing and
        /// PLUUrunDoldur both read this list, and PLUUrunDoldur returns at once when it is empty.
        /// </summary>
        private async Task LoadUrunlerAsync()
        {
            await Task.Run(() =>
            {
                PLUUrunListesi = new List<DPV_STOKLAR>();
            });
        }
        /// <summary>
        /// Pre-warming starts in the background without being awaited, and the grid is built from
        /// the product count and the configured column count, which must have a value or .Value
        /// throws InvalidOperationException. Column widths are not known until WPF has done a
        /// layout pass, so the final sizing and filling wait for the LayoutUpdated handler
        /// subscribed at the end.
        /// </summary>
        private void InitializeGrid()
        {

            Task.Run(() => PreWarmUrunButton());

            // The grid is hidden while rows and columns are recreated and shown again afterwards,
            // so the rebuild is not seen as it happens.
            UrunlerGrid.Visibility = System.Windows.Visibility.Hidden;
            Classes.Genel.CreateDynamicGrid(UrunlerGrid, PLUUrunListesi.Count, Classes.Genel.TerminalAyar.SATIS_EKRANI_SUTUN_SAYISI.Value);
            UrunlerGrid.Visibility = System.Windows.Visibility.Visible;
            UrunlerGrid.LayoutUpdated += UrunlerGrid_LayoutUpdated;
        }
        private void CheckCariAndLoadKategoriler()
        {
            // Only active categories (DURUM true) are kept, sorted ascending by SIRALAMA, before
            // KategoriListesiDoldur renders them from kategorilistesi.
            kategorilistesi = new List<DP_KATEGORI>();
            List<DP_KATEGORI> kategoriler = new KategoriRepository().GetAll(a => a.DURUM == true).ToList();
            kategorilistesi = kategoriler.OrderBy(a => a.SIRALAMA).ToList();
            KategoriListesiDoldur();
        }



        #region Private Void

        private void AraSatis_Loaded(object sender, RoutedEventArgs e)
        {
            // Settings are loaded lazily: the first row from AyarlarRepository is used only when
            // ayar is still null, so a value set earlier is kept.
            if (ayar == null)
            {
                ayar = new AyarlarRepository().GetAll().FirstOrDefault();
            }
            // Masa bilgisini güncelle
            UpdateMasaBolgeBilgisi();
        }

        // masa bilgi güncelleme metodu
        private void UpdateMasaBolgeBilgisi()
        {
            // Writes "region - table" into the header label, e.g. region "Bahçe" and table "Masa
            // 3" give "Bahçe - Masa 3"; the null check covers the case where the label element
            // does not exist yet, and any exception is only written to debug output.
            try
            {
                if (txt_masa_bolge_bilgisi != null)
                {
                    txt_masa_bolge_bilgisi.Text = $"{_bolgeAdi} - {_masaAdi}";
                };
            }
            catch (Exception ex)
            {
                // Hata durumunda debug'a yaz (opsiyonel)
                System.Diagnostics.Debug.WriteLine($"Masa bilgisi güncelleme hatası: {ex.Message}");
            }
        }

        /// <summary>
        /// Ürün Gridinin Ekranda Gösterilme Durumu Hesaplanıp Ürünlerin içeriyi Dolduran Metoda Yönlendirme Yapılır
        /// İlk Defa Erişilebilen Değerler Burada Kullanılabilir.
        /// </summary>
        private void UrunlerGrid_LayoutUpdated(object sender, EventArgs e)
        {
            // LayoutUpdated fires on every layout pass, and the rebuild below causes more passes,
            // so the handler unsubscribes first to run exactly once.
            UrunlerGrid.LayoutUpdated -= UrunlerGrid_LayoutUpdated;
            // The first column's ActualWidth is only meaningful after layout, which is why it is
            // read here; with no columns the stored width is 0.
            Classes.Genel.PLUSutunGenisligi = UrunlerGrid.ColumnDefinitions.Count > 0 ? UrunlerGrid.ColumnDefinitions[0].ActualWidth : 0;
            UrunlerGrid.Visibility = System.Windows.Visibility.Hidden;
            Classes.Genel.CreateDynamicGrid(UrunlerGrid, PLUUrunListesi.Count, Classes.Genel.TerminalAyar.SATIS_EKRANI_SUTUN_SAYISI.Value);
            UrunlerGrid.Visibility = System.Windows.Visibility.Visible;
            // Called without await from this synchronous handler, so filling continues on its own
            // after the handler returns, and exceptions after its first await are not observed
            // here.
            PLUUrunDoldur(PLUUrunListesi);
        }

        /// <summary>
        /// Ürünler Grid e Doldurulur
        /// </summary>
        private async Task PLUUrunDoldur(List<DPV_STOKLAR> urunler)
        {
            // A null or empty list returns before Clear, so the buttons already in the grid are
            // left in place.
            if (urunler == null || !urunler.Any()) return;
            if (!_isPreWarmed)
            {
                // Waits for the one-time pre-warm if the background call started in InitializeGrid
                // has not finished yet.
                await PreWarmUrunButton();
            }
            UrunlerGrid.Children.Clear();
            int sutunSayisi = Classes.Genel.TerminalAyar.SATIS_EKRANI_SUTUN_SAYISI.Value;

            // Products are taken in slices of 10, but nothing here yields between slices, so the
            // whole list is still added in one pass; each button keeps its absolute index
            // startIndex + i.
            var batchSize = 10;
            for (int startIndex = 0; startIndex < urunler.Count; startIndex += batchSize)
            {
                var batch = urunler.Skip(startIndex).Take(batchSize).ToList();

                foreach (var item in batch.Select((value, i) => new { i = startIndex + i, value }))
                {
                    // Simple button creation
                    var btn = new UrunButton();
                    btn.Urun = item.value;
                    btn.JalmevexUrunClick += Btn_JalmevexUrunClick;

                    // Row-major placement: with 4 columns, index 9 gives row 9 / 4 = 2 and column
                    // 9 % 4 = 1; a column count of 0 would make these divisions throw
                    // DivideByZeroException.
                    int row = item.i / sutunSayisi;
                    int column = item.i % sutunSayisi;

                    Grid.SetRow(btn, row);
                    Grid.SetColumn(btn, column);
                    UrunlerGrid.Children.Add(btn);
                }
            }
        }

        /// <summary>
        /// _isPreWarmed is static, so once it is set no later window repeats the work; it is set
        /// only after the work completes, so two overlapping calls can both run it.
        /// </summary>
        static async Task PreWarmUrunButton()
        {
            if (_isPreWarmed) return;

            await Task.Run(() =>
            {
                try
                {
                    // Create a sample button and force WPF to initialize
                    var sampleButton = new UrunButton();
                    var sampleUrun = new DPV_STOKLAR();
                    sampleButton.Urun = sampleUrun;

                    sampleButton.Urun = null;

                    // Clean up the sample
                    sampleButton = null;
                    sampleUrun = null;

                    // Force garbage collection to clean up
                    GC.Collect();
                    GC.WaitForPendingFinalizers();
                }
                catch (Exception ex)
                {
                    // Log error but don't fail - this is just optimization
                    Console.WriteLine($"Pre-warming error: {ex.Message}");
                }
            });

            _isPreWarmed = true;
        }

        /// <summary>
        /// Adds each slice of 10 in one dispatcher call at Background priority so input and
        /// rendering can run between slices, then waits 15 ms; each button fades its opacity from 0
        /// to 1 over 200 ms.
        /// </summary>
        private async Task PLUUrunDoldurOptimizedWithProgress(List<DPV_STOKLAR> urunler)
        {
            if (urunler == null || !urunler.Any()) return;

            UrunlerGrid.Children.Clear();
            int sutunSayisi = Classes.Genel.TerminalAyar.SATIS_EKRANI_SUTUN_SAYISI.Value;

            // Slice count rounds up: 23 products give Ceiling(2.3) = 3 slices of 10, 10 and 3.
            int totalBatches = (int)Math.Ceiling(urunler.Count / 10.0);

            for (int batchIndex = 0; batchIndex < totalBatches; batchIndex++)
            {
                int startIndex = batchIndex * 10;
                var batch = urunler.Skip(startIndex).Take(10).ToList();

                // Add the entire batch at once
                await Application.Current.Dispatcher.InvokeAsync(() =>
                {
                    foreach (var item in batch.Select((value, i) => new { i = startIndex + i, value }))
                    {
                        var btn = new UrunButton();
                        btn.Urun = item.value;
                        btn.JalmevexUrunClick += Btn_JalmevexUrunClick;

                        int row = item.i / sutunSayisi;
                        int column = item.i % sutunSayisi;

                        Grid.SetRow(btn, row);
                        Grid.SetColumn(btn, column);

                        // Start invisible for fade-in effect
                        btn.Opacity = 0;
                        UrunlerGrid.Children.Add(btn);

                        // Start fade-in animation
                        var fadeIn = new DoubleAnimation(0, 1, TimeSpan.FromMilliseconds(200));
                        btn.BeginAnimation(OpacityProperty, fadeIn);
                    }
                }, System.Windows.Threading.DispatcherPriority.Background);

                // Small delay between batches for smooth visual effect
                await Task.Delay(15);
            }
        }

        /// <summary>
        /// Cancellation seen at the top of a slice returns quietly, while cancellation during
        /// InvokeAsync or Task.Delay surfaces as an OperationCanceledException to the caller; in
        /// both cases the buttons already added stay in the grid.
        /// </summary>
        private async Task PLUUrunDoldurCancellable(List<DPV_STOKLAR> urunler, CancellationToken cancellationToken = default)
        {
            if (urunler == null || !urunler.Any()) return;

            UrunlerGrid.Children.Clear();
            int sutunSayisi = Classes.Genel.TerminalAyar.SATIS_EKRANI_SUTUN_SAYISI.Value;

            for (int startIndex = 0; startIndex < urunler.Count; startIndex += 10)
            {
                if (cancellationToken.IsCancellationRequested) return;

                var batch = urunler.Skip(startIndex).Take(10).ToList();

                await Application.Current.Dispatcher.InvokeAsync(() =>
                {
                    foreach (var item in batch.Select((value, i) => new { i = startIndex + i, value }))
                    {
                        var btn = new UrunButton();
                        btn.Urun = item.value;
                        btn.JalmevexUrunClick += Btn_JalmevexUrunClick;

                        int row = item.i / sutunSayisi;
                        int column = item.i % sutunSayisi;

                        Grid.SetRow(btn, row);
                        Grid.SetColumn(btn, column);
                        UrunlerGrid.Children.Add(btn);
                    }
                }, System.Windows.Threading.DispatcherPriority.Background, cancellationToken);

                await Task.Delay(10, cancellationToken);
            }
        }

        /// <summary>
        /// Serial DataReceived handler that runs on a serial-port thread. ReadLine blocks until a
        /// full line arrives, and Dispatcher.Invoke at Send priority runs WriteData on the UI
        /// thread and waits for it. Any exception, including one thrown inside WriteData, ends in
        /// the empty catch, so the display simply stays as it was.
        /// </summary>
        private async void ReadIn(object sender, SerialDataReceivedEventArgs e)
        {
            try
            {
                Task.Delay(3000);
                string message = serial1.ReadLine();
                Dispatcher.Invoke(DispatcherPriority.Send, new UpdateUiTextDelegate(WriteData), message);

            }
            catch (Exception x)
            {

            }

        }

        /// <summary>
        /// Parses one scale line according to TERAZI_MODEL, compared upper-cased with the enum's
        /// string value. A successful stable reading sets TeraziValue, shows it with a "Kg" suffix
        /// and sets terazi1flag and Terazi1Sabitmi to true. A parse failure shows "HATA" and clears
        /// both flags. A model that matches no branch changes nothing.
        /// </summary>
        private void WriteData(string message)
        {
            
            if (Classes.Genel.TerminalAyar != null && Classes.Genel.TerminalAyar.TERAZI_MODEL?.ToUpper() == MyEnum.StringValue(TeraziEnum.Cas))
            {
                terazi_border.Background = Brushes.LightGreen;
                txt_terazi.Foreground = Brushes.Black;
                // formatı kontrol et
                string veri = message.ToLower()
                     .Replace("kg", "")
                     .Replace(".", ",")
                     .Replace(" ", "");
                try
                {
                    TeraziValue = Convert.ToDouble(veri);
                    txt_terazi.Text = TeraziValue.ToString() + "Kg";
                    terazi1flag = true;
                    Terazi1Sabitmi = true;
                }
                catch (Exception ex)
                {
                    TeraziValue = 0;
                    txt_terazi.Text = "HATA";
                    terazi1flag = false;
                    Terazi1Sabitmi = false;
                }
            }
            else if (Classes.Genel.TerminalAyar != null && (Classes.Genel.TerminalAyar.TERAZI_MODEL?.ToUpper() == MyEnum.StringValue(TeraziEnum.Simge) || Classes.Genel.TerminalAyar.TERAZI_MODEL == null))
            {
                if (message.Substring(0, 1) == "S")
                {
                    terazi_border.Background = Brushes.LightGreen;
                    txt_terazi.Foreground = Brushes.Black;
                    // formatı kontrol et
                    string veri = message.Trim(new char[] { 'S', 'T', 'U', 'I', 'K' }).Trim().ToLower()
                         .Replace("kg", "")
                         .Replace(".", ",")
                         .Replace(" ", "");
                    try
                    {
                        TeraziValue = Convert.ToDouble(veri);
                        txt_terazi.Text = TeraziValue.ToString() + "Kg";
                        terazi1flag = true;
                        Terazi1Sabitmi = true;
                    }
                    catch (Exception ex)
                    {
                        TeraziValue = 0;
                        txt_terazi.Text = "HATA";
                        terazi1flag = false;
                        Terazi1Sabitmi = false;
                    }

                }
                // An unstable reading is shown on a red background, but TeraziValue keeps its
                // previous value and both flags become false, so the weight is not treated as
                // stable.
                if (message.Substring(0, 1) == "U")
                {
                    terazi_border.Background = Brushes.Red;
                    txt_terazi.Foreground = Brushes.White;
                    string veri = message.Trim(new char[] { 'S', 'T', 'U', 'I', 'K' }).Trim().ToLower()
                                        .Replace("kg", "")
                                        .Replace(".", ",")
                                        .Replace(" ", "");
                    try
                    {
                        txt_terazi.Text = Convert.ToDouble(veri).ToString() + "Kg";
                        terazi1flag = false;
                        Terazi1Sabitmi = false;
                    }
                    catch (Exception ex)
                    {
                        terazi1flag = false;
                        txt_terazi.Text = "HATA";
                        Terazi1Sabitmi = false;
                    }
                }
            }
            else if (Classes.Genel.TerminalAyar != null && Classes.Genel.TerminalAyar.TERAZI_MODEL.ToUpper() == MyEnum.StringValue(TeraziEnum.Cedes))
            {
                if (message.Substring(0, 2) == "ST")
                {
                    terazi_border.Background = Brushes.LightGreen;
                    txt_terazi.Foreground = Brushes.White;
                    string veri = message.Substring(8, 7).Replace(".", ",");
                    try
                    {
                        TeraziValue = Convert.ToDouble(veri);
                        txt_terazi.Text = TeraziValue.ToString() + "Kg";
                        terazi1flag = true;
                        Terazi1Sabitmi = true;
                    }
                    catch (Exception ex)
                    {
                        terazi1flag = false;
                        txt_terazi.Text = "HATA";
                        Terazi1Sabitmi = false;
                    }
                }

            }
            else if (Classes.Genel.TerminalAyar != null && Classes.Genel.TerminalAyar.TERAZI_MODEL.ToUpper() == MyEnum.StringValue(TeraziEnum.Baykon))
            {
                // Only lines starting with "+" are used; the first 9 characters, with '+' and
                // spaces removed, hold the weight, and any other line leaves the display
                // unchanged.
                if (message.Substring(0, 1) == "+")
                {
                    terazi_border.Background = Brushes.LightGreen;
                    txt_terazi.Foreground = Brushes.White;
                    try
                    {
                        string veri = message.Substring(0, 9).Replace(".", ",").Replace(" ", "").Replace("+", "");
                        TeraziValue = Convert.ToDouble(veri);
                        txt_terazi.Text = TeraziValue.ToString() + "Kg";
                        terazi1flag = true;
                        Terazi1Sabitmi = true;
                    }
                    catch (Exception ex)
                    {
                        terazi1flag = false;
                        txt_terazi.Text = "HATA";
                        Terazi1Sabitmi = false;
                    }
                }

            }
            else if (Classes.Genel.TerminalAyar != null && Classes.Genel.TerminalAyar.TERAZI_MODEL.ToUpper() == MyEnum.StringValue(TeraziEnum.Td_Mobile7))
            {
                String sText = message;
                String outText = string.Empty;
                // Takes the first "digits.digits" number anywhere in the line, e.g. "W 12.345 kg"
                // gives "12.345" and then "12,345"; a line with no decimal point matches nothing
                // and changes nothing.
                Match m = Regex.Match(sText, @"(\d+\.\d+)");
                //Nokta Ondalık Ayırıcı
                if (m.Success)
                {
                    outText = m.Groups[1].Value;
                }
                if (outText != string.Empty)
                {
                    terazi_border.Background = Brushes.LightGreen;
                    txt_terazi.Foreground = Brushes.White;
                    string veri = outText.Replace(".", ",");
                    try
                    {
                        TeraziValue = Convert.ToDouble(veri);
                        txt_terazi.Text = TeraziValue.ToString() + "Kg";
                        terazi1flag = true;
                        Terazi1Sabitmi = true;
                    }
                    catch (Exception ex)
                    {
                        terazi1flag = false;
                        txt_terazi.Text = "HATA";
                        Terazi1Sabitmi = false;
                    }
                }
            }
        }

        /// <summary>
        /// Loops while terazi1flag is true and never changes that flag itself, so it stops only
        /// when WriteData clears it. Reads happen on the calling thread, and UI updates are posted
        /// with BeginInvoke without waiting. Unlike WriteData, it colours txt_terazi instead of
        /// terazi_border and trims only 'S' and 'U'.
        /// </summary>
        private void Handle()
        {
            while (terazi1flag)
            {
                if (serial1.IsOpen)
                {

                    try
                    {
                        var message = serial1.ReadLine();
                        Dispatcher.BeginInvoke(new Action(() =>
                        {
                            if (message.Substring(0, 1) == "S")
                            {
                                txt_terazi.Background = Brushes.LightGreen;
                                txt_terazi.Foreground = Brushes.Black;
                                string veri = message.Trim(new char[] { 'S' }).Trim(new char[] { 'U' }).Trim().ToLower()
                                        .Replace("kg", "")
                                        .Replace(".", ",")
                                        .Replace(" ", "");
                                try
                                {
                                    TeraziValue = Convert.ToDouble(veri);
                                    txt_terazi.Text = TeraziValue.ToString() + "Kg";
                                    Terazi1Sabitmi = true;
                                }
                                catch (Exception ex)
                                {
                                    TeraziValue = 0;
                                    txt_terazi.Text = "HATA";
                                    Terazi1Sabitmi = false;
                                }
                            }
                            if (message.Substring(0, 1) == "U")
                            {
                                txt_terazi.Background = Brushes.Red;
                                txt_terazi.Foreground = Brushes.White;
                                string veri = message.Trim(new char[] { 'S' }).Trim(new char[] { 'U' }).Trim().ToLower()
                                        .Replace("kg", "")
                                        .Replace(".", ",")
                                        .Replace(" ", "");
                                try
                                {
                                    txt_terazi.Text = Convert.ToDouble(veri).ToString() + "Kg";
                                    Terazi1Sabitmi = false;
                                }
                                catch (Exception ex)
                                {
                                    txt_terazi.Text = "HATA";
                                    Terazi1Sabitmi = false;
                                }
                            }
                        }));

                    }
                    catch (Exception x)
                    {
                        // A read exception shows a message box from the calling thread, and the
                        // loop then continues.
                        MessageBox.Show(x.ToString());
                    }
                }
            }
        }

        /// <summary>
        /// F9 selects tariff 1. For each cart line, the discount rate and amount are reset to 0 and
        /// the unit price is taken from the stock's Price1. Each line's Tag must hold a
        /// DPV_STOKLAR, and every grid child must be an UrunButton, or the casts throw. Buttons
        /// refresh their displayed prices before TutarHesapla recomputes the totals.
        /// </summary>
        private void Press_F9_Press(object sender, ExecutedRoutedEventArgs e)
        {
            if (odeme_btn_group.IsEnabled)
            {
                SatisFiyatTarife = 1;
                foreach (var urun in SepeturunListesi)
                {
                    var stok = (DPV_STOKLAR)urun.Tag;

                    urun.IskontoOrani = 0;
                    urun.IskontoTutar = 0;
                    urun.BirimFiyatAyarla(Convert.ToDecimal(stok.Price1));
                }
                foreach (UrunButton btn in UrunlerGrid.Children)
                {
                    btn.fiyatGuncelle();
                }

                TutarHesapla();
            }
        }

        private void Press_ESC_Press(object sender, ExecutedRoutedEventArgs e)
        {
            try
            {
                // Saves the order before closing only when the cart has lines;
                // AlreadySavedForClose is true only while the close call below runs, so any check
                // of it during that call sees the save as done, and the finally resets it even if
                // closing throws.
                if (SepeturunListesi.Count > 0 && !AlreadySavedForClose)
                {
                    // Kapanmadan önce siparişi kaydet
                    SiparisKaydetVeyaGuncelle();

                    // Kaydın bir kez yapılması için bu bayrağı kullanın
                    AlreadySavedForClose = true;
                }
                _anaEkran.Btn_arasatis_kapat_my_Click(btn_arasatis_kapat, e);
            }
            finally
            {
                AlreadySavedForClose = false;
            }

        }

        /// <summary>
        /// Ctrl+F9 selects tariff 0 (Price0) with the same steps as F9, and only when
        /// AYARLAR.MALIYET_FIYAT_GOSTER is true.
        /// </summary>
        private void Press_Ctrl_F9_Press(object sender, ExecutedRoutedEventArgs e)
        {
            if (odeme_btn_group.IsEnabled)
            {
                if (Classes.Genel.AYARLAR.MALIYET_FIYAT_GOSTER == true)
                {
                    SatisFiyatTarife = 0;
                    foreach (var urun in SepeturunListesi)
                    {
                        var stok = (DPV_STOKLAR)urun.Tag;

                        urun.IskontoOrani = 0;
                        urun.IskontoTutar = 0;
                        urun.BirimFiyatAyarla(Convert.ToDecimal(stok.Price0));
                    }
                    foreach (UrunButton btn in UrunlerGrid.Children)
                    {
                        btn.fiyatGuncelle();
                    }

                    TutarHesapla();
                }
            }
        }

        /// <summary>
        /// F10 selects tariff 2 from Price2; like the other keys it does nothing unless the payment
        /// buttons are enabled.
        /// </summary>
        private void Key_F10_Press(object sender, ExecutedRoutedEventArgs e)
        {
            if (odeme_btn_group.IsEnabled)
            {
                SatisFiyatTarife = 2;
                foreach (var urun in SepeturunListesi)
                {
                    var stok = (DPV_STOKLAR)urun.Tag;

                    urun.IskontoOrani = 0;
                    urun.IskontoTutar = 0;
                    urun.BirimFiyatAyarla(Convert.ToDecimal(stok.Price2));
                }
                foreach (UrunButton btn in UrunlerGrid.Children)
                {
                    btn.fiyatGuncelle();
                }

                TutarHesapla();
            }

        }

        /// <summary>
        /// F11 selects tariff 3 from Price3, resetting each line's discounts before repricing.
        /// </summary>
        private void Key_F11_Press(object sender, ExecutedRoutedEventArgs e)
        {
            if (odeme_btn_group.IsEnabled)
            {
                SatisFiyatTarife = 3;
                foreach (var urun in SepeturunListesi)
                {
                    var stok = (DPV_STOKLAR)urun.Tag;

                    urun.IskontoOrani = 0;
                    urun.IskontoTutar = 0;
                    urun.BirimFiyatAyarla(Convert.ToDecimal(stok.Price3));
                }
                foreach (UrunButton btn in UrunlerGrid.Children)
                {
                    btn.fiyatGuncelle();
                }

                TutarHesapla();
            }
        }

        /// <summary>
        /// F12 selects tariff 4 from Price4; this handler takes RoutedEventArgs instead of
        /// ExecutedRoutedEventArgs, so it can also be attached to an ordinary routed event.
        /// </summary>
        private void Key_F12_Press(object sender, RoutedEventArgs e)
        {
            if (odeme_btn_group.IsEnabled)
            {
                SatisFiyatTarife = 4;
                foreach (var urun in SepeturunListesi)
                {
                    var stok = (DPV_STOKLAR)urun.Tag;

                    urun.IskontoOrani = 0;
                    urun.IskontoTutar = 0;
                    urun.BirimFiyatAyarla(Convert.ToDecimal(stok.Price4));
                }
                foreach (UrunButton btn in UrunlerGrid.Children)
                {
                    btn.fiyatGuncelle();
                }

                TutarHesapla();
            }
        }

        #endregion
        /// <summary>
        /// With payment types active and a selected customer other than the default one, only
        /// OdemeTipi.Veresiye proceeds; any other type returns without a message.
        /// </summary>
        public void KasaButtonIslem(OdemeTipi odemeTipi)
        {
            if (seciliveresiye.LOGICALREF != Classes.Genel.ONTANIMLICARI?.LOGICALREF
                && Classes.Genel.AYARLAR.SATIS_ODEMETURU_AKTIF == true
                 && odemeTipi.ToString() != "Veresiye")
                return;

            // A null BEDELSIZ_SATIS_AKTIF blocks every payment, even when no line has a zero
            // price; when it is false, any zero-priced line blocks the payment. Blocked
            // zero-priced lines are flagged with Error, e.g. lines priced 0 and 25 flag only the
            // first before the alert.
            if ((Classes.Genel.AYARLAR.BEDELSIZ_SATIS_AKTIF == null) || (Classes.Genel.AYARLAR.BEDELSIZ_SATIS_AKTIF == false && SepeturunListesi.Any(a => a.BirimFiyati == 0)))
            {
                foreach (var urun in SepeturunListesi)
                {
                    if (urun.BirimFiyati == 0)
                    {
                        urun.Error = true;

                    }
                }
                JalmevexMessageBox.Alert("Bedelsiz Ürünlere Satış İzni Verilmemektedir!");
                return;
            }

            // Replaces the collection rather than adding to it, so it holds exactly one entry: the
            // selected customer, the payment type and the whole cart total.
            ObroBex.Wpf.Classes.Genel.TahsilatListesi = new ConcurrentBag<OdemeTahsilatItem>();
            Classes.Genel.TahsilatListesi.Add(new OdemeTahsilatItem
            {
                Cari = SeciliVeresiye,
                OdemeTipi = odemeTipi,
                TahsilatEdilenTutar = SepeturunListesi.Sum(a => a.Tutar)
            });

            // The fiscal register path needs terminal settings, Custom_YazarKasaEnable,
            // YAZARKASA_AKTIF true and a sale that is not a return; within it only cash, or credit
            // with VERESIYE_SATISTA_FIS_VERME true, goes to inPosIslemi, and every other case
            // calls KasaOperasyonu with zeros and sets fisbasildimi to false.
            if (Classes.Genel.TerminalAyar != null && Classes.Genel.Custom_YazarKasaEnable && Classes.Genel.TerminalAyar.YAZARKASA_AKTIF == true && IadeIslemi == false)
            {
                if (odemeTipi == OdemeTipi.Nakit || (odemeTipi == OdemeTipi.Veresiye && Classes.Genel.AYARLAR.VERESIYE_SATISTA_FIS_VERME == true))
                {
                    inPosIslemi(odemeTipi);
                }
                else
                {
                    KasaOperasyonu(odemeTipi, 0, 0);
                    fisbasildimi = false;
                }
            }
            else
            {
                KasaOperasyonu(odemeTipi, 0, 0);
                fisbasildimi = false;
            }
        }

        private void AraSatis_MouseMove(object sender, MouseEventArgs e)
        {
            // Every mouse move puts keyboard focus back on the barcode box, so scanner input
            // always lands there.
            txtBarcode.Focus();
        }
    }
}
