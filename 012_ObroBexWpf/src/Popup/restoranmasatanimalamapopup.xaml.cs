using ObroBex.BLL;
using ObroBex.DAL.Models;
using ObroBex.Wpf.Classes;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;

namespace ObroBex.Wpf.Popup
{
    public partial class RestoranMasaTanimalamaPopup : UserControl
    {
        /// <summary>
        /// Set only in the Loaded handler from the hosting window, so the button and hot-key
        /// handlers rely on Loaded having run first.
        /// </summary>
        private JalmevexPopup popup;
        private readonly BolgeRepository bolgeRepository = new BolgeRepository();

        public DP_VARLIK Kayit { get; private set; }
        public bool SilIstegi { get; private set; }
        public event EventHandler<DP_VARLIK> KayitEklendi;

        /// <summary>
        /// Works on a copy so edits never touch the caller's object; the caller reads the result
        /// from Kayit. A null argument starts a new active record with ID 0.
        /// </summary>
        public RestoranMasaTanimalamaPopup(DP_VARLIK mevcutKayit = null)
        {
            InitializeComponent();

            // Eğer mevcut kayıt gönderildiyse onu kopyala/kullan, yoksa yeni oluştur
            if (mevcutKayit != null)
            {
                // Mevcut kaydı direkt kullanmak yerine kopyasını al
                Kayit = new DP_VARLIK
                {
                    ID = mevcutKayit.ID,
                    NAME = mevcutKayit.NAME,
                    AREAID = mevcutKayit.AREAID,
                    ACTIVE = mevcutKayit.ACTIVE
                };
            }
            else
            {
                Kayit = new DP_VARLIK { ACTIVE = true };
            }

            this.Loaded += RestoranMasaTanimalamaPopup_Loaded;
        }

        private void RestoranMasaTanimalamaPopup_Loaded(object sender, RoutedEventArgs e)
        {
            // The control must be hosted in a JalmevexPopup; any other window makes this cast
            // throw.
            popup = (JalmevexPopup)Window.GetWindow(this);

            HotKeyPress hotKeyPress = new HotKeyPress();
            this.CommandBindings.AddRange(hotKeyPress.HotKeyPressList(true));
            hotKeyPress.ESC_Press += new System.Windows.Input.ExecutedRoutedEventHandler(this.btn_kapat_my_Click);
            // Escape and F3 both cancel the dialog.
            hotKeyPress.F3_Press += new System.Windows.Input.ExecutedRoutedEventHandler(this.btn_kapat_my_Click);

            // Bölgeleri Combobox'a yükle
            try
            {
                var bolgeListesi = bolgeRepository.GetAll()
                                                    .Where(b => b.ACTIVE == true) // Aktif bölgeleri getir
                                                    .ToList();

                cmb_bolge.ItemsSource = bolgeListesi;
            }
            catch
            {
            }

            // Form alanlarını Kayit nesnesindeki verilere göre doldur
            txt_masa_adi.Text = Kayit.NAME;
            // An area that is inactive or missing from the list leaves nothing selected, so OK
            // asks for an area again.
            cmb_bolge.SelectedValue = Kayit.AREAID;
            // A null ACTIVE is shown as checked, so records without the flag open as active.
            chk_active.IsChecked = Kayit.ACTIVE ?? true;
            // Kayıt varsa silme butonu görünür, yoksa gizli (Yeni kayıt durumu)
            btn_sil.Visibility = (Kayit != null && Kayit.ID > 0) ? Visibility.Visible : Visibility.Collapsed;

            // İmlecin ilk alana gelmesi
            txt_masa_adi.Focus();
        }

        private void btn_kapat_my_Click(object sender, EventArgs e)
        {
            popup.DialogResult = false;
            popup.Close();
        }

        private void btn_tmm_my_Click(object sender, EventArgs e)
        {
            // 1. Masa Adı Kontrolü
            if (string.IsNullOrWhiteSpace(txt_masa_adi.Text))
            {
                MessageBox.Show("Masa adı boş olamaz!", "Uyarı", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                txt_masa_adi.Focus();
                return;
            }

            // 2. Bölge Seçimi Kontrolü
            if (cmb_bolge.SelectedValue == null)
            {
                MessageBox.Show("Bölge seçiniz!", "Uyarı", MessageBoxButton.OK, MessageBoxImage.Exclamation);
                cmb_bolge.Focus();
                return;
            }

            Kayit.NAME = txt_masa_adi.Text.Trim();
            // SelectedValuePath is ID, so SelectedValue holds the area's ID rather than the area
            // object.
            Kayit.AREAID = (int)cmb_bolge.SelectedValue;
            Kayit.ACTIVE = chk_active.IsChecked;

            // Kaydetme butonuna basıldı, silme isteği değil
            SilIstegi = false;

            // ID 0 means a new table: it goes to KayitEklendi subscribers and the form resets for
            // the next entry while the dialog stays open. An existing table closes with
            // DialogResult true instead.
            if (Kayit.ID == 0)
            {
                KayitEklendi?.Invoke(this, Kayit);

                FormuTemizle();
                return;
            }
            else
            {
                popup.DialogResult = true;
                popup.Close();
            }
        }

        /// <summary>
        /// Replaces Kayit with a new object so the next OK raises KayitEklendi for a separate
        /// record instead of sending the same instance again.
        /// </summary>
        private void FormuTemizle()
        {
            // Bölge seçimini korumak isteyebilirsiniz, 
            // bu yüzden önce bölgeyi sakla
            var seciliBolgeID = cmb_bolge.SelectedValue as int?;

            // Yeni boş bir nesne oluştur (ID = 0 böylece Insert yapar)
            Kayit = new DP_VARLIK { ACTIVE = true };

            // Alanları temizle
            txt_masa_adi.Text = string.Empty;
            chk_active.IsChecked = true;

            // Bölgeyi geri yükle (Kullanıcı hız yapmak isteyebilir)
            if (seciliBolgeID.HasValue)
            {
                cmb_bolge.SelectedValue = seciliBolgeID.Value;
            }

            // Silme butonunu gizle
            btn_sil.Visibility = Visibility.Collapsed;

            // İmleci tekrar başa al
            txt_masa_adi.Focus();
        }

        private void btn_sil_my_Click(object sender, EventArgs e)
        {
            // An unsaved record has nothing to delete, so the dialog closes as cancelled.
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
                // DialogResult true is also used for saving, so this flag is how the caller tells
                // a delete request from a save. Nothing is deleted here.
                SilIstegi = true;
                // DialogResult'u True yaparak popup'ı kapatıyoruz, 
                // Formdaki popup.DialogResult == true kontrolü bunu yakalayacak.
                popup.DialogResult = true;
                popup.Close();
            }
        }
    }
}
