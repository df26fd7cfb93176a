/*
 * Shows one button for each active report the current user may open, and opens each report in a
 * tab of the shared tab control. ListeGetir reads the reports on a worker thread, filters them by
 * the comma-separated user list in Yetkili, and builds the buttons on the UI thread after the
 * await. A click stores the report in SeciliRapor, wraps a RaporDetayPage in tabContent and hands
 * the tab to TabEkle. If a tab with the same derived name is already open, TabEkle selects it
 * instead of adding a second one.
 */
using ObroBex.BLL;
using ObroBex.DAL.Models;
using ObroBex.Wpf.Classes;
using ObroBex.Wpf.UserControls;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;

namespace ObroBex.Wpf.Pages
{
    /// <summary>
    /// Interaction logic for RaporlarPage.xaml
    /// </summary>
    public partial class RaporlarPage : UserControl
    {
        public RaporlarPage()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Set to 1 as soon as loading starts, so that either Loaded handler skips a second load
        /// and the buttons are not added twice.
        /// </summary>
        int formAcildi = 0;

        List<DP_RAPOR> rapolar = new List<DP_RAPOR>();
        private void RaporlarPage_Loaded(object sender, RoutedEventArgs e)
        {
            if (formAcildi == 0)
            {
                ListeGetir();
            }
        }

        public async void ListeGetir()
        {
            formAcildi = 1;

            Genel.LoadingPanelOpen();
            // The query and the permission filter run off the UI thread. After the await,
            // execution resumes in the UI context, so the buttons can be created there.
            await Task.Factory.StartNew(() =>
            {
                var kullanici = Genel.AktifKullanici();
                var kullaniciId = kullanici?.ID;

                // Active reports ordered by Sira are read first, then filtered in memory by
                // RaporYetkisiVarMi.
                rapolar = (new RaporlarRepository()).GetAll(a => a.AKTIF == true).OrderBy(a => a.Sira).ToList()
                                .Where(rapor => RaporYetkisiVarMi(rapor, kullaniciId)).ToList();


            });

            Genel.LoadingPanelClose();

            foreach (var item in rapolar)
            {
                Button btn = new Button();
                btn.Content = item.ADI;
                btn.Tag = item;
                btn.Click += Btn_Click;

                btn.FontSize = 15;
                btn.FontWeight = FontWeights.Bold;

                btn.Width = 310;
                btn.Height = 50;

                btn.Margin = new Thickness(10, 10, 0, 10);

                raporlar_layout.Children.Add(btn);
            }


        }

        private System.Windows.Controls.Control ContentOlustur(System.Windows.Controls.Control control)
        {
            tabContent content = new tabContent(control);

            return content;
        }

        private void TabEkle(DevExpress.Xpf.Core.DXTabItem item)
        {
            bool tabEkle = true;
            // Builds a control name from the header by keeping only letters and digits. For
            // example, 'Satış (Günlük)' becomes 'SatışGünlük'. A name that is empty or starts with
            // a digit gets a leading underscore, so '3 Ay Özeti' becomes '_3AyÖzeti'.
            string ad = new string(item.Header.ToString().Replace(" ", "").Replace("/", "").Replace("_", "").Replace(".", "").Replace("(","").Replace(")","").Replace("&","").Where(char.IsLetterOrDigit).ToArray());
            item.Name = (ad.Length == 0 || char.IsDigit(ad[0])) ? "_" + ad : ad;

            // Tabs are matched by this Name, so clicking the same report again selects its open
            // tab; the break keeps tabEkle false once a match is found.
            foreach (DevExpress.Xpf.Core.DXTabItem tab in Genel.TabControl.Items)
            {
                if (tab.Name == item.Name)
                {
                    tabEkle = false;
                    tab.IsSelected = true;
                    break;
                }
                else
                {
                    tabEkle = true;
                }
            }


            if (tabEkle)
            {
                item.AllowHide = DevExpress.Utils.DefaultBoolean.True;
                Genel.TabControl.Items.Add(item);
                item.IsSelected = true;
            }
        }


        private void Btn_Click(object sender, RoutedEventArgs e)
        {
            System.Windows.Controls.Button btn = (Button)sender;

            DP_RAPOR tagObj = btn.Tag as DP_RAPOR;


            SeciliRapor = tagObj;

            RaporDetayPage raporDetayPage = new RaporDetayPage(tagObj);

            DevExpress.Xpf.Core.DXTabItem tab = new DevExpress.Xpf.Core.DXTabItem();
            tab.Header = SeciliRapor.ADI;

            tab.Content = ContentOlustur(raporDetayPage);


            TabEkle(tab);
        }

        public DP_RAPOR SeciliRapor { get; set; }

        /// <summary>
        /// Yetkili holds user IDs separated by commas. Entries are trimmed, and blank or
        /// non-numeric ones are skipped, so ' 3, 7,,x' admits user 7 and rejects user 5. No
        /// signed-in user, an empty Yetkili or any exception gives false.
        /// </summary>
        private bool RaporYetkisiVarMi(DP_RAPOR rapor, int? kullaniciId)
        {
            try
            {
                if (!kullaniciId.HasValue)
                    return false;

                if (string.IsNullOrEmpty(rapor.Yetkili))
                    return false;

                var yetkiliKullanicilar = rapor.Yetkili.Split(',').Select(id => id.Trim()).Where(id => !string.IsNullOrEmpty(id));

                foreach (var yetkiliId in yetkiliKullanicilar)
                {
                    if (int.TryParse(yetkiliId, out int id) && id == kullaniciId.Value)
                    {
                        return true;
                    }
                }

                return false;
            }
            catch (Exception ex)
            {
                System.Diagnostics.Debug.WriteLine($"Rapor yetki kontrolü hatası: {ex.Message}");
                return false;
            }
        }

        private void btn_kapat_Click(object sender, RoutedEventArgs e)
        {
            Genel.AktifTabKapat();
        }

        private void UserControl_Loaded(object sender, RoutedEventArgs e)
        {
            if (formAcildi == 0)
            {
                ListeGetir();
            }
        }
    }
}
