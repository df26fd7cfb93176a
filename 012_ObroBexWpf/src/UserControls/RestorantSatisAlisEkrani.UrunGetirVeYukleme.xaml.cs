/*
 * Loads the active products whose PLU is "1" or "2" into PLUUrunListesi, runs a license check that
 * can end the application, and starts data loading and the customer display when the control and
 * its grid load.
 */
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
                // Blocks the calling thread for one second.
                System.Threading.Thread.Sleep(1000); // Terazi güncellemesi için bekleme
            }

            // Keeps only active rows, ordered by EkranSiraNo, with Name breaking ties.
            PLUUrunListesi = new StoklarViewRepository()
                .GetAll(a => (a.PLU == "1" || a.PLU == "2") && a.ACTIVE == true)
                .OrderBy(a => a.EkranSiraNo)
                .ThenBy(a => a.Name)
                .ToList();
        }
        private void TskLic()
        {
            // DateTime.Parse throws if SonIslemTarihi is not a parsable date; a non-null result is
            // treated as an error message.
            var sonuc = LisansKontrol.Check(DateTime.Parse(BaseClass.MConfigClass.SonIslemTarihi));
            // Runs the message box and shutdown on the control's UI thread.
            Dispatcher.Invoke(() =>
            {
                if (sonuc != null)
                {
                    MessageBox.Show(sonuc);
                    Application.Current.Shutdown(110);
                    // Ends the process at once.
                    Environment.Exit(10);
                }
            });
        }


        private async void UrunlerGridLoaded(object sender, RoutedEventArgs e)
        {
            // Waits half a second, without blocking the UI, before filling data.
            await Task.Delay(500);
            await DataDoldur();
        }
        private void UserControl_Loaded(object sender, RoutedEventArgs e)
        {
            InitializeCustomerDisplay();
        }
    }
}
