/*
 * Part of the restaurant sales screen control: it builds the product button grid, reads and parses
 * scale data from a serial port, switches the basket's price tariff from function keys, closes the
 * screen on ESC, and starts payment for the basket. InitializeGrid builds the grid and subscribes
 * a one-shot LayoutUpdated handler, which measures the first column and then fills the grid
 * through PLUUrunDoldur; that method waits for the static pre-warm step the first time. Scale
 * lines arrive in ReadIn on the serial thread and are parsed on the UI thread by WriteData, which
 * keeps TeraziValue, terazi1flag and Terazi1Sabitmi up to date. The tariff keys and
 * KasaButtonIslem read and change SepeturunListesi, so totals must be recomputed with TutarHesapla
 * after each price change.
 */
using ClosedXML.Excel;
using Inpos;
using LiveCharts;
using LiveCharts.Configurations;
using ObroBex.BLL;
using ObroBex.DAL;
using ObroBex.DAL.Enums;
using ObroBex.DAL.Models;
using ObroBex.Wpf.Classes;
using ObroBex.Report;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using Newtonsoft.Json.Serialization;
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Printing;
using System.IO.Ports;
using System.Linq;
using System.Runtime.ConstrainedExecution;
using System.Runtime.Remoting.Contexts;
using System.Text.RegularExpressions;
using System.Threading.Tasks;
using System.Timers;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Forms;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Media.Animation;
using System.Windows.Threading;
using static ObroBex.DAL.Enums.MyEnum;
using static ObroBex.Wpf.Classes.Genel;
using Brushes = System.Windows.Media.Brushes;
using CheckBox = System.Windows.Controls.CheckBox;
using ComboBox = System.Windows.Controls.ComboBox;
using DataGridView = System.Windows.Forms.DataGridView;
using Grid = System.Windows.Controls.Grid;
using MessageBox = System.Windows.MessageBox;
using MouseEventArgs = System.Windows.Input.MouseEventArgs;
using MouseEventHandler = System.Windows.Forms.MouseEventHandler;
using DataRow = System.Data.DataRow;
using Microsoft.Extensions.DependencyInjection;
using LiveCharts.Wpf;

using System.Threading;
using System.Runtime.CompilerServices;
using DevExpress.Xpf.Editors;
using DevExpress.XtraPrinting.Native;
using System.Windows.Media.Media3D;

namespace ObroBex.Wpf.UserControls
{
    /// <summary>
    /// Interaction logic for RestorantSatisAlisEkrani.xaml
    /// </summary>
    public partial class RestorantSatisAlisEkrani : System.Windows.Controls.UserControl
    {
        /// <summary>
        /// Replaces kategorilistesi with the active categories, sorted by SIRALAMA, and then
        /// redraws the category list from it. An empty result still clears the list before
        /// KategoriListesiDoldur runs.
        /// </summary>
        private void CheckCariAndLoadKategoriler()
        {

            kategorilistesi = new List<DP_KATEGORI>();
            // Only rows with DURUM == true are kept, so disabled categories never reach the
            // screen.
            List<DP_KATEGORI> list = new KategoriRepository().GetAll(a => a.DURUM == true).OrderBy(a => a.SIRALAMA).ToList();

            kategorilistesi = list;

            KategoriListesiDoldur();
        }

        /// <summary>
        /// Runs the lookup on a thread-pool thread so the UI stays responsive. The first view row
        /// whose LOGICALREF equals the configured ONDEGER_CARI_ID becomes the shared default
        /// account in Genel.ONTANIMLICARI.
        /// </summary>
        private async Task LoadCariAsync()
        {
            await Task.Run(() => Genel.ONTANIMLICARI = new CarilerViewRepository().FirstOrDefault(a => a.LOGICALREF == Genel.AYARLAR.ONDEGER_CARI_ID));
        }

        /// <summary>
        /// Moves UrunGetir off the UI thread. Anything it touches that belongs to the UI must not
        /// assume it runs on the dispatcher.
        /// </summary>
        private async Task LoadUrunlerAsync()
        {
            await Task.Run(UrunGetir);
        }

        /// <summary>
        /// Starts pre-warming without awaiting it, then lays out grid rows and columns for the
        /// current PLUUrunListesi count. Buttons are not placed here; that waits for the first
        /// layout pass.
        /// </summary>
        private void InitializeGrid()
        {
            //ön bellekleme işlemi
            Task.Run(PreWarmUrunButton);
            // The grid is hidden while CreateDynamicGrid rebuilds its definitions, so a half-built
            // layout is never drawn. SATIS_EKRANI_SUTUN_SAYISI must have a value, or .Value
            // throws.
            UrunlerGrid.Visibility = System.Windows.Visibility.Hidden;
            Genel.CreateDynamicGrid(UrunlerGrid, PLUUrunListesi.Count, Genel.TerminalAyar.SATIS_EKRANI_SUTUN_SAYISI.Value);
            UrunlerGrid.Visibility = System.Windows.Visibility.Visible;

            // Column widths are only known after WPF measures the grid, so filling is deferred to
            // the LayoutUpdated handler.
            UrunlerGrid.LayoutUpdated += UrunlerGrid_LayoutUpdated; // Abone ol
        }

        /// <summary>
        /// Loads the settings row only once; later Loaded events keep the existing ayar object.
        /// </summary>
        private void AraSatis_Loaded(object sender, RoutedEventArgs e)
        {
            if (ayar == null)
            {
                ayar = new AyarlarRepository().GetAll().FirstOrDefault();
            }
        }

        /// <summary>
        /// Runs once after the first layout pass. It stores the real width of column 0 in
        /// Genel.PLUSutunGenisligi, rebuilds the grid, then starts PLUUrunDoldur without awaiting
        /// it, so this handler returns as soon as that method first yields.
        /// </summary>
        private void UrunlerGrid_LayoutUpdated(object sender, EventArgs e)
        {
            // LayoutUpdated fires on every layout pass, and the rebuild below causes another one.
            // Unsubscribing first stops the handler from running again and again.
            UrunlerGrid.LayoutUpdated -= UrunlerGrid_LayoutUpdated; // Aboneliği kaldır
            // If the grid has no columns the width is stored as 0, so readers of PLUSutunGenisligi
            // must allow for zero.
            Genel.PLUSutunGenisligi = (UrunlerGrid.ColumnDefinitions.Count > 0 ? UrunlerGrid.ColumnDefinitions[0].ActualWidth : 0);
            UrunlerGrid.Visibility = System.Windows.Visibility.Hidden;
            Genel.CreateDynamicGrid(UrunlerGrid, PLUUrunListesi.Count, Genel.TerminalAyar.SATIS_EKRANI_SUTUN_SAYISI.Value);
            UrunlerGrid.Visibility = System.Windows.Visibility.Visible;
            // Grid düzeni tamamlandığında çalışacak kod

            PLUUrunDoldur(PLUUrunListesi);
        }

        /// <summary>
        /// Clears UrunlerGrid and adds one UrunButton for each product, in list order, wired to
        /// Btn_JalmevexUrunClick. A null or empty list returns early and leaves the current buttons
        /// in place.
        /// </summary>
        private async Task PLUUrunDoldur(List<DPV_STOKLAR> urunler)
        {
            // This check comes before Children.Clear, so an empty product list never blanks the
            // grid.
            if (urunler == null || !urunler.Any()) return;

            // İlk kez çalışıyorsa pre-warming yap
            if (!_isPreWarmed)
            {
                // The first call waits for the shared pre-warm step to finish. After the await the
                // code resumes on the UI thread, which the Children changes below require.
                await PreWarmUrunButton();
            }

            // Old buttons are removed before the new ones are added, so repeated calls do not
            // stack buttons in the same cells.
            UrunlerGrid.Children.Clear();
            var sutunSayisi = Genel.TerminalAyar.SATIS_EKRANI_SUTUN_SAYISI.Value;

            // Batch processing - 10 ürün/katın
            for (int startIndex = 0; startIndex < urunler.Count; startIndex += 10)
            {
                var batch = urunler.Skip(startIndex).Take(10).ToList();

                // Indexes are offset by startIndex, so positions run on across batches. Nothing is
                // awaited inside the loop, so all batches are added in one UI pass.
                foreach (var item in batch.Select((value, i) => new { i = startIndex + i, value }))
                {
                    var btn = new UrunButton();
                    btn.Urun = item.value;
                    btn.JalmevexUrunClick += Btn_JalmevexUrunClick;

                    // Products fill rows left to right. With 4 columns, index 9 goes to row 9/4 =
                    // 2, column 9%4 = 1.
                    int row = item.i / sutunSayisi;
                    int column = item.i % sutunSayisi;
                    Grid.SetRow(btn, row);
                    Grid.SetColumn(btn, column);
                    UrunlerGrid.Children.Add(btn);
                }
            }
        }

        // Pre-warming için ayrı method
        private static async Task PreWarmUrunButton()
        {
            // _isPreWarmed is static, so one warm-up covers every instance of this control. A
            // second call after the flag is set returns at once.
            if (_isPreWarmed) return;

            // A throwaway UrunButton and an empty DPV_STOKLAR are built on a thread-pool thread so
            // their first-use cost is paid before the real grid is filled. Any exception is
            // written to the console and does not stop the caller.
            await Task.Run(() =>
            {
                try
                {
                    // UrunButton constructor'ını önceden çağır
                    var dummyBtn = new UrunButton();
                    var dummyUrun = new DPV_STOKLAR();
                    dummyBtn.Urun = dummyUrun;
                    dummyBtn.Urun = null; // Cleanup
                    dummyBtn = null;
                    dummyUrun = null;

                    // Memory cleanup
                    GC.Collect();
                    // After the forced collection, the wait lets the dummy objects' finalizers
                    // finish before the flag is set.
                    GC.WaitForPendingFinalizers();
                }
                catch (Exception ex)
                {
                    // Pre-warming hatası olsa bile devam et
                    System.Console.WriteLine($"Pre-warming error: {ex.Message}");
                }
            });

            // The flag is set after the background work ends, whether or not it threw, so the
            // warm-up is tried at most once per flag lifetime.
            _isPreWarmed = true;
        }

        /// <summary>
        /// Places buttons at the same cells as PLUUrunDoldur, but queues one dispatcher operation
        /// per batch of 10 and fades each button in. Between batches it pauses briefly so rendering
        /// and input can run.
        /// </summary>
        private async Task PLUUrunDoldurOptimizedWithProgress(List<DPV_STOKLAR> urunler)
        {
            if (urunler == null || !urunler.Any()) return;

            UrunlerGrid.Children.Clear();
            var sutunSayisi = Genel.TerminalAyar.SATIS_EKRANI_SUTUN_SAYISI.Value;

            // Ürünleri batch'ler halinde işle
            var totalBatches = (int)Math.Ceiling(urunler.Count / 10.0);

            // The batch count rounds up. For 23 products that is Ceiling(2.3) = 3 batches: indexes
            // 0-9, 10-19 and 20-22.
            for (int batchIndex = 0; batchIndex < totalBatches; batchIndex++)
            {
                var startIndex = batchIndex * 10;
                var batch = urunler.Skip(startIndex).Take(10).ToList();

                // Background priority lets input and rendering run before each batch is added, so
                // a long list does not freeze the screen.
                await System.Windows.Application.Current.Dispatcher.InvokeAsync(() =>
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

                        // Fade in animation için başlangıç değeri
                        btn.Opacity = 0;
                        // Opacity is set to 0 before the button joins the tree, so it never shows
                        // at full opacity before the animation starts.
                        UrunlerGrid.Children.Add(btn);

                        // Fade in animation
                        var fadeInAnimation = new DoubleAnimation
                        {
                            From = 0,
                            To = 1,
                            Duration = TimeSpan.FromMilliseconds(200)
                        };
                        // Each button goes from opacity 0 to 1 over 200 ms. The animation runs on
                        // its own, so the loop does not wait for it.
                        btn.BeginAnimation(OpacityProperty, fadeInAnimation);
                    }
                }, System.Windows.Threading.DispatcherPriority.Background);

                // UI güncellemelerine zaman ver
                await Task.Delay(15);
            }
        }

        // Cancellation support ile version
        private async Task PLUUrunDoldurCancellable(List<DPV_STOKLAR> urunler, CancellationToken cancellationToken = default)
        {
            // Same layout as PLUUrunDoldur, in batches of 10, with a cancellation check before
            // each batch. Cancelling leaves the batches already added in the grid. Depending on
            // timing it ends with a quiet return or with a cancellation exception from InvokeAsync
            // or from the 10 ms delay.
            if (urunler == null || !urunler.Any()) return;

            UrunlerGrid.Children.Clear();
            var sutunSayisi = Genel.TerminalAyar.SATIS_EKRANI_SUTUN_SAYISI.Value;

            for (int startIndex = 0; startIndex < urunler.Count; startIndex += 10)
            {
                // Cancellation check
                if (cancellationToken.IsCancellationRequested)
                    return;

                var batch = urunler.Skip(startIndex).Take(10).ToList();

                // When the token is cancelled before this queued batch runs, the batch is dropped
                // and awaiting it throws instead of adding buttons.
                await System.Windows.Application.Current.Dispatcher.InvokeAsync(() =>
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

                // Cancellation-aware delay
                await Task.Delay(10, cancellationToken);
            }
        }

        /// <summary>
        /// Serial DataReceived handler for the first scale; it runs on a thread other than the UI
        /// thread. It reads one line and passes it to WriteData on the dispatcher. Any exception,
        /// such as a read timeout, is swallowed, so the display keeps its last value.
        /// </summary>
        private async void ReadIn(object sender, SerialDataReceivedEventArgs e)//terazi1
        {
            try
            {
                var delayRun = Task.Delay(3000);
                // ReadLine blocks until the port's NewLine sequence arrives, so one call reads one
                // full scale frame.
                string message = serial1.ReadLine();

                // Invoke waits until WriteData finishes, and Send is the highest dispatcher
                // priority, so each frame is shown before the next line is read.
                Dispatcher.Invoke(DispatcherPriority.Send, new UpdateUiTextDelegate(WriteData), message);
            }
            catch (Exception ex)
            {
            }
        }
        /// <summary>
        /// Picks a parser from the terminal's TERAZI_MODEL and turns the raw line into TeraziValue.
        /// A good stable reading sets terazi1flag and Terazi1Sabitmi to true; a parse failure shows
        /// "HATA" and clears both. When TerminalAyar is null nothing changes.
        /// </summary>
        private void WriteData(string message)
        {

            // Model names are compared in upper case against the enum's string value, so the
            // stored model name is matched without regard to case.
            if (Genel.TerminalAyar != null && Genel.TerminalAyar.TERAZI_MODEL?.ToUpper() == MyEnum.StringValue(DAL.Enums.TeraziEnum.ToledoGossen))
            {
                terazi_border.Background = Brushes.LightGreen;
                txt_terazi.Foreground = Brushes.Black;

                string veri = message.ToLower().Replace("kg", "").Replace(".", ",").Replace(" ", "");

                try
                {
                    TeraziValue = Convert.ToDouble(veri);
                    txt_terazi.Text = TeraziValue + "Kg";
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
            else if (Genel.TerminalAyar != null && (Genel.TerminalAyar.TERAZI_MODEL?.ToUpper() == MyEnum.StringValue(DAL.Enums.TeraziEnum.A2) || Genel.TerminalAyar.TERAZI_MODEL == null))
            {
                // A null model is handled here, so the later branches, which call ToUpper without
                // a null check, only see non-null names. In this protocol a leading "S" marks a
                // stable reading, which is stored and shown on a green border.
                if (message.Substring(0, 1) == "S")
                {
                    terazi_border.Background = Brushes.LightGreen;
                    txt_terazi.Foreground = Brushes.Black;

                    // Trim removes S and U from both ends before "kg" and the spaces go. For
                    // example "S  001.250kg" gives "001,250", which becomes 1.25.
                    string veri = message.Trim(new char[] { 'S' }).Trim(new char[] { 'U' }).Trim().ToLower().Replace("kg", "").Replace(".", ",").Replace(" ", "");

                    try
                    {
                        TeraziValue = Convert.ToDouble(veri);
                        txt_terazi.Text = TeraziValue + "Kg";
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

                // A leading "U" is an unstable reading. The weight is shown on a red border, but
                // TeraziValue keeps its previous value and both flags are cleared, so an unsteady
                // weight is not treated as stable.
                if (message.Substring(0, 1) == "U")
                {

                    terazi_border.Background = Brushes.Red;
                    txt_terazi.Foreground = Brushes.White;

                    string veri = message.Trim(new char[] { 'S' }).Trim(new char[] { 'U' }).Trim().ToLower().Replace("kg", "").Replace(".", ",").Replace(" ", "");

                    try
                    {
                        txt_terazi.Text = Convert.ToDouble(veri) + "Kg";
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
            else if (Genel.TerminalAyar != null && Genel.TerminalAyar.TERAZI_MODEL.ToUpper() == MyEnum.StringValue(DAL.Enums.TeraziEnum.doglasN3))
            {
                // Only frames starting with "ST" are read; any other frame leaves the display and
                // flags unchanged.
                if (message.Substring(0, 2) == "ST")
                {

                    terazi_border.Background = Brushes.LightGreen;
                    txt_terazi.Foreground = Brushes.White;

                    // The weight is read from a fixed field: 7 characters starting at index 8. The
                    // frame must therefore be at least 15 characters long, and this Substring is
                    // not inside the try.
                    string veri = message.Substring(8, 7).Replace(".", ",");

                    try
                    {
                        TeraziValue = Convert.ToDouble(veri);
                        txt_terazi.Text = TeraziValue + "Kg";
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
            else if (Genel.TerminalAyar != null && Genel.TerminalAyar.TERAZI_MODEL.ToUpper() == MyEnum.StringValue(DAL.Enums.TeraziEnum.SECURITY_SM_006))
            {
                // Only lines starting with "+" are read. Any other line changes nothing.
                if (message.Substring(0, 1) == "+")
                {
                    terazi_border.Background = Brushes.LightGreen;
                    txt_terazi.Foreground = Brushes.White;
                    try
                    {
                        // The first 9 characters hold the signed weight, and dots, spaces and the
                        // plus sign are removed. This Substring is inside the try, so a short line
                        // shows "HATA" instead of throwing.
                        string veri = message.Substring(0, 9).Replace(".", ",").Replace(" ", "").Replace("+", "");

                        TeraziValue = Convert.ToDouble(veri);
                        txt_terazi.Text = TeraziValue + "Kg";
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
            else if (Genel.TerminalAyar != null && Genel.TerminalAyar.TERAZI_MODEL.ToUpper() == MyEnum.StringValue(DAL.Enums.TeraziEnum.YarmarkTSB08))
            {
                string input = message;

                string result = string.Empty;
                //TSB08YM yarmark
                Match match = Regex.Match(input, @"(\d+\.\d+)");
                // The weight is the first run of digits, a dot, then more digits found anywhere in
                // the line. For a line containing 12.345 the result is "12,345". A line with no
                // match leaves everything unchanged.
                if (match.Success)
                {
                    result = match.Groups[1].Value;
                }
                if (result != string.Empty)
                {
                    terazi_border.Background = Brushes.LightGreen;
                    txt_terazi.Foreground = Brushes.White;
                    try
                    {
                        string veri = result.Replace(".", ",");

                        TeraziValue = Convert.ToDouble(veri);
                        txt_terazi.Text = TeraziValue + "Kg";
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
        /// Reads the scale in a loop for as long as terazi1flag stays true. Each line is parsed on
        /// the UI thread with the S/U rules, but the colours go on txt_terazi instead of the
        /// border. This loop never changes terazi1flag itself, so it stops only when other code,
        /// such as a failed parse in WriteData, clears it.
        /// </summary>
        private void Handle()
        {
            while (terazi1flag == true)
            {
                if (serial1.IsOpen)
                {
                    try
                    {
                        string message = serial1.ReadLine();

                        // BeginInvoke queues the parse and does not wait, so reading carries on at
                        // once. Each lambda captures its own message local, so every queued parse
                        // gets its own line.
                        this.Dispatcher.BeginInvoke((System.Action)(() =>
                        {
                            if (message.Substring(0, 1) == "S")
                            {
                                txt_terazi.Background = Brushes.LightGreen;
                                txt_terazi.Foreground = Brushes.Black;

                                string veri = message.Trim(new char[] { 'S' }).Trim(new char[] { 'U' }).Trim().ToLower().Replace("kg", "").Replace(".", ",").Replace(" ", "");

                                try
                                {
                                    TeraziValue = Convert.ToDouble(veri);
                                    txt_terazi.Text = TeraziValue + "Kg";
                                    Terazi1Sabitmi = true;
                                }
                                catch (Exception ex)
                                {
                                    TeraziValue = 0;
                                    txt_terazi.Text = "HATA";
                                    Terazi1Sabitmi = false;
                                }
                            }

                            // An unstable frame updates only the text. TeraziValue keeps the last
                            // stable weight, and Terazi1Sabitmi is set to false.
                            if (message.Substring(0, 1) == "U")
                            {

                                txt_terazi.Background = Brushes.Red;
                                txt_terazi.Foreground = Brushes.White;

                                string veri = message.Trim(new char[] { 'S' }).Trim(new char[] { 'U' }).Trim().ToLower().Replace("kg", "").Replace(".", ",").Replace(" ", "");

                                try
                                {
                                    txt_terazi.Text = Convert.ToDouble(veri) + "Kg";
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
                        System.Windows.MessageBox.Show(ex.ToString());
                    }
                }
            }
        }

        /// <summary>
        /// Switches the whole basket to tariff 1, but only while the payment buttons are enabled.
        /// Each line loses its discount rate and amount and gets its stock's Price1. The product
        /// buttons then redraw their prices, and TutarHesapla recomputes the totals.
        /// </summary>
        private void Press_F9_Press(object sender, System.Windows.Input.ExecutedRoutedEventArgs e)
        {
            //swap to 1. falls back to Price1
            if (odeme_btn_group.IsEnabled == true)
            {
                SatisFiyatTarife = (int)PriceTable.Fiyat1;
                // Each basket line's Tag must hold its DPV_STOKLAR; any other Tag makes the cast
                // throw.
                foreach (var urun in SepeturunListesi)
                {

                    var stok = (DPV_STOKLAR)urun.Tag;

                    urun.IskontoOrani = decimal.Zero;
                    urun.IskontoTutar = decimal.Zero;
                    urun.BirimFiyatAyarla(Convert.ToDecimal(stok.Price1));
                }

                // The cast in foreach assumes every child of UrunlerGrid is an UrunButton; any
                // other child type throws InvalidCastException.
                foreach (UrunButton item in UrunlerGrid.Children)
                {
                    item.fiyatGuncelle();
                }

                TutarHesapla();
            }
        }

        /// <summary>
        /// Before closing, a non-empty basket is saved once with SiparisKaydetVeyaGuncelle, and
        /// then the main screen's close handler runs. If the save throws, the close is skipped, but
        /// the finally block still resets the flag.
        /// </summary>
        private void Press_ESC_Press(object sender, System.Windows.Input.ExecutedRoutedEventArgs e)
        {
            try { 
           
            if(SepeturunListesi.Count > 0 )
            { 
                // AlreadySavedForClose stops a second save while this close is in progress. The
                // finally block sets it back to false, so the next ESC press starts unguarded.
                if(!AlreadySavedForClose)
                {
                    SiparisKaydetVeyaGuncelle();
                        AlreadySavedForClose = true;
                    }
            }
          

            _anaEkran.Btn_arasatis_kapat_my_Click(btn_arasatis_kapat, e);
        }
            finally
            {
                AlreadySavedForClose = false;
            }
        }

        /// <summary>
        /// Same steps as the other tariff keys, using tariff 0 and Price0. It also needs
        /// MALIYET_FIYAT_GOSTER to be true; false or null does nothing.
        /// </summary>
        private void Press_Ctrl_F9_Press(object sender, System.Windows.Input.ExecutedRoutedEventArgs e)
        {
            //swap to 0. falls back to Price0 
            if (odeme_btn_group.IsEnabled == true)
            {

                if(Genel.AYARLAR.MALIYET_FIYAT_GOSTER == true)
                {
                    SatisFiyatTarife = (int)PriceTable.Fiyat0;
                    foreach (var urun in SepeturunListesi)
                    {

                        var stok = (DPV_STOKLAR)urun.Tag;

                        urun.IskontoOrani = decimal.Zero;
                        urun.IskontoTutar = decimal.Zero;
                        urun.BirimFiyatAyarla(Convert.ToDecimal(stok.Price0));
                    }

                    foreach (UrunButton item in UrunlerGrid.Children)
                    {
                        item.fiyatGuncelle();
                    }

                    TutarHesapla();
                }

            }
        }

        /// <summary>
        /// Same steps as F9, using tariff 2 and each stock's Price2.
        /// </summary>
        private void Key_F10_Press(object sender, System.Windows.Input.ExecutedRoutedEventArgs e)
        {
            //swap to 2. falls back to Price2
            if (odeme_btn_group.IsEnabled == true)
            {
                SatisFiyatTarife = (int)PriceTable.Fiyat2;
                foreach (var urun in SepeturunListesi)
                {

                    var stok = (DPV_STOKLAR)urun.Tag;

                    urun.IskontoOrani = decimal.Zero;
                    urun.IskontoTutar = decimal.Zero;
                    urun.BirimFiyatAyarla(Convert.ToDecimal(stok.Price2));
                }

                foreach (UrunButton item in UrunlerGrid.Children)
                {
                    item.fiyatGuncelle();
                }

                TutarHesapla();
            }
        }

        /// <summary>
        /// Same steps as F9, using tariff 3 and each stock's Price3.
        /// </summary>
        private void Key_F11_Press(object sender, System.Windows.Input.ExecutedRoutedEventArgs e)
        {
            //swap to 3. falls back to Price3
            if (odeme_btn_group.IsEnabled == true)
            {
                SatisFiyatTarife = (int)PriceTable.Fiyat3;
                foreach (var urun in SepeturunListesi)
                {

                    var stok = (DPV_STOKLAR)urun.Tag;

                    urun.IskontoOrani = decimal.Zero;
                    urun.IskontoTutar = decimal.Zero;
                    urun.BirimFiyatAyarla(Convert.ToDecimal(stok.Price3));
                }

                foreach (UrunButton item in UrunlerGrid.Children)
                {
                    item.fiyatGuncelle();
                }

                TutarHesapla();
            }
        }

        /// <summary>
        /// Same steps as F9, using tariff 4 and Price4. It takes RoutedEventArgs, so it can be
        /// hooked to a plain routed event as well as to a command.
        /// </summary>
        private void Key_F12_Press(object sender, RoutedEventArgs e)
        {
           
            //swap to 4. falls back to Price4
            if (odeme_btn_group.IsEnabled == true)
            {
                SatisFiyatTarife = (int)PriceTable.Fiyat4;
                foreach (var urun in SepeturunListesi)
                {

                    var stok = (DPV_STOKLAR)urun.Tag;

                    urun.IskontoOrani = decimal.Zero;
                    urun.IskontoTutar = decimal.Zero;
                    urun.BirimFiyatAyarla(Convert.ToDecimal(stok.Price4));
                }

                foreach (UrunButton item in UrunlerGrid.Children)
                {
                    item.fiyatGuncelle();
                }

                TutarHesapla();
            }
        }

        /// <summary>
        /// Every mouse move puts focus back on txtBarcode, so keyboard input keeps landing in the
        /// barcode box.
        /// </summary>
        private void AraSatis_MouseMove(object sender, MouseEventArgs e)
        {
            txtBarcode.Focus();
        }

        public DP_SATICILAR SeciliSatisiDanismani { get ; set; }

        /// <summary>
        /// Checks whether the basket may be paid with odemeTipi, builds a single collection entry
        /// for the whole basket total, and then either sends the sale through inPosIslemi or
        /// finishes it with KasaOperasyonu.
        /// </summary>
        public void KasaButtonIslem(OdemeTipi odemeTipi)
        {
            // When the selected account is not the default one and payment-type control is on,
            // only Veresiye may go on. Any other type returns without a message.
            if (seciliveresiye.LOGICALREF != Genel.ONTANIMLICARI?.LOGICALREF && Genel.AYARLAR.SATIS_ODEMETURU_AKTIF == true)
            {
                if (odemeTipi.ToString() != "Veresiye")
                {
                    return;
                }
            }


            // A null BEDELSIZ_SATIS_AKTIF blocks every payment here, even with no zero-priced
            // line; then no line is flagged. When it is false, only zero-priced lines are marked
            // with Error and the alert is shown.
            if (Genel.AYARLAR.BEDELSIZ_SATIS_AKTIF == null || (Genel.AYARLAR.BEDELSIZ_SATIS_AKTIF == false && SepeturunListesi.Any(a => a.BirimFiyati == 0)))
            {
                foreach (var item in SepeturunListesi)
                {
                    if (item.BirimFiyati == 0)
                    {
                        item.Error = true;
                    }
                }

                JalmevexMessageBox.Alert("Bedelsiz Ürünlere Satış İzni Verilmemektedir!");
            }
            else
            {
                // A new bag replaces any earlier collections, so the collection list holds only
                // this one entry, covering the full basket total.
                TahsilatListesi = new ConcurrentBag<OdemeTahsilatItem>();
                TahsilatListesi.Add(new OdemeTahsilatItem() { Cari = SeciliVeresiye, OdemeTipi = odemeTipi, TahsilatEdilenTutar = SepeturunListesi.Sum(a => a.Tutar) });

                // The device path needs all of these: a terminal setting, Custom_YazarKasaEnable,
                // YAZARKASA_AKTIF true, and a sale that is not a return. A Veresiye sale also
                // needs VERESIYE_SATISTA_FIS_VERME to be true. For example, a Veresiye sale with
                // that setting null goes to KasaOperasyonu.
                if (ObroBex.Wpf.Classes.Genel.TerminalAyar != null && Custom_YazarKasaEnable && ObroBex.Wpf.Classes.Genel.TerminalAyar.YAZARKASA_AKTIF == true && IadeIslemi == false && !(odemeTipi == OdemeTipi.Veresiye && Genel.AYARLAR.VERESIYE_SATISTA_FIS_VERME != true))
                {
                    inPosIslemi(odemeTipi);
                }
                else
                {
                    // Without the device, the sale is closed directly and fisbasildimi is cleared,
                    // so later steps know no receipt was printed.
                    KasaOperasyonu(odemeTipi, 0, 0);
                    fisbasildimi = false;
                }



            }
        }


    }

}
