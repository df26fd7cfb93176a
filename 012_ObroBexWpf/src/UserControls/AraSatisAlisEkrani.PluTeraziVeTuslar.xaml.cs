/*
 * Fills the sales screen's product button grid, reads weighing-scale lines from a serial port and
 * switches the active price tariff from key commands, as one part of the AraSatisAlisEkrani
 * control. Products are loaded off the UI thread into PLUUrunListesi. The grid is then built, and
 * once its first layout pass ends it is rebuilt with the measured column width and filled with
 * buttons in small dispatcher batches. Scale lines arrive through ReadIn or the Handle loop, are
 * parsed by the configured scale model, and update TeraziValue, terazi1flag, Terazi1Sabitmi and
 * the on-screen readout. The tariff handlers reprice each basket line, clear its discount, refresh
 * the product buttons, recompute totals and refresh the customer display.
 */
using DevExpress.Mvvm;
using DevExpress.XtraPrinting;
using ObroBex.BLL;
using ObroBex.DAL.Models;
using ObroBex.DAL.Enums;
using ObroBex.Report;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.Linq;
using System.Text.RegularExpressions;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Threading;
using Newtonsoft.Json;
using Microsoft.Extensions.DependencyInjection;
using DevExpress.Data.Filtering;
using System.Windows.Media.Animation;
using System.Windows.Media;
using System.Drawing.Imaging;
using Inpos;
using System.Windows.Diagnostics;
using System.Windows.Media.Effects;
using Color = System.Windows.Media.Color;
using DevExpress.XtraPrinting.Drawing;
using DevExpress.Xpf.Core;
using ObroBex.Wpf.Classes;
using DevExpress.XtraReports;
using System.IO.Ports;
using System.Runtime.InteropServices;

namespace ObroBex.Wpf.UserControls
{
    public partial class AraSatisAlisEkrani : UserControl
    {
        #region Variables
        /// <summary>
        /// Sales consultant record picked for the current sale; a plain auto-property, so setting
        /// it raises no change notification.
        /// </summary>
        public DP_SATICILAR SeciliSatisiDanismani { get; set; }

        #endregion

        #region PLU ÜRÜN İŞLEMLERİ
        /// <summary>
        /// Runs the repository query on a thread-pool thread and assigns PLUUrunListesi when it
        /// completes; await this before InitializeGrid, which reads the list's Count.
        /// </summary>
        private async Task LoadUrunlerAsync()
        {
            await Task.Run(() =>
            {
                StoklarViewRepository _stokViewRepository = new StoklarViewRepository();
                // Keeps only active stock rows whose PLU is "1" or "2", ordered by EkranSiraNo and
                // then by Name, which is the order the buttons are laid out in.
                PLUUrunListesi = _stokViewRepository.GetAll(a => (a.PLU == "1" || a.PLU == "2") && a.ACTIVE == true).OrderBy(a => a.EkranSiraNo).ThenBy(a=>a.Name).ToList();
            });
        }

        /// <summary>
        /// Builds the product grid for the already loaded PLUUrunListesi and defers the real fill
        /// to the first LayoutUpdated, when column widths have been measured.
        /// </summary>
        private void InitializeGrid()
        {
            // Pre-warm UrunButton ve resource'ları arka planda
            Task.Run(async () => await PreWarmUrunButton());

            // Layout hazırlanırken grid'i gizle
            UrunlerGrid.Visibility = Visibility.Hidden;

            // Sizes rows and columns for the product count and the terminal's column setting; the
            // grid is hidden during this so no half-built layout is drawn.
            Genel.CreateDynamicGrid(UrunlerGrid, PLUUrunListesi.Count, Genel.TerminalAyar.SATIS_EKRANI_SUTUN_SAYISI.Value);

            // Şimdi visible yap, layout hazır
            UrunlerGrid.Visibility = Visibility.Visible;

            // LayoutUpdated ile tam zamanını bekle
            UrunlerGrid.LayoutUpdated += UrunlerGrid_LayoutUpdated;
        }
        
        /// <summary>
        /// Loads categories whose DURUM is true, ordered by SIRALAMA, into kategorilistesi, then
        /// hands off to KategoriListesiDoldur to render them.
        /// </summary>
        private void CheckCariAndLoadKategoriler()
        {
            kategorilistesi = new List<DP_KATEGORI>();
            var kategoriRepository = new KategoriRepository();
            // The query finishes with ToList, so kategorilistesi holds a snapshot and does not
            // re-query the repository.
            var kategoriler = kategoriRepository.GetAll(a => a.DURUM == true).OrderBy(a => a.SIRALAMA).ToList();
            kategorilistesi = kategoriler;
            KategoriListesiDoldur();
        }

        /// <summary>
        /// Shows or collapses the F9 and F10 tariff buttons from the global settings each time the
        /// control loads.
        /// </summary>
        private void AraSatis_Loaded(object sender, RoutedEventArgs e)
        {
            // With no settings loaded, both buttons keep whatever visibility the markup gave them.
            if (Genel.AYARLAR != null)
            {
                // The comparison with true treats a null flag like false, so the button is
                // collapsed.
                if (Genel.AYARLAR.F10_AKTIF == true)
                {
                    btnF10.Visibility = Visibility.Visible;
                }
                else
                {
                    btnF10.Visibility = Visibility.Collapsed;
                }

                if (Genel.AYARLAR.F9_AKTIF == true)
                {
                    btnF9.Visibility = Visibility.Visible;
                }
                else
                {
                    btnF9.Visibility = Visibility.Collapsed;
                }
            }
        }

        /// <summary>
        /// Runs once after the first layout pass: the handler unsubscribes at once, because
        /// LayoutUpdated fires on every later layout and the grid rebuild below would retrigger it.
        /// </summary>
        private void UrunlerGrid_LayoutUpdated(object sender, EventArgs e)
        {
            UrunlerGrid.LayoutUpdated -= UrunlerGrid_LayoutUpdated;
            // Stores the measured width of the first column in the shared Genel.PLUSutunGenisligi,
            // falling back to 0 when the grid has no columns yet.
            Genel.PLUSutunGenisligi = UrunlerGrid.ColumnDefinitions.Count > 0 ? UrunlerGrid.ColumnDefinitions[0].ActualWidth : 0;
            UrunlerGrid.Visibility = Visibility.Hidden;
            // Rebuilds the grid now that real sizes are known, hidden again while it happens.
            Genel.CreateDynamicGrid(UrunlerGrid, PLUUrunListesi.Count, Genel.TerminalAyar.SATIS_EKRANI_SUTUN_SAYISI.Value);
            UrunlerGrid.Visibility = Visibility.Visible;

            // İlk 50 ürünü doldur
            PLUUrunDoldur(PLUUrunListesi.Take(50).ToList()).ContinueWith(_ => 
            {
                // The continuation may run on a pool thread, so the specode buttons are created
                // through the Dispatcher to stay on the UI thread.
                this.Dispatcher.Invoke(() => SpecodeButonlariOlustur());
            });
        }

        /// <summary>
        /// Places one UrunButton per product into UrunlerGrid, in batches of 20 queued to the
        /// dispatcher, then adds the specode buttons; must start on the UI thread because it clears
        /// Children before its first await.
        /// </summary>
        private async Task PLUUrunDoldur(List<DPV_STOKLAR> urunler)
        {
            // A null or empty list returns at once, leaving the grid's existing buttons in place.
            if (urunler == null || !urunler.Any()) return;

            // Pre-warming kontrolü
            if (!_isPreWarmed)
            {
                // Waits for the one-time warm-up if it has not run yet, so the first batch is not
                // slowed by first-use costs.
                await PreWarmUrunButton();
            }

            UrunlerGrid.Children.Clear();

            var sutunSayisi = Genel.TerminalAyar.SATIS_EKRANI_SUTUN_SAYISI.Value;

            // Chunk'lar halinde işle - chunk boyutunu küçült
            const int batchSize = 20; // 30'dan 20'ye düşürdük

            // For 50 products the batches start at 0, 20 and 40, the last holding 10; each batch
            // is awaited before startIndex advances, which the closure needs because the for
            // variable is shared across iterations.
            for (int startIndex = 0; startIndex < urunler.Count; startIndex += batchSize)
            {
                // Skip and Take build a fresh list per batch, so the dispatcher callback works on
                // a stable copy.
                var batch = urunler.Skip(startIndex).Take(batchSize).ToList();

                // Chunk'ı UI thread'e gönder
                await Application.Current.Dispatcher.InvokeAsync(() =>
                {
                    // Pairs each product with its overall index, so positions stay continuous
                    // across batches.
                    foreach (var item in batch.Select((value, i) => new { i = startIndex + i, value }))
                    {
                        var urunButton = new UrunButton { Urun = item.value };
                        urunButton.JalmevexUrunClick += Btn_JalmevexUrunClick;

                        // The quotient picks the grid row and the remainder the column; with 4
                        // columns, index 9 lands in row 2, column 1.
                        int col = item.i / sutunSayisi;
                        int row = item.i % sutunSayisi;

                        Grid.SetRow(urunButton, col);
                        Grid.SetColumn(urunButton, row);

                        // Hızlı animasyon
                        urunButton.Opacity = 0;
                        // The button is added fully transparent and then fades in over 200 ms, so
                        // batches appear gradually.
                        UrunlerGrid.Children.Add(urunButton);

                        var fadeIn = new DoubleAnimation(0, 1, TimeSpan.FromMilliseconds(200));
                        urunButton.BeginAnimation(UIElement.OpacityProperty, fadeIn);
                    }
                }, DispatcherPriority.Background);

                // Kısa delay - 50ms'den 5ms'ye düşürdük
                await Task.Delay(5);
            }

            // İşlem bitince specode butonlarını ekle
            SpecodeButonlariOlustur();
        }

        // UI ürün oluşturmayı hızla ısındırmak için pre-warm metodu
        private static async Task PreWarmUrunButton()
        {

            // Guarded by the static _isPreWarmed flag; the flag is set after the task finishes
            // whether or not the warm-up threw, so later calls return at once.
            if (_isPreWarmed) return;

            // The throwaway button is built on a thread-pool thread and any exception there is
            // printed to the console and swallowed, so warm-up never fails the caller.
            await Task.Run(() =>
            {
                try
                {
                    // UrunButton constructor ve metodlarını warm-up yap
                    var dummyButton = new UrunButton();
                    var dummyUrun = new DPV_STOKLAR();

                    dummyButton.Urun = dummyUrun;

                    // Memory se resetle
                    dummyButton.Urun = null;
                    dummyButton = null;
                    dummyUrun = null;

                    // Forces a full collection and waits for finalizers so the throwaway objects
                    // are released before the real buttons are built.
                    GC.Collect();
                    GC.WaitForPendingFinalizers();
                }
                catch (Exception ex)
                {
                    Console.WriteLine("Pre-warming error: " + ex.Message);
                }
            });

            _isPreWarmed = true;
        }


        /// <summary>
        /// Same layout and fade-in as PLUUrunDoldur, but with batches of 10, a 15 ms pause between
        /// them, no warm-up and no specode buttons at the end.
        /// </summary>
        private async Task PLUUrunDoldurOptimizedWithProgress(List<DPV_STOKLAR> urunler)
        {
            if (urunler == null || !urunler.Any()) return;

            UrunlerGrid.Children.Clear();

            int sutunSayisi = Genel.TerminalAyar.SATIS_EKRANI_SUTUN_SAYISI.Value;

            // Small batches (10 items) for faster perceived loading
            const int batchSize = 10;

            // Counts batches by rounding up; 23 products give 3 batches, the last holding 3.
            int totalBatches = (int)Math.Ceiling((double)urunler.Count / batchSize);

            for (int batchIndex = 0; batchIndex < totalBatches; batchIndex++)
            {
                int startIndex = batchIndex * batchSize;

                var batch = urunler.Skip(startIndex).Take(batchSize).ToList();

                // Process entire batch on UI thread with low priority for smooth appearance
                await Application.Current.Dispatcher.InvokeAsync(() =>
                {
                    foreach (var item in batch.Select((value, i) => new { i = startIndex + i, value }))
                    {
                        var urunButton = new UrunButton { Urun = item.value };
                        urunButton.JalmevexUrunClick += Btn_JalmevexUrunClick;

                        int col = item.i / sutunSayisi;
                        int row = item.i % sutunSayisi;

                        Grid.SetRow(urunButton, col);
                        Grid.SetColumn(urunButton, row);

                        // Quick fade-in animation for each button
                        urunButton.Opacity = 0;
                        UrunlerGrid.Children.Add(urunButton);

                        var fadeIn = new DoubleAnimation(0, 1, TimeSpan.FromMilliseconds(200));
                        urunButton.BeginAnimation(UIElement.OpacityProperty, fadeIn);
                    }
                }, DispatcherPriority.Background);

                // Small delay for staggered appearance effect
                await Task.Delay(15);
            }
        }

        /// <summary>
        /// Cancellable version with progress support
        /// </summary>
        private async Task PLUUrunDoldurCancellable(List<DPV_STOKLAR> urunler, System.Threading.CancellationToken cancellationToken = default)
        {
            // An empty list returns before the grid is cleared, so nothing on screen changes.
            if (urunler == null || !urunler.Any()) return;

            // UI Clear on UI thread
            UrunlerGrid.Children.Clear();

            var sutunSayisi = Genel.TerminalAyar.SATIS_EKRANI_SUTUN_SAYISI.Value;
            const int batchSize = 10; // Very small batches for immediate response

            // Cancellation seen at the checks returns quietly, leaving the batches already placed
            // on screen, whereas cancellation during the delay below surfaces to the caller as a
            // TaskCanceledException.
            for (int startIndex = 0; startIndex < urunler.Count; startIndex += batchSize)
            {
                // Check for cancellation before processing each batch
                if (cancellationToken.IsCancellationRequested)
                    return;

                var batch = urunler.Skip(startIndex).Take(batchSize).ToList();

                // Create buttons on UI thread with cancellation support
                await Application.Current.Dispatcher.InvokeAsync(() =>
                {
                    // Final cancellation check
                    if (cancellationToken.IsCancellationRequested) return;

                    foreach (var item in batch.Select((value, i) => new { i = startIndex + i, value }))
                    {
                        var urunButton = new UrunButton { Urun = item.value };
                        urunButton.JalmevexUrunClick += Btn_JalmevexUrunClick;

                        int col = item.i / sutunSayisi;
                        int row = item.i % sutunSayisi;

                        Grid.SetRow(urunButton, col);
                        Grid.SetColumn(urunButton, row);

                        // Checked again per button, so a cancel requested mid-batch stops further
                        // additions while the buttons already placed stay.
                        if (!cancellationToken.IsCancellationRequested)
                        {
                            UrunlerGrid.Children.Add(urunButton);
                        }
                    }
                }, DispatcherPriority.Background, cancellationToken);

                // Micro delay with cancellation support
                await Task.Delay(10, cancellationToken);
            }
        }

        #endregion


        #region TERAZİ İŞLEMLERİ

        /// <summary>
        /// Serial DataReceived handler: the port raises it on a secondary thread, so the line is
        /// read here and WriteData runs on the UI thread.
        /// </summary>
        private async void ReadIn(object sender, SerialDataReceivedEventArgs e)
        {
            try
            {
                Task.Delay(3000);

                // ReadLine blocks until the port's newline arrives, so a partial line waits for
                // the rest.
                var message = serial1.ReadLine();

                // Invoke at Send priority runs WriteData synchronously before this handler
                // returns, so readings are displayed in arrival order.
                Dispatcher.Invoke(DispatcherPriority.Send, new UpdateUiTextDelegate(WriteData), message);
            }
            catch (Exception ex)
            {
            }
        }

        /// <summary>
        /// Parses one scale line using the rule set of the configured scale model and updates the
        /// readout, border colour, TeraziValue and the two stability flags.
        /// </summary>
        private void WriteData(string message)
        {
            // A null model fails this comparison and falls through to the next branch, which also
            // accepts a null model.
            if (Genel.TerminalAyar != null && Genel.TerminalAyar.TERAZI_MODEL?.ToUpper() == MyEnum.StringValue(TeraziEnum.MINEBEA))
            {
                terazi_border.Background = System.Windows.Media.Brushes.LightGreen;
                txt_terazi.Foreground = System.Windows.Media.Brushes.Black; ;

                string str = message.ToLower().Replace("kg", "").Replace(".", ",").Replace(" ", "");
                try
                {
                    TeraziValue = Convert.ToDouble(str);
                    txt_terazi.Text = TeraziValue.ToString() + "Kg";
                    terazi1flag = true;

                    Terazi1Sabitmi = true;
                }
                catch (Exception ex)
                {
                    // Any parse failure zeroes the stored weight and clears both flags, so a bad
                    // line never leaves a stale stable weight in use.
                    TeraziValue = 0;
                    txt_terazi.Text = "HATA";
                    terazi1flag = false;
                    Terazi1Sabitmi = false;
                }
            }
            else if (Genel.TerminalAyar != null && (Genel.TerminalAyar.TERAZI_MODEL?.ToUpper() == MyEnum.StringValue(TeraziEnum.HEALES1) || Genel.TerminalAyar.TERAZI_MODEL == null))
            {

                // Only lines starting with S or U are acted on; a line starting with anything else
                // leaves the display and stored values unchanged.
                if (message.Substring(0, 1) == "S")
                {
                    terazi_border.Background = System.Windows.Media.Brushes.LightGreen;
                    txt_terazi.Foreground = System.Windows.Media.Brushes.Black;

                    // Only S, T, U, I and K letters at the ends are trimmed. For example,
                    // "STU 35.000KG" becomes "35,000", which parses to 35.
                    string str = message.Trim('S', 'T', 'U', 'I', 'K').Trim().ToLower().Replace("kg", "").Replace(".", ",").Replace(" ", "");
                    try
                    {
                        TeraziValue = Convert.ToDouble(str);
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
                // An unstable reading is shown on red, but TeraziValue is not updated, so it keeps
                // the last stable weight while both flags are cleared.
                if (message.Substring(0, 1) == "U")
                {
                    terazi_border.Background = System.Windows.Media.Brushes.Red;
                    txt_terazi.Foreground = System.Windows.Media.Brushes.White;

                    string str = message.Trim('S', 'T', 'U', 'I', 'K').Trim().ToLower().Replace("kg", "").Replace(".", ",").Replace(" ", "");

                    try
                    {
                        txt_terazi.Text = Convert.ToDouble(str).ToString() + "Kg";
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
            else if (Genel.TerminalAyar != null && Genel.TerminalAyar.TERAZI_MODEL.ToUpper() == MyEnum.StringValue(TeraziEnum.DIBAL))
            {
                // Only lines starting with "ST" are used; the weight is read from a fixed
                // character slice rather than searched for.
                if (message.Substring(0, 2) == "ST")
                {
                    terazi_border.Background = System.Windows.Media.Brushes.LightGreen;
                    txt_terazi.Foreground = System.Windows.Media.Brushes.White;

                    string str = message.Substring(8, 7).Replace(".", ",");

                    try
                    {
                        TeraziValue = Convert.ToDouble(str);
                        txt_terazi.Text = TeraziValue.ToString() + "Kg";
                        terazi1flag = true;

                        Terazi1Sabitmi = true;
                    }
                    catch (Exception ex)
                    {
                        // Unlike the MINEBEA and HEALES1 branches, a failed parse here leaves
                        // TeraziValue at its previous value and only clears the flags.
                        terazi1flag = false;
                        txt_terazi.Text = "HATA";
                        Terazi1Sabitmi = false;
                    }
                }
            }
            else if (Genel.TerminalAyar != null && Genel.TerminalAyar.TERAZI_MODEL.ToUpper() == MyEnum.StringValue(TeraziEnum.XM60_XK3190))
            {
                // Only lines starting with "+" are used; the weight is taken from the first nine
                // characters.
                if (message.Substring(0, 1) == "+")
                {
                    terazi_border.Background = System.Windows.Media.Brushes.LightGreen;
                    txt_terazi.Foreground = System.Windows.Media.Brushes.White;

                    try
                    {
                        // For an input such as "+  1.250 kg", the first nine characters "+  1.250
                        // " become "1,250" after removing the sign and spaces.
                        string replacemessage = message.Substring(0, 9).Replace(".", ",").Replace(" ", "").Replace("+", "");
                        TeraziValue = Convert.ToDouble(replacemessage);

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
            else if (Genel.TerminalAyar != null && Genel.TerminalAyar.TERAZI_MODEL.ToUpper() == MyEnum.StringValue(TeraziEnum.BIZERBA))
            {
                var data = message;
                string dataString = string.Empty;

                // Picks the first run of digits, a dot and digits anywhere in the line; for "W
                // 2.345 kg" that is "2.345", stored as 2.345.
                Match match = Regex.Match(data, "(\\d+\\.\\d+)");
                if (match.Success)
                {
                    dataString = match.Groups[1].Value;
                }

                // A line with no such number leaves the readout and stored values untouched.
                if (dataString != string.Empty)
                {
                    terazi_border.Background = System.Windows.Media.Brushes.LightGreen;
                    txt_terazi.Foreground = System.Windows.Media.Brushes.White;

                    try
                    {
                        string replacemessage = dataString.Replace(".", ",");
                        TeraziValue = Convert.ToDouble(replacemessage);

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
        /// Polling alternative to ReadIn that reads lines in a loop while terazi1flag stays true;
        /// it blocks in ReadLine, so it must run off the UI thread, and this method itself never
        /// clears the flag.
        /// </summary>
        private void Handle()
        {
            while (terazi1flag)
            {
                if (serial1.IsOpen)
                {
                    try
                    {
                        //UK 8.438KG
                        //US 8.438KG
                        //STU  8.439KG
                        //SI   8.439KG

                        //S = Sabit Tartı. Tartım işlemi sabitlendiğinde S harfi ile sabit tartı değeri verir.
                        //US 35.000KG
                        //STU 35.000KG  

                        //U = Sabit Değil. Tartım işlemi sabitlenmediğinde U harfi ile sabit değil değerini verir.
                        //US 34.999KG
                        //STU 34.999KG

                        // <STU 35.000KG>
                        // <D>

                        string message = serial1.ReadLine();

                        // BeginInvoke queues the update without waiting, so the loop goes back to
                        // reading while the UI catches up.
                        Dispatcher.BeginInvoke(new System.Action(() =>
                        {
                            if (message.Substring(0, 1) == "S")
                            {
                                // This loop colours the text box itself, whereas WriteData colours
                                // terazi_border.
                                txt_terazi.Background = System.Windows.Media.Brushes.LightGreen;
                                txt_terazi.Foreground = System.Windows.Media.Brushes.Black;

                                // Only S and U are trimmed from the ends; "S 35.000KG" becomes
                                // "35.000KG" and then "35,000" after the unit, dot and space
                                // replacements.
                                string str = message.Trim('S').Trim('U').Trim().ToLower().Replace("kg", "").Replace(".", ",").Replace(" ", "");

                                try
                                {
                                    TeraziValue = Convert.ToDouble(str);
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
                                txt_terazi.Background = System.Windows.Media.Brushes.Red;
                                txt_terazi.Foreground = System.Windows.Media.Brushes.White;

                                string str = message.Trim('S').Trim('U').Trim().ToLower().Replace("kg", "").Replace(".", ",").Replace(" ", "");

                                try
                                {
                                    txt_terazi.Text = Convert.ToDouble(str).ToString() + "Kg";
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
                    catch (Exception ex)
                    {
                        // A read error is shown in a message box and the loop carries on with the
                        // next read.
                        MessageBox.Show(ex.ToString());
                    }
                }
            }
        }
        #endregion

        #region İNPUTBİNDİNG METODLARI
        /// <summary>
        /// F9 command: switches the basket to tariff 1 using each product's Price1, only while the
        /// payment buttons are enabled.
        /// </summary>
        private void Press_F9_Press(object sender, ExecutedRoutedEventArgs e)
        {
            if (odeme_btn_group.IsEnabled)
            {
                SatisFiyatTarife = 1;

                // Each basket line must carry its DPV_STOKLAR in Tag; the discount rate and amount
                // are zeroed before repricing, so no old discount applies to the new price.
                foreach (var item in SepeturunListesi)
                {
                    var urun = (DPV_STOKLAR)item.Tag;

                    item.IskontoOrani = 0.00M;
                    item.IskontoTutar = 0.00M;

                    item.BirimFiyatAyarla(Convert.ToDecimal(urun.Price1));
                }

                // Every child of the product grid is cast to UrunButton and told to refresh its
                // displayed price for the new tariff.
                foreach (var item in UrunlerGrid.Children)
                {
                    ((UrunButton)item).fiyatGuncelle();
                }

                // Totals are recomputed only after all lines are repriced, and the customer
                // display is refreshed after that so it shows the new totals.
                TutarHesapla();

                // Müşteri ekranını otomatik güncelle
                if (Genel.AYARLAR.MUSTERI_EKRANI_AKTIF == true)
                {
                    UpdateCustomerDisplay();
                }
            }
        }

        /// <summary>
        /// Escape command: hands closing to the main screen's close-button handler, passing the
        /// close button as sender.
        /// </summary>
        private void Press_ESC_Press(object sender, ExecutedRoutedEventArgs e)
        {
            _anaEkran.Btn_arasatis_kapat_my_Click(btn_arasatis_kapat, e);
        }

        /// <summary>
        /// Ctrl+F9 command: switches to tariff 0 using Price0, but only when the settings allow
        /// cost prices to be shown; otherwise the key does nothing.
        /// </summary>
        private void Press_Ctrl_F9_Press(object sender, ExecutedRoutedEventArgs e)
        {
            if (odeme_btn_group.IsEnabled)
            {
                if (Genel.AYARLAR.MALIYET_FIYAT_GOSTER == true)
                {
                    SatisFiyatTarife = 0;

                    foreach (var item in SepeturunListesi)
                    {
                        var urun = (DPV_STOKLAR)item.Tag;

                        item.IskontoOrani = 0.00M;
                        item.IskontoTutar = 0.00M;

                        item.BirimFiyatAyarla(Convert.ToDecimal(urun.Price0));
                    }

                    foreach (var item in UrunlerGrid.Children)
                    {
                        ((UrunButton)item).fiyatGuncelle();
                    }

                    TutarHesapla();

                    // Müşteri ekranını otomatik güncelle
                    if (Genel.AYARLAR.MUSTERI_EKRANI_AKTIF == true)
                    {
                        UpdateCustomerDisplay();
                    }
                }
            }
        }

        /// <summary>
        /// F10 command: switches to tariff 2 using Price2, following the same reprice, refresh,
        /// total and display order as F9.
        /// </summary>
        private void Key_F10_Press(object sender, ExecutedRoutedEventArgs e)
        {
            if (odeme_btn_group.IsEnabled)
            {
                SatisFiyatTarife = 2;

                foreach (var item in SepeturunListesi)
                {
                    var urun = (DPV_STOKLAR)item.Tag;

                    item.IskontoOrani = 0.00M;
                    item.IskontoTutar = 0.00M;

                    item.BirimFiyatAyarla(Convert.ToDecimal(urun.Price2));
                }

                foreach (var item in UrunlerGrid.Children)
                {
                    ((UrunButton)item).fiyatGuncelle();
                }

                TutarHesapla();

                // Müşteri ekranını otomatik güncelle
                if (Genel.AYARLAR.MUSTERI_EKRANI_AKTIF == true)
                {
                    UpdateCustomerDisplay();
                }
            }
        }

        /// <summary>
        /// F11 command: switches to tariff 3 using Price3, with the same steps and the same
        /// payment-buttons guard.
        /// </summary>
        private void Key_F11_Press(object sender, ExecutedRoutedEventArgs e)
        {
            if (odeme_btn_group.IsEnabled)
            {
                SatisFiyatTarife = 3;

                foreach (var item in SepeturunListesi)
                {
                    var urun = (DPV_STOKLAR)item.Tag;

                    item.IskontoOrani = 0.00M;
                    item.IskontoTutar = 0.00M;

                    item.BirimFiyatAyarla(Convert.ToDecimal(urun.Price3));
                }

                foreach (var item in UrunlerGrid.Children)
                {
                    ((UrunButton)item).fiyatGuncelle();
                }

                TutarHesapla();

                // Müşteri ekranını otomatik güncelle
                if (Genel.AYARLAR.MUSTERI_EKRANI_AKTIF == true)
                {
                    UpdateCustomerDisplay();
                }
            }
        }

        /// <summary>
        /// Switches to tariff 4 using Price4; since it takes RoutedEventArgs, it can serve as a
        /// click handler as well as a command handler, because ExecutedRoutedEventArgs derives from
        /// it.
        /// </summary>
        private void Key_F12_Press(object sender, RoutedEventArgs e)
        {
            if (odeme_btn_group.IsEnabled)
            {
                SatisFiyatTarife = 4;

                foreach (var item in SepeturunListesi)
                {
                    var urun = (DPV_STOKLAR)item.Tag;

                    item.IskontoOrani = 0.00M;
                    item.IskontoTutar = 0.00M;

                    item.BirimFiyatAyarla(Convert.ToDecimal(urun.Price4));
                }

                foreach (var item in UrunlerGrid.Children)
                {
                    ((UrunButton)item).fiyatGuncelle();
                }

                TutarHesapla();

                // Müşteri ekranını otomatik güncelle
                if (Genel.AYARLAR.MUSTERI_EKRANI_AKTIF == true)
                {
                    UpdateCustomerDisplay();
                }
            }
        }
        #endregion

        /// <summary>
        /// Any mouse movement over the control puts focus back on the barcode box, so scanner input
        /// keeps landing there.
        /// </summary>
        private void AraSatis_MouseMove(object sender, MouseEventArgs e)
        {
            txtBarcode.Focus();
        }
    }
}
