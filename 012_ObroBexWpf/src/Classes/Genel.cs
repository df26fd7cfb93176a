/*
 * Holds the application-wide static state of the point-of-sale WPF client, along with helpers that
 * use it. The state covers open sales screens, collected payments, cash register state, settings,
 * current user, service provider and tab control. Receipt and shelf-label printing read shop
 * settings from AYARLAR and terminal settings through TerminalAyar, then build DevExpress reports.
 * They print to the configured printer, or show a preview when none is set, and keep the shared
 * loading window up during slow work. Other helpers load images from bytes or from a cached
 * Resimler folder, lay out button grids, play beeps, open the on-screen keyboard and send barcode
 * templates raw to a printer.
 */
using Inpos;
using ObroBex.BLL;
using ObroBex.DAL.Dto;
using ObroBex.DAL.Models;
using ObroBex.Report;
using ObroBex.Wpf.ProgressBar;
using ObroBex.Wpf.UserControls;
using Microsoft.Extensions.DependencyInjection;
using Newtonsoft.Json;
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Data;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Printing;
using System.IO;
using System.Linq;
using System.Net.NetworkInformation;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Text;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using System.Windows.Media.Imaging;
using System.Windows.Threading;
using Application = System.Windows.Application;
using System.Windows.Interop;
using Color = System.Windows.Media.Color;

namespace ObroBex.Wpf.Classes
{
    public class Genel
    {
        /// <summary>
        /// Process-wide collections of open sales screens and collected payments, shared by every
        /// window; ConcurrentBag allows adding from several threads without extra locking.
        /// </summary>
        public static volatile ConcurrentBag<SatisAnaEkran.Ekran> ekranlar = new ConcurrentBag<SatisAnaEkran.Ekran>();
        public static volatile ConcurrentBag<RestorantSatisAnaEkran.Ekran> ekranRestorant = new ConcurrentBag<RestorantSatisAnaEkran.Ekran>();
        public static volatile ConcurrentBag<OdemeTahsilatItem> TahsilatListesi = new ConcurrentBag<OdemeTahsilatItem>();
        /// <summary>
        /// Fallback images loaded from the application's embedded resources through pack URIs,
        /// shared by every caller instead of being decoded per product or user.
        /// </summary>
        public static BitmapImage varsayilanUrunImage = new BitmapImage(new Uri("pack://application:,,,/UserControls/no-image.png"));
        public static BitmapImage varsayilanUserImage = new BitmapImage(new Uri("pack://application:,,,/UserControls/user.png"));

        public static bool HizliSatisEkraniAcikMi = false;
        public static SatisAnaEkran HizliSatisEkrani = null;
        public static RestorantSatisAnaEkran RestorantHizliSatisEkrani = null;
        public static MainWindow MainWindow = null;
        public static volatile JalmevexPopup PosSatisSonlandirPopup = null;

        /// <summary>
        /// Guid of the order currently being worked on, shared between screens through this static
        /// field.
        /// </summary>
        public static Guid aktifSiparisGuid;

        public static InposEcrState YazarKasaState { get; set; }
        public static InposEcrSaleState SatisDurumuState { get; set; }
        public static InposEcrSaleState SatisDurumuStateTmp { get; set; }
        public static InposSaleReceipt YazarKasaReceipt { get; set; }

        public static bool YazarKasaBaglandimi = false;
        public static double PLUSutunGenisligi = 0;
        public static int SatisFiyatTarifesi = 1;
        public static int MusteriEkraniAktif = 0;
        public static bool Custom_YazarKasaEnable = true;

        /// <summary>
        /// Root dependency-injection container, assigned by the caller before any code resolves
        /// services through it.
        /// </summary>
        public static IServiceProvider ServiceProvider { get; set; }

        /// <summary>
        /// Main tab host whose selected tab AktifTabKapat removes, so it must be assigned before
        /// that method runs.
        /// </summary>
        public static DevExpress.Xpf.Core.DXTabControl TabControl { get; set; }


        public static CustomerDisplay GlobalCustomerDisplay = null;

        public static readonly object CustomerDisplayLock = new object();


        private static DAL.Models.DPV_CARILER onTanimliCari;
        public static DAL.Models.DPV_CARILER ONTANIMLICARI
        {
            get { return onTanimliCari; }
            set
            {
                onTanimliCari = value;
            }
        }
        /// <summary>
        /// Shop-wide settings row; BeepPlay, SweetBeepPlay, FisBas and rafetiketiBas read it
        /// without a null check, so it must be loaded first.
        /// </summary>
        public static DAL.Models.DP_AYARLAR AYARLAR { get; set; }

        public static Encoding DefaultEncoding = Encoding.GetEncoding(1254);

        /// <summary>
        /// One loading window shared by the whole app; it is hidden instead of closed so the same
        /// instance can be shown again.
        /// </summary>
        public static ProgressBar.ProgressBar loadingWindow = new ProgressBar.ProgressBar();

        /// <summary>
        /// Shows the shared loading window above all others and keeps it out of the taskbar; pair
        /// each call with LoadingPanelClose.
        /// </summary>
        public static void LoadingPanelOpen()
        {
            loadingWindow.Show();
            loadingWindow.Topmost = true;
            loadingWindow.ShowInTaskbar = false;
        }



        public static void LoadingPanelClose()
        {
            loadingWindow.Hide();
        }

        /// <summary>Scrolls the basket to its last line, where a new or raised line is.</summary>
        public static void ScrollSepetSonItem(ScrollViewer scrollViewer)
        {
            scrollViewer?.ScrollToEnd();
        }
        /// <summary>
        /// Plays the embedded beep sound asynchronously, or does nothing when beeps are turned off
        /// in AYARLAR.
        /// </summary>
        public static void BeepPlay()
        {
            if (AYARLAR.BEEP_AKTIF == false)
                return;

            var assembly = Assembly.GetExecutingAssembly();
            var stream = ObroBex.Wpf.Properties.Resources.beep;
            var player = new System.Media.SoundPlayer(stream);
            player.Play();
        }

        /// <summary>
        /// Same as BeepPlay but with the softer embedded sound, under the same BEEP_AKTIF switch.
        /// </summary>
        public static void SweetBeepPlay()
        {
            if (AYARLAR.BEEP_AKTIF == false)
                return;

            var assembly = Assembly.GetExecutingAssembly();
            var stream = ObroBex.Wpf.Properties.Resources.sweetbeep;
            var player = new System.Media.SoundPlayer(stream);
            player.Play();
        }

        public static DAL.Models.DP_KULLANICI DP_KULLANICI { get; set; }

        /// <summary>
        /// Returns the logged-in user; when none is set it shows a message box but still returns
        /// null, so callers must check the result.
        /// </summary>
        public static DAL.Models.DP_KULLANICI AktifKullanici()
        {
            if (DP_KULLANICI == null)
            {
                System.Windows.Forms.MessageBox.Show("Aktif Kullanıcı Bulunamadı!");
            }
            return DP_KULLANICI;
        }

        /// <summary>
        /// Finds the stock view row by its logical ref and converts its AMOUNT to decimal through
        /// its string form; it expects the ref to exist, since a missing row makes repoStok null.
        /// </summary>
        public static decimal? KalanStokMiktariGetir(int LogicalRef)
        {
            var repoStok = new StoklarViewRepository().FirstOrDefault(a => a.Logicalref == LogicalRef);
            return decimal.Parse(repoStok.AMOUNT.ToString());
        }

        private static Random random = new Random();
        /// <summary>
        /// Builds a code of the requested length from uppercase letters and digits using the shared
        /// Random; for length 6 it picks six characters such as "A7K2QZ".
        /// </summary>
        public static string RandomString(int length)
        {
            const string chars = "ABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789";
            return new string(Enumerable.Repeat(chars, length)
              .Select(s => s[random.Next(s.Length)]).ToArray());
        }

        /// <summary>
        /// Removes whichever DevExpress tab is currently selected in TabControl.
        /// </summary>
        public static void AktifTabKapat()
        {
            var tabItem = (DevExpress.Xpf.Core.DXTabItem)TabControl.SelectedItem;
            TabControl.Items.Remove(tabItem);
        }
        /// <summary>
        /// Prints a sales receipt for the given ticket. It prints when the terminal's receipt
        /// printer is enabled, or always when parametreyeBakma is true, because &amp;&amp; binds
        /// tighter than ||. Any exception only hides the loading window, so printing failures pass
        /// silently.
        /// </summary>
        public static async void FisBas(DAL.Models.DP_FIS fatura, bool musteriBakiyesiGorunsunmMu, bool parametreyeBakma)
        {
            try
            {
                if (TerminalAyar != null && TerminalAyar.FIS_YAZICI_AKTIF == true || parametreyeBakma == true)
                {
                    var sepetBasilacak = new List<SepetdekiUrunlerFisi>();
                    var musteri = new CarilerViewRepository().FirstOrDefault(a => a.LOGICALREF == fatura.CLIENTREF);
                    // Loads the ticket's lines and, in one query, the stock rows they refer to, so
                    // product names are looked up in memory instead of per line.
                    var fisDetaylariBas = new FisHareketleriRepository().GetAll(a => a.FICHEREF == fatura.LOGICALREF);
                    var stokUrunIds = fisDetaylariBas.Select(a => a.STOCKREF).ToList();
                    var stoklar = new StoklarViewRepository().GetAll(a => stokUrunIds.Contains(a.Logicalref)).ToList();

                    foreach (var sepet in fisDetaylariBas)
                    {


                        // Price and total are rounded to 2 places away from zero, so 12.345
                        // becomes 12.35, then formatted with ToPara with the currency symbol
                        // stripped; a line whose stock row is missing would throw here.
                        sepetBasilacak.Add(new DAL.Dto.SepetdekiUrunlerFisi
                        {
                            UrunAdi = stoklar.Where(a => a.Logicalref == sepet.STOCKREF).FirstOrDefault().Name,
                            Fiyat = decimal.Round(decimal.Parse(sepet.PRICE.ToString()), 2, MidpointRounding.AwayFromZero).ToPara().Replace("₺", ""),
                            Kdv = sepet.VAT.ToString(),
                            Adet = sepet.AMOUNT.ToString(),
                            Tutar = decimal.Round(decimal.Parse(sepet.TOTAL.ToString()), 2, MidpointRounding.AwayFromZero).ToPara().Replace("₺", "")
                        });

                    }

                    // Seeds the daily receipt counter and its date when they were never set, so
                    // the comparison below has values to work on.
                    AYARLAR.FIS_GUN_TARIH = AYARLAR.FIS_GUN_TARIH ?? DateTime.Now;
                    AYARLAR.FIS_SIRA_NO = AYARLAR.FIS_SIRA_NO ?? 0;

                    DateTime gun = DateTime.Now;
                    int? fissirano = 0;

                    // Compares only the day of year of now against the stored date: on a match the
                    // counter goes up by one; otherwise it restarts at 1 and today is stored.
                    // Either way the settings row is saved.
                    if (gun.DayOfYear == AYARLAR.FIS_GUN_TARIH.Value.DayOfYear)
                    {
                        fissirano = AYARLAR.FIS_SIRA_NO + 1;
                        AYARLAR.FIS_SIRA_NO = fissirano;
                        new AyarlarRepository().Update(AYARLAR);
                    }
                    else
                    {
                        fissirano = +1;
                        AYARLAR.FIS_SIRA_NO = fissirano;

                        AYARLAR.FIS_GUN_TARIH = DateTime.Now;
                        new AyarlarRepository().Update(AYARLAR);
                    }


                    var sepetFisReport = new SepetdekiUrunlerFisiReport();

                    // The 58mm flag selects the narrower report page width; otherwise the wider
                    // width is used.
                    if (TerminalAyar.FISYAZICI_58MM == true)
                    {
                        sepetFisReport.PageWidth = 570;
                    }
                    else { sepetFisReport.PageWidth = 795; }

                    // An optional header logo is stored in settings as Base64 and decoded into the
                    // report's top image.
                    if (!string.IsNullOrEmpty(AYARLAR.FIS_UST_RESIM))
                    {
                        MemoryStream image_stream = new MemoryStream(Convert.FromBase64String(AYARLAR.FIS_UST_RESIM));
                        sepetFisReport.fis_ust_image.Image = System.Drawing.Image.FromStream(image_stream);
                    }

                    LoadingPanelOpen();
                    sepetFisReport.PrinterName = TerminalAyar.ONDEGER_FIS_YAZICI;
                    sepetFisReport.DataSource = sepetBasilacak;
                    sepetFisReport.Parameters["Tarih"].Value = "Tarih:" + fatura?.DATE_.Value.ToShortDateString();
                    sepetFisReport.Parameters["Saat"].Value = "Saat:" + fatura?.DATE_.Value.ToShortTimeString();
                    sepetFisReport.Parameters["ToplamTutar"].Value = fatura?.NETTOTAL.ToPara();
                    sepetFisReport.Parameters["AraTutar"].Value = fatura?.GROSSTOTAL.ToPara();
                    sepetFisReport.Parameters["KdvTutar"].Value = fatura?.TOTALVAT.ToPara();
                    sepetFisReport.Parameters["Aciklama"].Value = AYARLAR.FIS_ACIKLAMA;
                    sepetFisReport.Parameters["FisNo"].Value = fatura?.FICHENO;
                    sepetFisReport.Parameters["Kasiyer"].Value = fatura?.SALESMANREF;

                    sepetFisReport.lbl__iade_fisno.Text = "";
                    // Return tickets, whose TRCODE equals IdenInput, get a banner line with the
                    // ticket number; for other tickets the label is cleared to an empty string.
                    if (fatura?.TRCODE == (int)TRCodeType.IdenInput)
                    {
                        sepetFisReport.lbl__iade_fisno.Text = "*** İade Fişidir (" + fatura?.FICHENO + ") ***";
                    }

                    // Customer name and balance are printed only when the ticket belongs to a
                    // customer other than the default one set in AYARLAR.
                    if (musteri.LOGICALREF != AYARLAR.ONDEGER_CARI_ID)
                    {

                        sepetFisReport.Parameters["Musteri"].Value = musteri.DEFINITION_;
                        sepetFisReport.Parameters["MusteriBakiyesi"].Value = "Bakiye:" + Convert.ToDecimal(musteri.BAKIYE).ToPara();
                    }

                    sepetFisReport.CreateDocument();
                    LoadingPanelClose();

                    // With no default receipt printer configured, the report opens in a preview
                    // dialog instead of printing directly.
                    if (string.IsNullOrEmpty(TerminalAyar.ONDEGER_FIS_YAZICI))
                    {
                        sepetFisReport.ShowPreviewDialog();
                    }
                    else
                    {
                        sepetFisReport.Print();
                    }
                }
            }
            catch (Exception ex)
            {
                LoadingPanelClose();
            }
        }

        /// <summary>
        /// Reads terminal settings from the first line of the terminal.obrobex file as JSON on
        /// every access. If the file is missing or unreadable, it returns a default TerminalAyarDto
        /// instead of throwing, so repeated reads in one method reopen the file each time.
        /// </summary>
        public static TerminalAyarDto TerminalAyar
        {
            get
            {
                try
                {
                    StreamReader reader = File.OpenText("terminal.obrobex");
                    string veri = reader.ReadLine();
                    reader.Close();
                    TerminalAyarDto ayar = new TerminalAyarDto();
                    ayar = JsonConvert.DeserializeObject<TerminalAyarDto>(veri);
                    return ayar;
                }
                catch (Exception e)
                {
                    return new TerminalAyarDto();
                }
            }
        }

        /// <summary>
        /// Rebuilds the grid for a button panel: it clears all rows, columns and children, then
        /// adds ceil(totalButtons/columnCount) auto-height rows and equal star columns. For
        /// example, 10 buttons in 4 columns give 3 rows and columns of 0.25*. It returns that
        /// column width for the caller.
        /// </summary>
        public static GridLength CreateDynamicGrid(Grid dynamicGrid, int totalButtons, int columnCount)
        {
            int rowCount = (int)Math.Ceiling((double)totalButtons / columnCount);

            dynamicGrid.RowDefinitions.Clear();
            dynamicGrid.ColumnDefinitions.Clear();
            dynamicGrid.Children.Clear();

            GridLength columnWidth = new GridLength(1, GridUnitType.Star);
            if (columnCount > 0)
            {
                columnWidth = new GridLength(1.0 / columnCount, GridUnitType.Star);
            }

            for (int i = 0; i < rowCount; i++)
            {
                dynamicGrid.RowDefinitions.Add(new RowDefinition { Height = GridLength.Auto });
            }
            for (int j = 0; j < columnCount; j++)
            {
                dynamicGrid.ColumnDefinitions.Add(new ColumnDefinition { Width = columnWidth });
            }

            return columnWidth;
        }

        /// <summary>
        /// Fills a raw printer template by replacing each property name of tanimlar with that
        /// property's value. Non-string properties give null, and string.Replace with null removes
        /// the name from the template. The result is sent unchanged to the printer, and the method
        /// returns true once the send call returns.
        /// </summary>
        public static bool UrunFormatliBarkodYazdir(string YaziciAdi, DP_TASARIM Sablon, BarkodTanimlariDto tanimlar)
        {

            string template = Sablon.TASARIM_DETAY;
            foreach (var property in tanimlar.GetType().GetProperties())
            {
                string value = property.GetValue(tanimlar, null) as string;
                template = template.Replace(property.Name, value);
            }

            RawPrinterHelper.SendStringToPrinter(YaziciAdi, template);
            return true;
        }

        /// <summary>
        /// Maps each of the twelve Turkish letters to the paired ASCII letter by index, so
        /// "Şırınga" becomes "Siringa"; both arrays must stay the same length and order.
        /// </summary>
        public static string ReplaceTurksihEnglishCharacter(string message)
        {
            char[] turkceKarakterler = { 'ö', 'Ö', 'ü', 'Ü', 'ç', 'Ç', 'İ', 'ı', 'Ğ', 'ğ', 'Ş', 'ş' };
            char[] ingilizceKarakterler = { 'o', 'O', 'u', 'U', 'c', 'C', 'I', 'i', 'G', 'g', 'S', 's' };
            for (int i = 0; i < turkceKarakterler.Length; i++)
            {
                message = message.Replace(turkceKarakterler[i], ingilizceKarakterler[i]);
            }
            return message;
        }

        /// <summary>
        /// Decodes image bytes into a BitmapImage, returning null for null or empty input. OnLoad
        /// caching reads all pixels before the stream is disposed, and Freeze makes the image
        /// usable from other threads.
        /// </summary>
        public static BitmapImage LoadImage(byte[] imageData)
        {
            if (imageData == null || imageData.Length == 0) return null;
            var image = new BitmapImage();
            using (var mem = new MemoryStream(imageData))
            {
                mem.Position = 0;
                image.BeginInit();
                image.CreateOptions = BitmapCreateOptions.PreservePixelFormat;
                image.CacheOption = BitmapCacheOption.OnLoad;
                image.UriSource = null;
                image.StreamSource = mem;
                image.EndInit();
            }
            image.Freeze();
            return image;
        }

        /// <summary>
        /// Win32 calls used by klavyeAc to detect a 32-bit process on 64-bit Windows and turn off
        /// System32 file-system redirection for the current thread.
        /// </summary>
        [DllImport("Kernel32.dll", SetLastError = true, CharSet = CharSet.Unicode, EntryPoint = "IsWow64Process")]
        static extern bool IsWow64Process(IntPtr hProcess, out bool Wow64Process);


        [DllImport("Kernel32.dll", SetLastError = true, CharSet = CharSet.Unicode, EntryPoint = "Wow64DisableWow64FsRedirection")]
        static extern bool Wow64DisableWow64FsRedirection(out IntPtr OldValue);

        /// <summary>
        /// Starts the Windows on-screen keyboard unless an osk process is already running. Under
        /// WOW64, redirection is disabled first so that "osk" resolves from the real System32
        /// folder. Errors are shown in an alert.
        /// </summary>
        public static void klavyeAc()
        {
            try
            {
                Process[] osk = Process.GetProcessesByName("osk");

                if (osk.Any())
                    return;
                bool isWow64 = false;
                Genel.IsWow64Process(Process.GetCurrentProcess().Handle, out isWow64);
                if (isWow64)
                {
                    IntPtr OldValue = IntPtr.Zero;
                    bool ret = Genel.Wow64DisableWow64FsRedirection(out OldValue);
                }
                Process.Start(new ProcessStartInfo()
                {
                    UseShellExecute = true,
                    FileName = "osk"
                });
            }
            catch (Exception ex)
            {

                JalmevexMessageBox.Alert(ex.Message);
            }
        }

        #region Rafetiketi Yazdır
        /// <summary>
        /// Prints a shelf label for each stock item by building its own one-item report and
        /// appending that report's pages to a master report. With no default printer configured it
        /// shows a preview. Otherwise it prints scaled to page width and then deletes the printed
        /// items' rows from the shelf-label list. Errors are shown in an alert.
        /// </summary>
        public static void rafetiketiBas(List<DPV_STOKLAR> liste)
        {
            try
            {
                RafEtiketiReportYerli master = new RafEtiketiReportYerli();

                if (TerminalAyar.FISYAZICI_58MM == true)
                {
                    master.PageWidth = 476;
                }
                else
                {
                    master.PageWidth = 795;
                }

                foreach (var btn in liste)
                {
                    List<DPV_STOKLAR> etiketListesi = new List<DPV_STOKLAR>();
                    // Sets the shown net price on the passed item itself. With weight 1, 0 or null
                    // it is Price1; otherwise it is Price1 divided by the weight, so Price1 30
                    // with weight 0.5 gives 60. The result is rounded to 2 places.
                    if (btn.WEIGHT == 1 || btn.WEIGHT == 0 || btn.WEIGHT == null)
                    {
                        btn.NETPRICE = btn.Price1;
                        btn.NETPRICE = Math.Round((double)btn.NETPRICE, 2);
                    }
                    else
                    {
                        btn.NETPRICE = (1 / btn.WEIGHT) * btn.Price1;
                        btn.NETPRICE = Math.Round((double)btn.NETPRICE, 2);
                    }

                    etiketListesi.Add(btn);

                    RafEtiketiReportYerli drep = new RafEtiketiReportYerli();

                    if (TerminalAyar.FISYAZICI_58MM == true)
                    {
                        drep.PageWidth = 476;
                    }
                    else
                    {
                        drep.PageWidth = 795;
                    }

                    drep.PrinterName = TerminalAyar.ONDEGER_FIS_YAZICI;
                    drep.DataSource = etiketListesi;
                    drep.Parameters["FirmaAdi"].Value = AYARLAR.FIRMA_ADI;
                    
                    // When no price-change date is stored, the label shows January 1st of the
                    // current year.
                    if(btn.PRICE_DATE != null)
                    {
                        drep.Parameters["FiyatDegisimTarihi"].Value = btn.PRICE_DATE.Value.ToShortDateString();
                    }
                    else
                    {
                        DateTime dat = new DateTime(DateTime.Now.Year, 01, 01);
                        drep.Parameters["FiyatDegisimTarihi"].Value = dat.ToShortDateString();
                    }
                    
                    drep.CreateDocument();
                    master.Pages.AddRange(drep.Pages);
                }
                // Page numbers run across all appended label pages instead of restarting for each
                // item's report.
                master.PrintingSystem.ContinuousPageNumbering = true;
                DevExpress.XtraReports.UI.ReportPrintTool tool = new DevExpress.XtraReports.UI.ReportPrintTool(master, false);
                if (string.IsNullOrEmpty(TerminalAyar.ONDEGER_FIS_YAZICI))
                {
                    tool.ShowPreviewDialog();
                }
                else
                {
                    tool.PrintingSystem.Document.AutoFitToPagesWidth = 1;
                    tool.PrintingSystem.Document.ScaleFactor = 0.4729064f;
         
                    tool.Print();
                    // Clearing the pending shelf-label entries happens only after a direct print,
                    // so a preview leaves them in the list.
                    foreach (var item in liste)
                    {
                        DP_RAF_ETIKET_LISTESI radan_silinecek = new DP_RAF_ETIKET_LISTESI();

                        var stokblg = new RafEtiketListesiRepository().GetAll(x => x.STOCKREF == item.Logicalref).ToList();

                        foreach (var silinecektir in stokblg)
                        {
                            new RafEtiketListesiRepository().Delete(silinecektir);
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                JalmevexMessageBox.Alert(ex.Message);
            }
        }
        #endregion


        private static List<UrunResim> ResimListesi { get; set; }

        private static List<UrunResim> _resimListesi;

        /// <summary>
        /// Names the image format from its leading signature bytes. It returns "JPG" for null
        /// input, input shorter than 4 bytes, or an unknown signature. A WEBP match needs the RIFF
        /// header plus the format tag at bytes 8 to 11.
        /// </summary>
        public static string ResimTuruBelirle(byte[] resimBaytlari)
        {
            if (resimBaytlari == null || resimBaytlari.Length < 4)
            {
                return "JPG";
            }

            if (resimBaytlari[0] == 0xFF && resimBaytlari[1] == 0xD8 && resimBaytlari[2] == 0xFF)
            {
                return "JPEG";
            }

            if (resimBaytlari[0] == 0x89 && resimBaytlari[1] == 0x50 && resimBaytlari[2] == 0x4E && resimBaytlari[3] == 0x47)
            {
                return "PNG";
            }

            if (resimBaytlari[0] == 0x47 && resimBaytlari[1] == 0x49 && resimBaytlari[2] == 0x46)
            {
                return "GIF";
            }

            if (resimBaytlari[0] == 0x42 && resimBaytlari[1] == 0x4D)
            {
                return "BMP";
            }

            if (resimBaytlari[0] == 0x52 && resimBaytlari[1] == 0x49 && resimBaytlari[2] == 0x46 && resimBaytlari[3] == 0x46)
            {
                if (resimBaytlari[8] == 0x57 && resimBaytlari[9] == 0x45 && resimBaytlari[10] == 0x42 && resimBaytlari[11] == 0x50)
                {
                    return "WEBP";
                }
            }

            return "JPG";
        }

        /// <summary>
        /// Pairs a product code, taken from an image file name, with its decoded image.
        /// </summary>
        public class UrunResim
        {
            public string UrunCode { get; set; }
            public BitmapImage Resim { get; set; }
        }

        /// <summary>
        /// Guards the one-time load of the image cache so that concurrent first calls load the
        /// folder only once.
        /// </summary>
        private static object _lock = new object();

        /// <summary>
        /// Returns the cached image for a product code, loading the Resimler folder on first use
        /// through double-checked locking. Once loaded, the cache is never refreshed. An unknown
        /// code falls back to the entry from a file named "default"; a blank code or any exception
        /// gives null.
        /// </summary>
        public static UrunResim ResimGetir(string urunCode)
        {
            try
            {
                if (_resimListesi == null)
                {
                    lock (_lock)
                    {
                        if (_resimListesi == null)
                        {
                            _resimListesi = KlasordenResimleriYukle();
                        }
                    }
                }

                if (!string.IsNullOrWhiteSpace(urunCode))
                {
                    var bulunan = _resimListesi.FirstOrDefault(a => a.UrunCode == urunCode);

                    if (bulunan == null)
                    {
                        bulunan = _resimListesi.FirstOrDefault(a => a.UrunCode == "default");
                    }

                    return bulunan;
                }
            }
            catch
            {
            }

            return null;
        }

        /// <summary>
        /// Loads every supported image directly inside the Resimler folder next to the executable,
        /// matching extensions case-insensitively. Each image is keyed by its file name without
        /// extension, decoded at 200 pixels wide and frozen. An unreadable file is skipped, and a
        /// missing folder gives an empty list.
        /// </summary>
        private static List<UrunResim> KlasordenResimleriYukle()
        {
            var liste = new List<UrunResim>();

            var desteklenenUzantilar = new[]
            {
               ".jpg", ".jpeg", ".png", ".gif", ".bmp", ".webp"
            };

            var basePath = AppDomain.CurrentDomain.BaseDirectory;
            var resimKlasoru = Path.Combine(basePath, "Resimler");

            if (!Directory.Exists(resimKlasoru))
                return liste;

            var dosyalar = Directory.EnumerateFiles(
                    resimKlasoru,
                    "*.*",
                    SearchOption.TopDirectoryOnly
                )
                .Where(f => desteklenenUzantilar.Contains(Path.GetExtension(f).ToLower()));

            foreach (var dosya in dosyalar)
            {
                try
                {
                    var fileInfo = new FileInfo(dosya);

                    var img = new BitmapImage();
                    img.BeginInit();
                    img.UriSource = new Uri(fileInfo.FullName);
                    img.CacheOption = BitmapCacheOption.OnLoad;
                    img.CreateOptions = BitmapCreateOptions.DelayCreation;
                    img.DecodePixelWidth = 200;
                    img.EndInit();
                    img.Freeze();

                    var urunResim = new UrunResim
                    {
                        UrunCode = Path.GetFileNameWithoutExtension(fileInfo.Name),
                        Resim = img
                    };

                    liste.Add(urunResim);
                }
                catch
                {
                }
            }

            return liste;
        }

    }
}
