/*
 * Lists active sales consultants as buttons and, on a click, stores the chosen one in the hosting
 * JalmevexPopup's SeciliSatisDanismani, then closes it with DialogResult true. With password
 * checking on, the consultant's SIFRE must equal what is typed on a NumPad. Otherwise an alert
 * shows and the popup stays open for another choice. The list loads on a background task while a
 * loading panel is shown. The buttons are built only after the await, back on the UI thread.
 */
using ObroBex.BLL;
using ObroBex.DAL.Models;
using ObroBex.Wpf.Classes;
using ObroBex.Wpf.KeyBoard;
using ObroBex.Wpf.UserControls;
using System;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace ObroBex.Wpf.Popup
{
    /// <summary>
    /// Interaction logic for SatisDanismaniSecPopup.xaml
    /// </summary>
    public partial class SatisDanismaniSecPopup : UserControl
    {
        JalmevexPopup popup;
        readonly bool _sifreSorAktifMi;
        public SatisDanismaniSecPopup(bool sifreSorAktifMi)
        {
            InitializeComponent();
            this.Loaded += SatisDanismaniSecPopup_Loaded;
            _sifreSorAktifMi = sifreSorAktifMi;
        }

        private async void SatisDanismaniSecPopup_Loaded(object sender, RoutedEventArgs e)
        {
            Genel.LoadingPanelOpen();
            popup = (JalmevexPopup)Window.GetWindow(this);
            popup.Press.ESC_Press += new ExecutedRoutedEventHandler(btn_vazgec_my_Click);

            var liste = new System.Collections.Generic.List<DP_SATICILAR>();

            // Only rows with DURUM true are fetched. The query runs off the UI thread, and the
            // code after the await resumes on the UI context, which is needed because the loop
            // adds controls to DanismanLayout.
            await Task.Factory.StartNew(() =>
            {
                liste = new SaticilarRepository().GetAll(a => a.DURUM == true).ToList();
            });
            Genel.LoadingPanelClose();

            foreach (var item in liste)
            {
                var btn = new SatisDanismaniButton();
                btn.Satici = item;
                // Each button raises JalmevexUrunClick with itself as sender, which is how
                // btn_danisman finds the chosen consultant.
                btn.JalmevexUrunClick += btn_danisman;
                DanismanLayout.Children.Add(btn);
            }
        }

        void btn_danisman(object sender, EventArgs e)
        {
            var popup = (JalmevexPopup)Window.GetWindow(this);
            // The selection is stored before the password check, so after a wrong password it
            // stays set on the still-open popup.
            popup.SeciliSatisDanismani = ((SatisDanismaniButton)sender).Satici;
            string _sifre = "";
            // If the pad is cancelled, _sifre keeps its initial value and the comparison still
            // runs. A null pad result becomes null, which can only match a null SIFRE.
            if (_sifreSorAktifMi)
            {
                NumPad np = new NumPad(null, txt_sifre, true);
                if (np.ShowDialog() == true)
                {
                    if (np.Result == null)
                    {
                        _sifre = null;
                    }
                    else
                    {
                        _sifre = np.Result;
                    }
                }
                // String equality here is ordinal and case-sensitive.
                if (popup.SeciliSatisDanismani.SIFRE == _sifre)
                {
                    popup.DialogResult = true;
                    popup.Close();
                }
                else
                {
                    JalmevexMessageBox.Alert("Hatalı Şifre");
                    return;
                }
            }
            else
            {
                popup.DialogResult = true;
                popup.Close();
            }
        }
        private void btn_sec_my_Click(object sender, EventArgs e)
        {
            
        }

        /// <summary>
        /// Closing without setting DialogResult makes ShowDialog return false for the caller.
        /// </summary>
        private void btn_vazgec_my_Click(object sender, EventArgs e)
        {
            popup.Close();
        }

        private void grid_SelectedItemChanged(object sender, DevExpress.Xpf.Grid.SelectedItemChangedEventArgs e)
        {

        }

        private void grid_MouseDoubleClick(object sender, System.Windows.Input.MouseButtonEventArgs e)
        {
            btn_sec_my_Click(sender, e);
        }

        private void grid_KeyUp(object sender, System.Windows.Input.KeyEventArgs e)
        {
            if (e.Key == System.Windows.Input.Key.Return)
            {
                btn_sec_my_Click(sender, e);
            }
        }
    }
}
