using DevExpress.Xpf.Core;
using ObroBex.BLL;
using ObroBex.DAL.Models;
using ObroBex.Wpf.Popup;
using System;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using ObroBex.Wpf.Classes;
using ObroBex.DAL;
using ObroBex.DAL.Dto;

namespace ObroBex.Wpf.UserControls
{
    /// <summary>
    /// Interaction logic for RestorantSatisAlisEkrani.xaml
    /// </summary>
    public partial class RestorantSatisAlisEkrani : UserControl
    {
        private void UrunGetir()
        {
            if (Genel.TerminalAyar?.TERAZI_AKTIF == true)
            {
                System.Threading.Thread.Sleep(1000); // Terazi güncellemesi için bekleme
            }

            // This order sets which products fall on each page. Name breaks ties in screen order.
            PLUUrunListesi = new StoklarViewRepository()
                .GetAll(a => (a.PLU == "1" || a.PLU == "2") && a.ACTIVE == true)
                .OrderBy(a => a.EkranSiraNo)
                .ThenBy(a => a.Name)
                .ToList();
        }
        private void TskLic()
        {
            var sonuc = LisansKontrol.Check(DateTime.Parse(BaseClass.MConfigClass.SonIslemTarihi));
            // The licence check runs on a worker thread, so the message box and shutdown are sent
            // to the UI thread.
            Dispatcher.Invoke(() =>
            {
                // Any non-null result is treated as the error text and ends the application.
                if (sonuc != null)
                {
                    MessageBox.Show(sonuc);
                    Application.Current.Shutdown(110);
                    // This ends the process even if the WPF shutdown is still pending.
                    Environment.Exit(10);
                }
            });
        }


        private async void UrunlerGridLoaded(object sender, RoutedEventArgs e)
        {
            await Task.Delay(500);
            await DataDoldur();
        }
        private void UserControl_Loaded(object sender, RoutedEventArgs e)
        {
            InitializeCustomerDisplay();
        }
        private async Task DataDoldur()
        {
            await Task.Run(() => UrunGetir());
            var stop = System.Diagnostics.Stopwatch.StartNew();
            var cancellationToken = new CancellationToken();
            var lisansTask = Task.Run(() => TskLic());
            await Task.Delay(300);
            await Task.WhenAll(lisansTask);

            Dispatcher.Invoke(async () =>
            {
                int sutunSayisi = BaseClass.MConfigClass.GetUrunSutunCount();
                int satirSayisi = BaseClass.MConfigClass.GetUrunSatirCount();
                UrunlerGrid.Margin = new Thickness(0);
                // Each call rebuilds the grid from nothing, so buttons and row and column
                // definitions from the previous page must go first.
                UrunlerGrid.Children.Clear();
                UrunlerGrid.ColumnDefinitions.Clear();
                UrunlerGrid.RowDefinitions.Clear();

                for (int i = 0; i < sutunSayisi; i++)
                {
                    UrunlerGrid.ColumnDefinitions.Add(new ColumnDefinition());
                }
                for (int i = 0; i < satirSayisi; i++)
                {
                    UrunlerGrid.RowDefinitions.Add(new RowDefinition());
                }

                int kalanKutuSayisi = sutunSayisi * satirSayisi;
                // Page offset is page number times boxes per page. With 4 columns and 5 rows (20
                // boxes), page 2 starts at product 40.
                int startIndex = BaseClass.MConfigClass.SayfaAdi > 0 ? (BaseClass.MConfigClass.SayfaAdi) * kalanKutuSayisi : 0;
                // This goes negative when the page starts past the last product. The last page
                // holds only the remaining products.
                int count = Math.Min(kalanKutuSayisi, PLUUrunListesi.Count - startIndex);

                // An empty page clears the page label and leaves the grid with no buttons.
                if (count <= 0)
                {
                    watersayfaadi.Text = "";
                    kalanKutuSayisi = 0;
                    return;
                }

                var tasarimlar = BaseClass.MConfigClass.SayfaAdi > 0
                    ? PLUUrunListesi.Skip(startIndex).Take(count).ToList()
                    : PLUUrunListesi.Take(count).ToList();

                // Buttons are added in batches of 16, each in its own dispatcher call, so the UI
                // can process other work between batches.
                foreach (var batch in Chunk(tasarimlar, 16))
                {
                    await Dispatcher.InvokeAsync(() =>
                    {
                        foreach (var item in batch.Select((value, i) => new { i = startIndex + i, value }))
                        {
                            if (cancellationToken.IsCancellationRequested) return;

                            var urun = item.value;
                            UrunButton urunButton = new UrunButton();
                            urunButton.Urun = urun;
                            urunButton.JalmevexUrunClick += Btn_JalmevexUrunClick;

                            int satirIndex = (item.i - startIndex) / sutunSayisi;
                            int sutunIndex = item.i % sutunSayisi;

                            Grid.SetRow(urunButton, satirIndex);
                            Grid.SetColumn(urunButton, sutunIndex);
                            UrunlerGrid.Children.Add(urunButton);
                        }
                    });
                }
                stop.Stop();
            });
        }
    }
}
