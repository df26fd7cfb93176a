using ObroBex.BLL;
using ObroBex.DAL.Models;
using ObroBex.Wpf.Classes;
using System;
using System.Windows;
using System.Windows.Controls;

namespace ObroBex.Wpf.Popup
{
    public partial class RestoranBolgeTanimlamaPopup : UserControl
    {
        /// <summary>
        /// Set only in the Loaded handler, so the button and hot-key handlers rely on Loaded having
        /// run first.
        /// </summary>
        private JalmevexPopup popup;
        public DP_BOLGE Kayit { get; private set; }
        public bool SilIstegi { get; private set; }

        /// <summary>
        /// Copies the passed record so edits never reach the caller's object. A null argument
        /// starts a new active area.
        /// </summary>
        public RestoranBolgeTanimlamaPopup(DP_BOLGE mevcutKayit = null)
        {
            InitializeComponent();

            if (mevcutKayit != null)
            {
                Kayit = new DP_BOLGE
                {
                    ID = mevcutKayit.ID,
                    NAME = mevcutKayit.NAME,
                    ACTIVE = mevcutKayit.ACTIVE
                };
            }
            else
            {
                Kayit = new DP_BOLGE { ACTIVE = true };
            }

            this.Loaded += RestoranBolgeTanimlamaPopup_Loaded;
        }

        private void RestoranBolgeTanimlamaPopup_Loaded(object sender, RoutedEventArgs e)
        {
            // The control must be hosted in a JalmevexPopup; any other window makes this cast
            // throw.
            popup = (JalmevexPopup)Window.GetWindow(this);

            HotKeyPress hotKeyPress = new HotKeyPress();
            this.CommandBindings.AddRange(hotKeyPress.HotKeyPressList(true));
            hotKeyPress.ESC_Press += new System.Windows.Input.ExecutedRoutedEventHandler(this.btn_kapat_my_Click);
            hotKeyPress.F3_Press += new System.Windows.Input.ExecutedRoutedEventHandler(this.btn_kapat_my_Click);

            // Form alanlarını Kayit nesnesindeki verilere göre doldur
            txt_name.Text = Kayit.NAME;
            // A null ACTIVE is shown as checked.
            chk_active.IsChecked = Kayit.ACTIVE ?? true;
            // Kayıt varsa silme butonu görünür, yoksa gizli (Yeni kayıt durumu)
            btn_sil.Visibility = (Kayit != null && Kayit.ID > 0) ? Visibility.Visible : Visibility.Collapsed;

            // İmlecin ilk alana gelmesi
            txt_name.Focus();
        }

        private void btn_kapat_my_Click(object sender, EventArgs e)
        {
            popup.DialogResult = false;
            popup.Close();
        }

        /// <summary>
        /// Each valid OK on a new area calls BolgeRepository.Add directly, then resets the fields.
        /// The dialog stays open for further entries. An existing area closes the dialog as true.
        /// </summary>
        private void btn_tmm_my_Click(object sender, EventArgs e)
        {
            // 1. Bölge Adı Kontrolü
            if (string.IsNullOrWhiteSpace(txt_name.Text))
            {
                MessageBox.Show("Bölge adı boş olamaz!", "Uyarı", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                txt_name.Focus();
                return;
            }

            Kayit.NAME = txt_name.Text.Trim();
            Kayit.ACTIVE = chk_active.IsChecked;

            if (Kayit.ID > 0)
            {
                popup.DialogResult = true;
                popup.Close();
                return;
            }

            BolgeRepository bolgeRepository = new BolgeRepository();
            bolgeRepository.Add(Kayit);

            MessageBox.Show("Bölge başarıyla eklendi.", "Bilgi", MessageBoxButton.OK, MessageBoxImage.Information);

            // Alanları temizle
            Kayit.NAME = "";
            Kayit.ACTIVE = true;
            txt_name.Text = "";
            chk_active.IsChecked = true;
            txt_name.Focus();
        }

        private void btn_sil_my_Click(object sender, EventArgs e)
        {
            // An unsaved area has nothing to delete, so the dialog closes as cancelled.
            if (Kayit == null || Kayit.ID <= 0)
            {
                popup.DialogResult = false;
                popup.Close();
                return;
            }

            MessageBoxResult sonuc = MessageBox.Show($"'{Kayit.NAME}' silinsin mi?",
                                                     "Silme Onayı",
                                                     MessageBoxButton.YesNo,
                                                     MessageBoxImage.Question);

            if (sonuc == MessageBoxResult.Yes)
            {
                // Lets the caller tell this delete request from a plain close, since both set
                // DialogResult true.
                SilIstegi = true;
                // DialogResult'u True yaparak popup'ı kapatıyoruz, 
                // Formdaki popup.DialogResult == true kontrolü bunu yakalayacak.
                popup.DialogResult = true;
                popup.Close();
            }
        }
    }
}
