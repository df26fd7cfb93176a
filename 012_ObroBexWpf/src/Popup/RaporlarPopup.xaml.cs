/*
 * Lists active reports as buttons inside a popup window and returns the one the user clicks. On
 * load it gets the hosting window, fetches active DP_RAPOR rows ordered by Sira on a background
 * task while a loading panel shows, then adds one button per report to raporlar_layout. A click
 * stores that button's report in SeciliRapor and closes the window with DialogResult true.
 */
using ObroBex.Wpf.Classes;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using ObroBex.BLL;
using ObroBex.DAL.Models;
using System.Windows.Controls;

namespace ObroBex.Wpf.Popup
{
    /// <summary>
    /// Interaction logic for RaporlarPopup.xaml
    /// </summary>
    public partial class RaporlarPopup : System.Windows.Controls.UserControl
    {
        private JalmevexPopup popup;
        public RaporlarPopup()
        {
            InitializeComponent();
        }
        List<DP_RAPOR> rapolar = new List<DP_RAPOR>();
        public DP_RAPOR SeciliRapor { get; set; }


        private void UserControl_Loaded(object sender, RoutedEventArgs e)
        {
            // The hosting window must be a JalmevexPopup, because the click handler sets its
            // DialogResult and closes it.
            popup = (JalmevexPopup)Window.GetWindow(this);
            ListeGetir();
        }
        public async void ListeGetir()
        {

            Genel.LoadingPanelOpen();
            // The query runs off the UI thread, and the code after the await resumes on it, so the
            // buttons are created there.
            await System.Threading.Tasks.Task.Factory.StartNew(() =>
            {
                // The Sira order sets the order the buttons are added.
                rapolar = new RaporlarRepository().GetAll(a => a.AKTIF == true).OrderBy(a => a.Sira).ToList();
            }
            );
            Genel.LoadingPanelClose();



            foreach (var item in rapolar)
            {
                Button btn = new Button();
                btn.Content = item.ADI;
                // Tag carries the report so the click handler can read it back.
                btn.Tag = item;
                btn.Click += Btn_Click;
                btn.FontSize = 15;
                btn.FontWeight = FontWeights.Bold;
                btn.Width = 310;
                btn.Height = 50;
                btn.Margin = new Thickness(10, 10, 0, 10);
      

                this.raporlar_layout.Children.Add(btn);
            }

        }

        private void Btn_Click(object sender, EventArgs e)
        {
            var btn = (Button)sender;
            var rapor = btn.Tag as DP_RAPOR;
            // Set before closing, so the caller can read it once the dialog returns true.
            SeciliRapor = rapor;
           popup.DialogResult = true;
            popup.Close();

        }

        private void rapor_click(object sender, RoutedEventArgs e)
        {

        }
    }
}
