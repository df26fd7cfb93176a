/*
 * Loads product categories, active sale products and description entries from the shared data
 * context, and turns them into buttons on the sales screen, then hides the loading splash.
 * LoadData runs the queries and, on the dispatcher, places product buttons in UrunlerGrid through
 * LoadProductButtons, category buttons in column 0 and description buttons in column 1. Category
 * and description buttons report clicks to Aciklama_JalmevexPopupClick. Product buttons go row by
 * row by list position, using the column count from GetColumnCountFromGrid, in batches of four;
 * LoadProductButtonsAsync does the same with cancellation and pauses between batches.
 */
using DevExpress.Mvvm;
using DevExpress.Xpf.Core;
using ObroBex.DAL;
using ObroBex.DAL.Models;
using ObroBex.Wpf.Classes;
using ObroBex.Wpf.Popup;
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Entity;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;

namespace ObroBex.Wpf.UserControls
{
    /// <summary>
    /// AraSatisAlisEkrani.xaml için etkileşim mantığı
    /// </summary>
    public partial class AraSatisAlisEkrani : UserControl
    {
        /// <summary>
        /// Because the method is async void, callers cannot await it. Exceptions inside the try are
        /// swallowed and only hide the splash.
        /// </summary>
        private async void LoadData()
        {

            // window açık halde dataları bul
            // Urunleri yükle
            UrunlerTreeView.ItemsSource = DataDomainContext.DATAContext.DP_KATEGORI.ToList();
            try
            {
                // Only active products marked JALMEVEX_SATIS are loaded. SORT_KEY order decides
                // their grid position.
                var urunler = await DataDomainContext.DATAContext.DPV_STOKLAR.Where(x => x.JALMEVEX_SATIS && x.IS_ACTIVE).OrderBy(x => x.SORT_KEY).ToListAsync();

                // Categories are fetched again here for the button column, separately from the
                // tree's list.
                var katAcik = await DataDomainContext.DATAContext.DP_KATEGORI.ToListAsync();
                var aciklamalar = await DataDomainContext.DATAContext.DP_ACIKLAMA.ToListAsync();
                // All buttons are created and added inside this callback, because WPF elements
                // must be created and changed on the UI thread.
                await System.Windows.Application.Current.Dispatcher.InvokeAsync(() =>
                {
                    LoadProductButtons(urunler, null);
                    CmbAciklamalar.ItemsSource = aciklamalar.Select(x => x.TEXT).ToList();

                    // A category's SORT_KEY becomes its grid row, so two categories with the same
                    // key land in the same cell.
                    foreach (var item in katAcik)
                    {
                        Classes.JalmevexButton mbtn = new Classes.JalmevexButton(item.ID, item.NAME);
                        mbtn.SetValue(Grid.RowProperty, item.SORT_KEY);
                        mbtn.SetValue(Grid.ColumnProperty, 0);
                        mbtn.JalmevexPopupClick += new EventHandler(Aciklama_JalmevexPopupClick);
                        brdKategoriAciklamalar.Children.Add(mbtn);
                    }
                    foreach (var item in aciklamalar)
                    {
                        // Descriptions without ROW_INDEX still appear in the combo box but get no
                        // button.
                        if (item.ROW_INDEX.HasValue)
                        {
                            Classes.JalmevexButton mbtn = new Classes.JalmevexButton(item.ID, item.TEXT, item.PRICE);
                            mbtn.SetValue(Grid.RowProperty, item.ROW_INDEX.Value);
                            mbtn.SetValue(Grid.ColumnProperty, 1);
                            mbtn.JalmevexPopupClick += new EventHandler(Aciklama_JalmevexPopupClick);
                            brdAciklamalar.Children.Add(mbtn);
                        }
                    }

                    loadingDecorator.SplashScreenSource = null; // SplashScreen'i kapat
                });
                // The splash is hidden again after two seconds.
                await Task.Delay(2000);
                loadingDecorator.SplashScreenSource = null; // SplashScreen'i kapat
                loadingDecorator.IsSplashScreenShown = false; // SplashScreen'i kapat
                loadingDecorator.SplashScreenSource = null; // SplashScreen'i kapat
            }
            catch (Exception)
            {
                loadingDecorator.IsSplashScreenShown = false; // SplashScreen'i kapat
                loadingDecorator.SplashScreenSource = null;
            }
        }

        private void Aciklama_JalmevexPopupClick(object sender, EventArgs e)
        {
            if (sender is JalmevexButton)
            {
                JalmevexButton mb = sender as JalmevexButton;

                // A Miktar value marks a priced description button. Without one, the button only
                // selects a category in the tree.
                if (mb.Miktar.HasValue)
                {

                    OpenEkran(SatisAnaEkran.Ekran.AdisyonSatisi);
                    int? katID = null;
                    // Only a positive category ID is passed on. For example, KategoriId 0 gives
                    // katID null, the same as no category.
                    if (mb.KategoriId.HasValue && mb.KategoriId.Value > 0)
                    {
                        katID = mb.KategoriId.Value;
                    }
                    AddAciklamaToCart(mb.JalmevexPopupText, Convert.ToDecimal(mb.Miktar), katID);
                }
                else
                {
                    if (mb.KategoriId.HasValue)
                    {
                        // All categories are loaded and filtered in memory. If no ID matches,
                        // SelectedItem is set to null.
                        UrunlerTreeView.SelectedItem = DataDomainContext.DATAContext.DP_KATEGORI.ToList().Where(x => x.ID == mb.KategoriId.Value).FirstOrDefault();
                    }
                }
            }
        }

        /// <summary>
        /// Waits 100 ms before the first batch and after each one so the UI can redraw.
        /// Cancellation during a delay throws, and the catch ends the method quietly, as it does
        /// for any other exception.
        /// </summary>
        private async System.Threading.Tasks.Task LoadProductButtonsAsync(List<DPV_STOKLAR> urunler, CancellationToken cancellationToken)
        {
            try
            {
                const int batchSize = 4;
                int sutunSayisi = GetColumnCountFromGrid();

                await Task.Delay(100, cancellationToken);
                for (int i = 0; i < urunler.Count; i += batchSize)
                {
                    var batch = urunler.Skip(i).Take(batchSize).ToList();

                    int startIndex = i;

                    await UrunlerGrid.Dispatcher.InvokeAsync(() =>
                    {
                        // startIndex plus the position within the batch gives the product's place
                        // in the whole list, which decides its cell.
                        foreach (var item in batch.Select((value, index) => new { i = startIndex + index, value }))
                        {
                            // This return only leaves the current batch. The next Task.Delay then
                            // throws on the cancelled token, which stops the loop.
                            if (cancellationToken.IsCancellationRequested)
                                return;

                            var jalmevexButton = new UrunButton
                            {
                                Urun = item.value
                            };

                            jalmevexButton.JalmevexUrunClick += Btn_JalmevexUrunClick;
                            // Example: with 5 columns, the product at index 7 goes to row 7/5 = 1,
                            // column 7%5 = 2.
                            int rowIndex = item.i / sutunSayisi;
                            int columnIndex = item.i % sutunSayisi;

                            Grid.SetRow(jalmevexButton, rowIndex);
                            Grid.SetColumn(jalmevexButton, columnIndex);

                            UrunlerGrid.Children.Add(jalmevexButton);
                        }
                    });

                    await Task.Delay(100, cancellationToken);
                }
            }
            catch (Exception)
            {
                return;
            }
        }
        /// <summary>
        /// Synchronous variant with no pauses. LoadData calls it from inside a dispatcher callback,
        /// so each Invoke below runs straight away on the same thread.
        /// </summary>
        private void LoadProductButtons(List<DPV_STOKLAR> urunler, CancellationToken? cancellationToken)
        {
            const int batchSize = 4;
            int sutunSayisi = GetColumnCountFromGrid();

            for (int i = 0; i < urunler.Count; i += batchSize)
            {

                var batch = urunler.Skip(i).Take(batchSize).ToList();

                int startIndex = i;

                // Invoke blocks until the batch has been added, so the batches appear in list
                // order.
                UrunlerGrid.Dispatcher.Invoke(() =>
                {
                    foreach (var item in batch.Select((value, index) => new { i = startIndex + index, value }))
                    {
                        var jalmevexButton = new UrunButton
                        {
                            Urun = item.value
                        };

                        jalmevexButton.JalmevexUrunClick += Btn_JalmevexUrunClick;
                        int rowIndex = item.i / sutunSayisi;
                        int columnIndex = item.i % sutunSayisi;

                        Grid.SetRow(jalmevexButton, rowIndex);
                        Grid.SetColumn(jalmevexButton, columnIndex);

                        UrunlerGrid.Children.Add(jalmevexButton);
                    }
                });
            }
        }

    }
}
