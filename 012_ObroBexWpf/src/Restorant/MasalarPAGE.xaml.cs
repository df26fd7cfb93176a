/*
 * Drives the restaurant table-plan window. It builds one button per area and one coloured tile per
 * table from repository data, and a click on a tile opens the order screen for that table.
 * LoadBolgeler fills the area strip and triggers the first LoadMasalar(-1). Area clicks set
 * seciliBolgeID and seciliBolgeAdi and reload the tiles, and a 30-second timer reloads them with
 * the current area. A 5-second timer prints unprinted order lines per table and stock, and a
 * 1-second timer drives the clock; the window's Closed handler stops and detaches all three
 * timers.
 */
using DevExpress.Mvvm;
using DevExpress.Mvvm.POCO;
using LiveCharts;
using LiveCharts.Wpf;
using ObroBex.DAL.Models;
using ObroBex.BLL;
using ObroBex.Wpf.Classes;
using ObroBex.Wpf.Popup;
using System.Runtime;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Threading;
using static ObroBex.Wpf.Classes.Genel;
using DevExpress.XtraPrinting;

namespace ObroBex.Wpf.Restorant
{
  /// <summary>
  /// MasalarPAGE.xaml etkileşim mantığı
  /// </summary>
  public partial class MasalarPAGE : Window
  {
    public static SatisAnaEkran HizliSatisEkrani = null;
    /// <summary>
    /// Selected area filter, where -1 means the "Tümü" (all areas) choice. It is passed straight to
    /// LoadMasalar by the refresh timer and after each order dialog.
    /// </summary>
    private int seciliBolgeID = -1;
    /// <summary>
    /// LoadMasalar reads this as the fallback area name stored on each tile, so it must be set
    /// before LoadMasalar runs.
    /// </summary>
    private string seciliBolgeAdi = "";
    /// <summary>
    /// Each flag mirrors whether its timer has been started. This lets the Baslat/Durdur pairs be
    /// called repeatedly without starting a timer twice or stopping one that never ran.
    /// </summary>
    private bool timerAktif = false;
    private bool yazdirmaTimerAktif = false;
    private bool saatTimerAktif = false;
    /// <summary>
    /// All three timers are created lazily on first start and set back to null when the window
    /// closes.
    /// </summary>
    private DispatcherTimer yenilemeTimer;
    private DispatcherTimer yazdirmaTimer;
    private DispatcherTimer saatTimer;
    /// <summary>
    /// LoadMasalar overwrites this with the open order of each occupied table in panel order. After
    /// a load it holds the last occupied table's order, or the initial empty object if no table is
    /// occupied.
    /// </summary>
    private DP_SIPARIS _seciliSiparis = new DP_SIPARIS();

    // Durum sembolleri
    private const string BOS_SEMBOL = "⎯";
    private const string DOLU_SEMBOL = "✕";
    private const string REZERVE_SEMBOL = "▲";

    // Sabit masa renkleri
    private static readonly SolidColorBrush BOS_MASA_RENK = new SolidColorBrush((Color)ColorConverter.ConvertFromString("#00bf63"));
    private static readonly SolidColorBrush DOLU_MASA_RENK = new SolidColorBrush((Color)ColorConverter.ConvertFromString("#5e2f98"));
    private static readonly SolidColorBrush REZERVE_MASA_RENK = new SolidColorBrush((Color)ColorConverter.ConvertFromString("#ff6d4d"));

    // Bölge buton renkleri
    private static readonly List<SolidColorBrush> bolgeRenkleri = new List<SolidColorBrush>
      {
          new SolidColorBrush((Color)ColorConverter.ConvertFromString("#9d80c0")),
          new SolidColorBrush((Color)ColorConverter.ConvertFromString("#9d80c0")),
          new SolidColorBrush((Color)ColorConverter.ConvertFromString("#9d80c0")),
          new SolidColorBrush((Color)ColorConverter.ConvertFromString("#9d80c0")),
          new SolidColorBrush((Color)ColorConverter.ConvertFromString("#9d80c0")),
          new SolidColorBrush((Color)ColorConverter.ConvertFromString("#9d80c0")),
          new SolidColorBrush((Color)ColorConverter.ConvertFromString("#9d80c0")),
          new SolidColorBrush((Color)ColorConverter.ConvertFromString("#9d80c0")),
      };

    public MasalarPAGE()
    {
      // InitializeComponent must run first because LoadBolgeler fills BolgePanel and, through
      // LoadMasalar(-1), MasaPanel.
      InitializeComponent();
      LoadBolgeler();

      // Timer'ları başlat
      BaslatYenilemeTimer();
      // The timers start only after the first load. The date and clock texts stay unchanged until
      // the first tick one second later, and the user name is read only once here.
      BaslatYazdirmaTimer();
      BaslatSaatTimer();
      GuncelleAktifKullanici();

      // Pencere kapatıldığında timer'ları durdur
      this.Closed += MasalarPAGE_Closed;
    }

    /// <summary>
    /// Creates the timer and hooks its Tick only on the first call. Later calls after a stop just
    /// restart it, so the handler is never attached twice.
    /// </summary>
    private void BaslatYenilemeTimer()
    {
      if (yenilemeTimer == null)
      {
        yenilemeTimer = new DispatcherTimer();
        yenilemeTimer.Interval = TimeSpan.FromSeconds(30); // 30 saniyede bir
        yenilemeTimer.Tick += YenilemeTimer_Tick;
      }

      if (!timerAktif)
      {
        yenilemeTimer.Start();
        timerAktif = true;
      }
    }

    private void DurdurYenilemeTimer()
    {
      if (yenilemeTimer != null && timerAktif)
      {
        yenilemeTimer.Stop();
        timerAktif = false;
      }
    }

    /// <summary>
    /// Rebuilds the whole table panel with the current area filter every 30 seconds, so status,
    /// totals and minute counters stay current. LoadMasalar already reports its own errors in a
    /// message box, so a failing database shows one on each tick.
    /// </summary>
    private void YenilemeTimer_Tick(object sender, EventArgs e)
    {
      try
      {
        LoadMasalar(seciliBolgeID);
        System.Diagnostics.Debug.WriteLine($"Masalar yenilendi: {DateTime.Now}");
      }
      catch (Exception ex)
      {
        System.Diagnostics.Debug.WriteLine("Masa yenileme hatası: " + ex.Message);
      }
    }

    // Yazdırma timer metodları
    private void BaslatYazdirmaTimer()
    {
      // Same lazy create-then-start pattern as the refresh timer, with a 5-second period for the
      // print scan.
      if (yazdirmaTimer == null)
      {
        yazdirmaTimer = new DispatcherTimer();
        yazdirmaTimer.Interval = TimeSpan.FromSeconds(5); // 5 saniyede bir
        yazdirmaTimer.Tick += YazdirmaTimer_Tick;
      }

      if (!yazdirmaTimerAktif)
      {
        yazdirmaTimer.Start();
        yazdirmaTimerAktif = true;
      }
    }

    private void DurdurYazdirmaTimer()
    {
      if (yazdirmaTimer != null && yazdirmaTimerAktif)
      {
        yazdirmaTimer.Stop();
        yazdirmaTimerAktif = false;
      }
    }

    // Saat timer metodları
    private void BaslatSaatTimer()
    {
      // A 1-second period, so the seconds field of SaatText advances on every tick.
      if (saatTimer == null)
      {
        saatTimer = new DispatcherTimer();
        saatTimer.Interval = TimeSpan.FromSeconds(1); // Her saniye güncelle
        saatTimer.Tick += SaatTimer_Tick;
      }

      if (!saatTimerAktif)
      {
        saatTimer.Start();
        saatTimerAktif = true;
      }
    }

    private void DurdurSaatTimer()
    {
      if (saatTimer != null && saatTimerAktif)
      {
        saatTimer.Stop();
        saatTimerAktif = false;
      }
    }

    private void SaatTimer_Tick(object sender, EventArgs e)
    {
      try
      {
        DateTime simdi = DateTime.Now;
        // The formats give day.month.four-digit-year and 24-hour hours:minutes:seconds; a quarter
        // past two in the afternoon shows as 14:15:00.
        TarihText.Text = simdi.ToString("dd.MM.yyyy");
        SaatText.Text = simdi.ToString("HH:mm:ss");
      }
      catch (Exception ex)
      {
        System.Diagnostics.Debug.WriteLine("Saat güncelleme hatası: " + ex.Message);
      }
    }

    /// <summary>
    /// Reads the logged-in user from the shared Genel.DP_KULLANICI once at construction. A null
    /// user and a null name get different placeholder texts.
    /// </summary>
    private void GuncelleAktifKullanici()
    {
      try
      {
        // Genel.DP_KULLANICI üzerinden aktif kullanıcı bilgisini alıyoruz
        if (Genel.DP_KULLANICI != null)
        {
          AktifKullaniciText.Text = Genel.DP_KULLANICI.ADI_SOYADI ?? "Bilinmeyen Kullanıcı";
        }
        else
        {
          AktifKullaniciText.Text = "Kullanıcı Bulunamadı";
        }
      }
      catch (Exception ex)
      {
        System.Diagnostics.Debug.WriteLine("Aktif kullanıcı güncelleme hatası: " + ex.Message);
        // On any exception the label still shows a value rather than being left as it was.
        AktifKullaniciText.Text = "Hata";
      }
    }

    private void YazdirmaTimer_Tick(object sender, EventArgs e)
    {
      try
      {
        YazdirilmamisSiparisleriYazdir();
      }
      catch (Exception ex)
      {
        System.Diagnostics.Debug.WriteLine("Yazdırma hatası: " + ex.Message);
      }
    }

    /// <summary>
    /// Runs on every print tick. It loads all unprinted order lines, groups them by table
    /// (VARLIKID) and then by stock (STOCKREF), and prints one receipt per table-and-stock group.
    /// Lines are marked PRINTED only after the printer call returns true, so failed or unconfigured
    /// groups are picked up again on the next tick.
    /// </summary>
    private void YazdirilmamisSiparisleriYazdir()
    {
      try
      {
        // Repository'ler oluştur
        var yazdirmaRepo = new YazdirmaRepository();
        var siparisHareketRepo = new SiparisHareketRepository();

        // Yazdırılmamış siparişleri bul
        var yazdirilmamisSiparisler = siparisHareketRepo.GetAll(x =>
            x.PRINTED == false || x.PRINTED == null).ToList();

        if (yazdirilmamisSiparisler.Count > 0)
        {
          // Lines with no VARLIKID are dropped by the grouping below. They stay unprinted and are
          // found again on every later tick; the same holds for lines without STOCKREF.
          System.Diagnostics.Debug.WriteLine($"{yazdirilmamisSiparisler.Count} adet yazdırılmamış sipariş bulundu.");

          // Masa bilgisine göre grupla
          var yazdirilacakGruplar = yazdirilmamisSiparisler
              .Where(x => x.VARLIKID != null)
              .GroupBy(x => x.VARLIKID.Value)
              .ToList();

          foreach (var masaGrubu in yazdirilacakGruplar)
          {
            int varlikID = masaGrubu.Key;

            // Masa bilgisini al
            var masalar = new VarliklarRepository();
            // One table lookup per group. A table missing from VarliklarRepository skips its whole
            // group.
            var masa = masalar.GetAll(x => x.ID == varlikID).FirstOrDefault();

            if (masa != null)
            {
              // A table without AREAID is treated as area 0. The print-setting query compares AREA
              // as text, so such a table matches only a setting whose AREA is "0".
              int bolgeID = masa.AREAID ?? 0;

              // Her stok için yazdırma bilgisi bul
              var stokGrutupu = masaGrubu
                  .Where(x => x.STOCKREF != null)
                  .GroupBy(x => x.STOCKREF.Value)
                  .ToList();

              // For example, a table with two lines of one stock and one line of another yields
              // two stock groups. Each group is printed as its own receipt to the printer set for
              // that stock in this area.
              foreach (var stokGrubu in stokGrutupu)
              {
                int stockRef = stokGrubu.Key;

                // Yazdırma ayarlarını bul
                var yazdirmaAyari = yazdirmaRepo.GetAll(x =>
                    x.STOCKREF == stockRef && x.AREA == bolgeID.ToString()).FirstOrDefault();

                // With no setting or an empty PRINTERNAME, the group is neither printed nor
                // marked, so it is retried every 5 seconds.
                if (yazdirmaAyari != null && !string.IsNullOrEmpty(yazdirmaAyari.PRINTERNAME))
                {
                  // Sipariş fişi oluştur
                  string siparisMetni = SiparisYazdirmaMetniHazirla(stokGrubu.ToList(), masa);

                  // Yazdırma işlemi
                  bool yazdirildiMi = RawPrinterHelper.SendStringToPrinter(yazdirmaAyari.PRINTERNAME, siparisMetni);

                  // Marking happens per line after a successful send. If an Update throws midway,
                  // the catch below ends the whole scan, and the unmarked lines of this group are
                  // sent again on the next tick.
                  if (yazdirildiMi)
                  {
                    // Tüm hareketleri PRINTED = true olarak işaretle
                    foreach (var hareket in stokGrubu)
                    {
                      hareket.PRINTED = true;
                      siparisHareketRepo.Update(hareket);
                    }

                    System.Diagnostics.Debug.WriteLine($"Sipariş yazdırıldı: {yazdirmaAyari.PRINTERNAME} - {stokGrubu.Count()} ürün");
                  }
                  else
                  {
                    System.Diagnostics.Debug.WriteLine($"Yazdırma başarısız: {yazdirmaAyari.PRINTERNAME}");
                  }
                }
              }
            }
          }
        }
      }
      catch (Exception ex)
      {
        System.Diagnostics.Debug.WriteLine("YazdirilmamisSiparisleriYazdir hatası: " + ex.Message);
      }
    }

    /// <summary>
    /// Builds the plain-text receipt sent to the raw printer: a header with the table name and
    /// current time, a block per line, and a grand total. Prices use F2 in the current culture, so
    /// a PRICE of 12.5 prints as 12.50 or 12,50 followed by TL.
    /// </summary>
    private string SiparisYazdirmaMetniHazirla(List<DP_SIPARIS_HAREKETLERI> hareketler, DP_VARLIK masa)
    {
      var sb = new StringBuilder();
      sb.AppendLine("================================");
      sb.AppendLine("         SİPARİŞ FİŞİ          ");
      sb.AppendLine("================================");
      // A null table falls back to a placeholder name; the caller only passes tables it found.
      sb.AppendLine($"Masa: {masa?.NAME ?? "Bilinmeyen"}");
      sb.AppendLine($"Tarih: {DateTime.Now:dd.MM.yyyy HH:mm:ss}");
      sb.AppendLine("================================");
      sb.AppendLine();

      foreach (var hareket in hareketler)
      {
        // A null line description prints as an empty line.
        sb.AppendLine($"{hareket.LINEEXP ?? ""}");
        sb.AppendLine($"Miktar: {hareket.AMOUNT} - Birim Fiyat: {hareket.PRICE:F2} TL");
        sb.AppendLine($"Toplam: {hareket.TOTAL:F2} TL");
        sb.AppendLine("--------------------------------");
      }

      sb.AppendLine();
      // The total is summed from the TOTAL values of the lines on this receipt, not read from the
      // order header.
      sb.AppendLine($"TOPLAM TUTAR: {hareketler.Sum(x => x.TOTAL):F2} TL");
      sb.AppendLine("================================");
      sb.AppendLine();
      sb.AppendLine();
      sb.AppendLine();

      return sb.ToString();
    }

    // Pencere kapatıldığında timer'ları durdur
    private void MasalarPAGE_Closed(object sender, EventArgs e)
    {
      // Each timer is stopped, its handler detached and its field nulled. A running
      // DispatcherTimer stays referenced by the dispatcher, so this stops ticks from reaching the
      // closed window.
      DurdurYenilemeTimer();
      if (yenilemeTimer != null)
      {
        yenilemeTimer.Tick -= YenilemeTimer_Tick;
        yenilemeTimer = null;
      }

      DurdurYazdirmaTimer();
      if (yazdirmaTimer != null)
      {
        yazdirmaTimer.Tick -= YazdirmaTimer_Tick;
        yazdirmaTimer = null;
      }

      DurdurSaatTimer();
      if (saatTimer != null)
      {
        saatTimer.Tick -= SaatTimer_Tick;
        saatTimer = null;
      }
    }

    /// <summary>
    /// DP_BOLGE tablosundaki kayıtları BolgePanel'e dinamik olarak ekler.
    /// Veritabanından bölgeleri çeker ve her bölge için buton oluşturur.
    /// </summary>
    private void LoadBolgeler()
    {
      // Rebuilds the area strip: a "Tümü" button with a null Tag first, then one button per area
      // with the area object as its Tag for BolgeBtn_Click. Both the empty and the non-empty path
      // end by selecting "Tümü" and calling LoadMasalar(-1).
      try
      {
        BolgePanel.Children.Clear();

        // "Tümü" butonunu ekle
        Button tumuBtn = new Button();
        tumuBtn.Content = "Tümü";
        tumuBtn.Tag = null; // Tüm bölgeleri gösterir
        tumuBtn.Width = 150;
        tumuBtn.Height = 60;
        tumuBtn.Margin = new Thickness(5);
        tumuBtn.FontSize = 16;
        tumuBtn.FontWeight = FontWeights.Bold;
        tumuBtn.Background = Brushes.Transparent;
        tumuBtn.Foreground = Brushes.White;
        tumuBtn.BorderBrush = new SolidColorBrush((Color)ColorConverter.ConvertFromString("#fdd002"));
        tumuBtn.BorderThickness = new Thickness(2);
        tumuBtn.HorizontalContentAlignment = HorizontalAlignment.Center;
        tumuBtn.Click += TumuBtn_Click;
        // Hover colours only; Click and the selection border are handled separately.
        tumuBtn.MouseEnter += (s, e) =>
        {
          Button btn = (Button)s;
          btn.Background = new SolidColorBrush((Color)ColorConverter.ConvertFromString("#fdd002"));
          btn.Foreground = Brushes.Black;
        };
        tumuBtn.MouseLeave += (s, e) =>
        {
          Button btn = (Button)s;
          btn.Background = Brushes.Transparent;
          btn.Foreground = Brushes.White;
        };
        BolgePanel.Children.Add(tumuBtn);

        // Repository üzerinden bölgeleri al
        var bolgeRepo = new ObroBex.BLL.BolgeRepository();
        // ToList materializes the areas so the loop index i can pick a palette entry.
        var bolgeler = bolgeRepo.GetAll().ToList();

        // Bölge yoksa yalnızca "Tümü" gösterilir
        if (bolgeler == null || bolgeler.Count == 0)
        {
          // "Tümü" butonu varsayılan olarak seçili olsun
          tumuBtn.BorderBrush = Brushes.White;
          tumuBtn.BorderThickness = new Thickness(3);
          // The selection fields are set before LoadMasalar because it copies seciliBolgeAdi into
          // each tile.
          seciliBolgeID = -1;
          seciliBolgeAdi = "Tümü";

          // İlk yüklemeyi "Tümü" olarak yap
          LoadMasalar(-1);
          return;
        }

        // DP_BOLGE tablosundaki her kaydı döngü ile işle
        for (int i = 0; i < bolgeler.Count; i++)
        {
          var bolge = bolgeler[i];

          // Her bölge için buton oluştur
          Button bolgeBtn = new Button();
          bolgeBtn.Content = bolge.NAME;
          bolgeBtn.Tag = bolge; // Bölge nesnesini butona ekle
          bolgeBtn.Width = 150;
          bolgeBtn.Height = 60;
          bolgeBtn.Margin = new Thickness(5);
          bolgeBtn.FontSize = 16;
          bolgeBtn.FontWeight = FontWeights.Bold;
          bolgeBtn.Background = Brushes.Transparent;
          bolgeBtn.Foreground = Brushes.White;
          // The palette is indexed modulo its size, so with eight entries the tenth area (i = 9)
          // reuses entry 1. All eight entries hold the same value.
          bolgeBtn.BorderBrush = bolgeRenkleri[i % bolgeRenkleri.Count];
          bolgeBtn.BorderThickness = new Thickness(2);
          bolgeBtn.HorizontalContentAlignment = HorizontalAlignment.Center;
          bolgeBtn.Click += BolgeBtn_Click;

          // Hover efekti
          var index = i;
          bolgeBtn.MouseEnter += (s, e) =>
          {
            Button btn = (Button)s;
            btn.Background = bolgeRenkleri[index % bolgeRenkleri.Count];
            btn.Foreground = Brushes.White;
          };
          bolgeBtn.MouseLeave += (s, e) =>
          {
            Button btn = (Button)s;
            btn.Background = Brushes.Transparent;
            btn.Foreground = Brushes.White;
          };

          // Butonu panele ekle
          BolgePanel.Children.Add(bolgeBtn);
        }

        // Varsayılan olarak "Tümü" butonu seçili olsun
        tumuBtn.BorderBrush = Brushes.White;
        tumuBtn.BorderThickness = new Thickness(3);
        seciliBolgeID = -1;
        seciliBolgeAdi = "Tümü";

        // İlk yüklemeyi "Tümü" olarak yap
        LoadMasalar(-1);
      }
      catch (Exception ex)
      {
        // Any repository or UI error ends the load with a message box; buttons already added
        // remain in the panel.
        MessageBox.Show("Bölgeler yüklenirken hata oluştu: " + ex.Message,
            "Hata", MessageBoxButton.OK, MessageBoxImage.Error);
      }
    }

    /// <summary>
    /// DP_VARLIK tablosundan tüm masaları veya belirli bir bölgedeki masaları çeker.
    /// </summary>
    private void LoadMasalar(int bolgeID)
    {
      // Clears and rebuilds every table tile. For each table it queries the open order, that
      // order's newest line, the table's area when showing all areas, and the waiter of the newest
      // line, so each load issues several queries per table.
      try
      {
        MasaPanel.Children.Clear();

        // Tüm masaları al veya belirli bölgedeki masaları al
        List<DP_VARLIK> masalar;
        // -1 means no area filter; any other value restricts the list to tables whose AREAID
        // equals it.
        if (bolgeID == -1)
        {
          // Tümü seçiliyse tüm masaları al
          masalar = new VarliklarRepository().GetAll().ToList();
        }
        else
        {
          // Belirli bölgedeki masaları al
          masalar = new VarliklarRepository().GetAll(x => x.AREAID == bolgeID).ToList();
        }

        // Masa yoksa bilgi mesajı göster
        if (masalar == null || masalar.Count == 0)
        {
          // An empty result shows a single grey message instead of tiles, worded differently for
          // all areas and for one area.
          TextBlock noMasaText = new TextBlock();
          if (bolgeID == -1)
          {
            noMasaText.Text = "Henüz masa bulunmamaktadır.";
          }
          else
          {
            noMasaText.Text = "Bu bölgede henüz masa bulunmamaktadır.";
          }
          noMasaText.FontSize = 24;
          noMasaText.TextAlignment = System.Windows.TextAlignment.Center;
          noMasaText.Foreground = Brushes.Gray;
          MasaPanel.Children.Add(noMasaText);
          return;
        }

        // Masaların durumu DP_SIPARIS tablosundaki açık siparişe göre belirlenir.

        // Her masa için buton oluştur
        foreach (var masa in masalar)
        {
          // Masanın açık siparişini bul
          DP_SIPARIS aktifSiparis;
          // With a specific area, the open order must also carry that AREAID. An open order stored
          // under another area leaves the table shown as empty in that view.
          if (bolgeID == -1)
          {
            aktifSiparis = new SiparislerRepository().GetAll(x => x.VARLIKID == masa.ID && x.STATUS == (int)Classes.Enum.SiparisDurumu.Acik).FirstOrDefault();
          }
          else
          {
            aktifSiparis = new SiparislerRepository().GetAll(x => x.AREAID == bolgeID && x.VARLIKID == masa.ID && x.STATUS == (int)Classes.Enum.SiparisDurumu.Acik).FirstOrDefault();
          }

          // Masa bilgilerini al
          int masaID = masa.ID;
          string masaAdi = masa.NAME;

          int sonuc = 0;
          string sonSipArdindanGecenSure = "";
          string adisyonTutari = "";
          // sonSip starts as a blank object, so it is null only when an open order exists but has
          // no lines. In that case the elapsed time stays empty and the waiter label shows "-".
          DP_SIPARIS_HAREKETLERI sonSip = new DP_SIPARIS_HAREKETLERI();
          if (aktifSiparis != null)
          {
            _seciliSiparis = aktifSiparis;
            // The newest line is the one with the highest LOGICALREF; it supplies the elapsed time
            // and the waiter name.
            sonSip = new SiparisHareketRepository().GetAll(x => x.FICHEREF == aktifSiparis.LOGICALREF).OrderByDescending(x => x.LOGICALREF).FirstOrDefault();
            var time = DateTime.Now;
            // NETTOTAL is formatted through ToPara for the tile; empty tables leave this text
            // blank.
            adisyonTutari = aktifSiparis.NETTOTAL.ToPara();
            if (sonSip != null && sonSip.DATE_.HasValue)
            {
              var oran = (time - sonSip.DATE_.Value).TotalMinutes;
              sonSipArdindanGecenSure = Math.Floor(oran).ToString() + " dk";
            }
            sonuc = 1; // Dolu
          }
          else
          {
            sonuc = 0; // Boş
            sonSipArdindanGecenSure = "BOŞ";
          }
          //  durumlar: 0 = Boş, 1 = Dolu, 2 = Rezerve

          // Masanın gerçek bölge ID'sini al (bölge filtresi "Tümü" ise masadan al)
          int gercekBolgeID = bolgeID;
          // For a single area the tile keeps the selected id and name. With "Tümü" they start as
          // -1 and "Tümü", and are replaced by the table's own area when it has one, so
          // MasaBtn_Click gets a real area to open the order with.
          string gercekBolgeAdi = seciliBolgeAdi;

          // Eğer "Tümü" seçiliyse ve masa'nın bölge ID'si varsa, masanın gerçek bölge ID'sini kullan
          if (bolgeID == -1 && masa.AREAID.HasValue)
          {
            gercekBolgeID = masa.AREAID.Value;
            // Bölge adını veritabanından al
            var bolge = new BolgeRepository().GetAll(x => x.ID == gercekBolgeID).FirstOrDefault();
            if (bolge != null)
            {
              gercekBolgeAdi = bolge.NAME;
            }
          }

          // Masa butonu oluştur
          Button masaBtn = new Button();

          // Masa verilerini Tag olarak sakla
          masaBtn.Tag = new object[] { masaID, masaAdi, sonuc, gercekBolgeID, gercekBolgeAdi };

          // MasaBtn_Click reads the Tag array set above by position (0 id, 1 name, 3 area id, 4
          // area name). Its order and element types must stay in step with those casts.
          masaBtn.Width = 120;
          masaBtn.Height = 100;
          masaBtn.Margin = new Thickness(8);
          masaBtn.Click += MasaBtn_Click;

          // Durumlar: sonuc 0 = BOŞ (yeşil), 1 = DOLU (mor), 2 = REZERVE (turuncu)

          switch (sonuc)
          {
            // Here sonuc is 0 for no open order and 1 for an open order. Any other value would
            // leave the button's default background.
            case 0:
              masaBtn.Background = BOS_MASA_RENK;
              break;
            case 1:
              masaBtn.Background = DOLU_MASA_RENK;
              break;
            case 2:
              masaBtn.Background = REZERVE_MASA_RENK;
              break;
          }

          // Grid layout oluştur
          Grid masaGrid = new Grid();
          // Four star rows in a 3:2:1:1 ratio: name, then total, then waiter and elapsed time side
          // by side. The fourth row has no children and only adds bottom space.
          masaGrid.RowDefinitions.Add(new RowDefinition() { Height = new GridLength(3, GridUnitType.Star) });
          masaGrid.RowDefinitions.Add(new RowDefinition() { Height = new GridLength(2, GridUnitType.Star) });
          masaGrid.RowDefinitions.Add(new RowDefinition() { Height = new GridLength(1, GridUnitType.Star) });
          masaGrid.RowDefinitions.Add(new RowDefinition() { Height = new GridLength(1, GridUnitType.Star) });
          masaGrid.ColumnDefinitions.Add(new ColumnDefinition() { Width = new GridLength(1, GridUnitType.Star) });
          masaGrid.ColumnDefinitions.Add(new ColumnDefinition() { Width = new GridLength(1, GridUnitType.Star) });

          // Masa adı - büyük ve kalın
          TextBlock masaAdiText = new TextBlock();
          masaAdiText.Text = masaAdi;
          masaAdiText.FontSize = 20;
          masaAdiText.FontWeight = FontWeights.Bold;
          masaAdiText.Foreground = Brushes.White;
          masaAdiText.HorizontalAlignment = HorizontalAlignment.Center;
          masaAdiText.VerticalAlignment = VerticalAlignment.Center;
          Grid.SetRow(masaAdiText, 0);
          Grid.SetColumnSpan(masaAdiText, 2);
          masaGrid.Children.Add(masaAdiText);

          TextBlock adisyonTutariText = new TextBlock();
          adisyonTutariText.Text = adisyonTutari;
          adisyonTutariText.FontSize = 14;
          adisyonTutariText.FontWeight = FontWeights.Bold;
          adisyonTutariText.Foreground = Brushes.White;
          adisyonTutariText.HorizontalAlignment = HorizontalAlignment.Center;
          adisyonTutariText.VerticalAlignment = VerticalAlignment.Center;
          Grid.SetRow(adisyonTutariText, 1);
          Grid.SetColumnSpan(adisyonTutariText, 2);
          masaGrid.Children.Add(adisyonTutariText);

          // For empty tables sonSip is the blank object, so this lookup runs with that object's
          // SALESMANREF. The label then shows a matching user's name, or stays empty if none
          // matches.
          var garson = sonSip != null ? new KullanicilarRepository().GetAll(x => x.ID == sonSip.SALESMANREF).FirstOrDefault() : null;
          // Garson adı - küçük ve solda
          TextBlock garsonText = new TextBlock();
          string garsonAdi = "";
          if (sonSip != null)
          {
            // An open order whose newest line has no matching user leaves the label empty.
            if (garson != null)
            {
              garsonAdi = garson.ADI_SOYADI;
            }
          }
          else
          {
            garsonAdi = "-";
          }
          garsonText.Text = garsonAdi;
          garsonText.FontSize = 10;
          garsonText.FontWeight = FontWeights.Normal;
          garsonText.Foreground = Brushes.White;
          garsonText.HorizontalAlignment = HorizontalAlignment.Left;
          garsonText.VerticalAlignment = VerticalAlignment.Center;
          garsonText.Margin = new Thickness(5, 0, 0, 0);
          Grid.SetRow(garsonText, 2);
          Grid.SetColumn(garsonText, 0);
          masaGrid.Children.Add(garsonText);

          // Süre - küçük ve sağda
          TextBlock sonSipGecenSureText = new TextBlock();
          sonSipGecenSureText.Text = sonSipArdindanGecenSure;
          sonSipGecenSureText.FontSize = 10;
          sonSipGecenSureText.FontWeight = FontWeights.Normal;
          sonSipGecenSureText.Foreground = Brushes.White;
          sonSipGecenSureText.HorizontalAlignment = HorizontalAlignment.Right;
          sonSipGecenSureText.VerticalAlignment = VerticalAlignment.Center;
          sonSipGecenSureText.Margin = new Thickness(0, 0, 5, 0);
          Grid.SetRow(sonSipGecenSureText, 2);
          Grid.SetColumn(sonSipGecenSureText, 1);
          masaGrid.Children.Add(sonSipGecenSureText);

          // The grid becomes the button content and is shown through the template's
          // ContentPresenter.
          masaBtn.Content = masaGrid;

          // Buton şablonunu uygula
          masaBtn.Template = CreateOvalButtonTemplate();

          // Paneldeki her bir masa butonunu dinamik olarak ekle
          MasaPanel.Children.Add(masaBtn);
        }
      }
      catch (Exception ex)
      {
        MessageBox.Show("Masalar yüklenirken hata oluştu: " + ex.Message,
            "Hata", MessageBoxButton.OK, MessageBoxImage.Error);
      }
    }
    /// <summary>
    /// Setting every border thickness to zero first leaves only the clicked button outlined. Only
    /// the thickness of previously selected buttons is reset; their brush stays as it was.
    /// </summary>
    private void TumuBtn_Click(object sender, RoutedEventArgs e)
    {
      // Tüm bölge butonlarının seçimini kaldır
      foreach (var child in BolgePanel.Children)
      {
        if (child is Button btn)
        {
          btn.BorderThickness = new Thickness(0);
        }
      }

      // "Tümü" butonunu seçili hale getir
      Button tumuBtn = (Button)sender;
      tumuBtn.BorderBrush = Brushes.White;
      tumuBtn.BorderThickness = new Thickness(3);

      // Tüm masaları listele
      seciliBolgeID = -1;
      // seciliBolgeAdi is set before LoadMasalar, which copies it into the tiles.
      seciliBolgeAdi = "Tümü";
      LoadMasalar(-1);
    }

    /// <summary>
    /// Bölge butonuna tıklandığında ilgili bölgenin masalarını listeler.
    /// </summary>
    private void BolgeBtn_Click(object sender, RoutedEventArgs e)
    {
      // Tüm bölge butonlarının seçimini kaldır
      foreach (var child in BolgePanel.Children)
      {
        if (child is Button btn)
        {
          btn.BorderThickness = new Thickness(0);
        }
      }

      // Tıklanan butonu seçili hale getir
      Button clickedBtn = (Button)sender;
      clickedBtn.BorderBrush = Brushes.White;
      clickedBtn.BorderThickness = new Thickness(3);

      // Bölge bilgisini al
      DP_BOLGE bolge = (DP_BOLGE)clickedBtn.Tag;

      // Seçili bölgeyi takip et
      seciliBolgeID = bolge.ID;
      // The Tag holds the DP_BOLGE set in LoadBolgeler, and its id becomes the filter for this
      // load and later refreshes.
      seciliBolgeAdi = bolge.NAME;

      // Bölgeye ait masaları yükle
      LoadMasalar(seciliBolgeID);
    }

    /// <summary>
    /// Masa butonları için köşesiz bir buton şablonu oluşturur
    /// </summary>
    private ControlTemplate CreateOvalButtonTemplate()
    {
      // Replaces the button's default chrome with a square Border whose Background is
      // template-bound, so the status brush set on the button shows. It defines no triggers, so
      // there is no built-in hover or pressed look. A new template is built for every tile.
      ControlTemplate template = new ControlTemplate(typeof(Button));

      // Border
      FrameworkElementFactory border = new FrameworkElementFactory(typeof(Border));
      border.SetValue(Border.CornerRadiusProperty, new CornerRadius(0));
      border.SetValue(Border.BorderThicknessProperty, new Thickness(0));
      border.SetValue(Border.BackgroundProperty, new TemplateBindingExtension(Button.BackgroundProperty));

      // Content presenter - butondaki içeriği gösterir
      FrameworkElementFactory contentPresenter = new FrameworkElementFactory(typeof(ContentPresenter));
      contentPresenter.SetValue(ContentPresenter.HorizontalAlignmentProperty, HorizontalAlignment.Center);
      contentPresenter.SetValue(ContentPresenter.VerticalAlignmentProperty, VerticalAlignment.Center);
      // Content is template-bound, so the grid assigned to the button's Content is what the
      // presenter shows.
      contentPresenter.SetValue(ContentPresenter.ContentProperty, new TemplateBindingExtension(Button.ContentProperty));

      // Elemanları şablona ekle
      border.AppendChild(contentPresenter);
      template.VisualTree = border;

      return template;
    }

    /// <summary>
    /// Masa butonuna tıklandığında çalışan metot
    /// </summary>
    private void MasaBtn_Click(object sender, RoutedEventArgs e)
    {
      // Tıklanan butonu al
      Button clickedButton = (Button)sender;

      // Buton üzerinde saklanan verileri al
      object[] data = (object[])clickedButton.Tag;
      // The casts assume the array layout from LoadMasalar; index 2, the status at load time, is
      // not read here.
      int masaID = (int)data[0];
      string masaAdi = (string)data[1];
      int bolgeID = (int)data[3];
      string bolgeAdi = (string)data[4];

      int sonuc = 0;

      // This re-queries the open order rather than trusting the status stored in the Tag, and it
      // filters by AREAID the same way LoadMasalar does. Here sonuc ends up 1 when no
      // open order exists, which opens the person-count path.
      var aktifSiparis = seciliBolgeID == -1
        ? new SiparislerRepository().GetAll(x => x.VARLIKID == masaID && x.STATUS == (int)Classes.Enum.SiparisDurumu.Acik).FirstOrDefault()
        : new SiparislerRepository().GetAll(x => x.AREAID == bolgeID && x.VARLIKID == masaID && x.STATUS == (int)Classes.Enum.SiparisDurumu.Acik).FirstOrDefault();

      if (aktifSiparis != null)
      {
        sonuc = 0; // Dolu
      }
      else
      {
        sonuc = 1; // Boş
      }

      if (sonuc == 1)
      {
        // The first settings row decides whether a person count is asked for before a new order.
        var ayar = new AyarlarRepository().GetAll().FirstOrDefault();
        if (ayar.RESTORAN_KISI_SAYISI_AKTIF == true)
        {
          // The refresh timer is paused while a modal dialog is open, since WPF keeps dispatching
          // timer ticks during ShowDialog and a refresh would rebuild MasaPanel underneath it.
          // Every branch restarts it afterwards; the print timer keeps running.
          DurdurYenilemeTimer();
          var restorantActionPopup = new KisiSayisiGirisPopup();
          new JalmevexPopup(restorantActionPopup, true) { Baslik = "Kişi Sayısı" }.ShowDialog();
          // A count of zero skips the order screen, but the refresh timer is still restarted
          // below.
          if (restorantActionPopup.GirilenMiktar != 0)
          {
            var KisiSayisi = Math.Round(restorantActionPopup.GirilenMiktar, 4);
            var miktar = int.Parse(KisiSayisi.ToString());
            var paketPopup = new RestorantSiparisEkrani(masaID, bolgeID, masaAdi, bolgeAdi, miktar);
            paketPopup.ShowDialog();
            // Reloads with the current filter so the tile reflects the order created in the
            // dialog.
            LoadMasalar(seciliBolgeID);
            this.Opacity = 1;
          }
          BaslatYenilemeTimer();
        }
        else
        {
          DurdurYenilemeTimer();
          // Without person counts, a new order is opened with a count of 1.
          var paketPopup = new RestorantSiparisEkrani(masaID, bolgeID, masaAdi, bolgeAdi, 1);
          paketPopup.ShowDialog();
          LoadMasalar(seciliBolgeID);
          BaslatYenilemeTimer();
        }
      }
      else
      {
        DurdurYenilemeTimer();
        int kisiSayisi = 1;
        // GENEXP2 of the open order carries the stored person count as text. Empty text keeps 1,
        // and null or non-numeric text reaches the catch and also gives 1.
        if (aktifSiparis.GENEXP2 != "")
        {
          try
          {
            kisiSayisi = int.Parse(aktifSiparis.GENEXP2);
          }
          catch (Exception)
          {
            kisiSayisi = 1;
          }
        }
        // An occupied table opens the same order screen, identified by table and area, with the
        // stored count.
        var paketPopup = new RestorantSiparisEkrani(masaID, bolgeID, masaAdi, bolgeAdi, kisiSayisi);
        paketPopup.ShowDialog();
        LoadMasalar(seciliBolgeID);
        BaslatYenilemeTimer();
      }
    }
  }
}
