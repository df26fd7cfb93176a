/*
 * Creates or edits a DP_KULLANICI user record inside a JalmevexPopup window. A null record passed
 * to the constructor means add mode; otherwise the Loaded handler fills the form's controls from
 * the record. Saving goes to Ekle or Duzelt. Each gathers the control values, an admin flag
 * serialized as JSON and a Base64 profile image, runs the repository call on a background task
 * behind the loading panel, then reports success and closes the popup with a true dialog result.
 * The kullaniciImage field carries the image between loading, browsing and saving.
 */
using DevExpress.Xpf.Grid;
using ObroBex.BLL;
using ObroBex.DAL.Dto;
using ObroBex.DAL.Models;
using ObroBex.Wpf.Classes;
using ObroBex.Wpf.Popup;
using Microsoft.Win32;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.Data.Entity;
using System.IO;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;

namespace ObroBex.Wpf.Popup
{
    /// <summary>
    /// Interaction logic for KullaniciTanimlamaPopup.xaml
    /// </summary>
    public partial class KullaniciTanimlamaPopup : UserControl
    {
        #region İşletme//

        /// <summary>
        /// Hosting window, resolved only once the control has loaded; the close and save handlers
        /// rely on it being set by then.
        /// </summary>
        JalmevexPopup popup;

        /// <summary>
        /// Profile image as Base64 text, taken from the existing record or from the browse button
        /// and written back on save; it stays null if neither happened.
        /// </summary>
        string kullaniciImage;

        /// <summary>
        /// Record being edited; null selects add mode for the popup's whole lifetime.
        /// </summary>
        DP_KULLANICI Kullanici { set; get; }

        public KullaniciTanimlamaPopup(DP_KULLANICI _kullanici)
        {
            InitializeComponent();
            Kullanici = _kullanici;

            // The hosting window cannot be found until the control is in the visual tree, so
            // window setup waits for Loaded.
            this.Loaded += KullaniciTanimlamaPopup_Loaded;
        }

        private void KullaniciBilgisiDoldur()
        {
            AutoBind.ControlDoldur<DP_KULLANICI>(Kullanici, content);

            // Only the IsAdmin flag is read back from the stored permissions and shown in the
            // checkbox.
            KullaniciYetkileriDto kullaniciYetkileriModel = Kullanici.KullaniciYetkiGetir();
            isAdmin.IsChecked = kullaniciYetkileriModel.IsAdmin;

            if (!String.IsNullOrEmpty(Kullanici.PROFIL_IMAGE))
            {
                // PROFIL_IMAGE holds Base64 text, which is decoded to bytes for display and also
                // kept as is, so an unchanged image is saved back.
                byte[] bytes = Convert.FromBase64String(Kullanici.PROFIL_IMAGE);
                imageControl.Source = (ImageSource)Genel.LoadImage(bytes);
                kullaniciImage = Kullanici.PROFIL_IMAGE;
            }
        }

        private void KullaniciTanimlamaPopup_Loaded(object sender, RoutedEventArgs e)
        {
            popup = (JalmevexPopup)Window.GetWindow(this);
            // Pressing Escape closes the popup the same way the close button does.
            popup.Press.ESC_Press += btn_kapat_my_Click;

            if (Kullanici != null)
            {
                KullaniciBilgisiDoldur();
            }
        }

        private void btn_kapat_my_Click(object sender, EventArgs e)
        {
            popup.Close();
        }

        private void btn_kaydet_my_Click(object sender, EventArgs e)
        {
            if (Kullanici == null)
            {
                Ekle();
            }
            else if (Kullanici != null)
            {
                Duzelt();
            }
        }

        private async void Duzelt()
        {
            Kullanici.ADI_SOYADI = ADI_SOYADI.Text;
            Kullanici.MAIL = MAIL.Text;
            Kullanici.KULLANICI_ADI = KULLANICI_ADI.Text;
            Kullanici.SIFRE = SIFRE.Text;
            // Convert.ToInt16 throws on text that is not a whole number in -32768..32767: "12"
            // gives 12, but "" or "abc" raise FormatException and "40000" raises
            // OverflowException. This happens before the loading panel opens and before anything
            // is saved, although the fields assigned above are already changed on the record.
            Kullanici.LOGO_BOLUM_ID = Convert.ToInt16(LOGO_BOLUM_ID.Text);
            Kullanici.LOGO_DEPO_ID = Convert.ToInt16(LOGO_DEPO_ID.Text);
            Kullanici.LOGO_SATICI_ID = Convert.ToInt16(LOGO_SATICI_ID.Text);
            Kullanici.LOGO_POS_ID = Convert.ToInt16(LOGO_POS_ID.Text);
            Kullanici.LOGO_ISYERI_ID = Convert.ToInt16(LOGO_ISYERI_ID.Text);
            Kullanici.LOGO_KASA_ID = Convert.ToInt16(LOGO_KASA_ID.Text);
            Kullanici.LOGO_CODE = LOGO_CODE.Text;
            Kullanici.LOGO_POS_CODE = LOGO_POS_CODE.Text;
            Kullanici.LOGO_BANKA_ID = Convert.ToInt16(LOGO_BANKA_ID.Text);

            // Editing always marks the user active, whatever its earlier state.
            Kullanici.DURUM = true;

            // Kullanıcı Yetkileri
            KullaniciYetkileriDto kullaniciYetkileriModel = new KullaniciYetkileriDto();
            // A fresh permissions object replaces the stored JSON and carries the checkbox's
            // IsAdmin value; an unset checkbox counts as false.
            kullaniciYetkileriModel.IsAdmin = isAdmin.IsChecked.GetValueOrDefault();

            Kullanici.YETKILER = JsonConvert.SerializeObject(kullaniciYetkileriModel);
            Kullanici.PROFIL_IMAGE = kullaniciImage;

            Genel.LoadingPanelOpen();
            // The repository call runs on a thread-pool task so the UI thread can keep drawing the
            // loading panel; the lines after the await resume on the UI thread.
            await Task.Factory.StartNew(() =>
            {
                new KullanicilarRepository().Update(Kullanici);
            });
            Genel.LoadingPanelClose();
            JalmevexMessageBox.Information("İşlem Tamamlandı");
            // A true dialog result tells the opener that a save took place before the window
            // closes.
            popup.DialogResult = true;
            popup.Close();
        }

        public async void Ekle()
        {
            // With a null target, ModelDoldur builds a new record from the controls inside
            // content.
            DP_KULLANICI model = AutoBind.ModelDoldur<DP_KULLANICI>(null, content);

            KullaniciYetkileriDto kullaniciYetkileriModel = new KullaniciYetkileriDto();
            kullaniciYetkileriModel.IsAdmin = isAdmin.IsChecked.GetValueOrDefault();
            model.YETKILER = JsonConvert.SerializeObject(kullaniciYetkileriModel);

            model.PROFIL_IMAGE = kullaniciImage;

            Genel.LoadingPanelOpen();
            await Task.Factory.StartNew(() =>
            {
                new KullanicilarRepository().Add(model);
            });
            Genel.LoadingPanelClose();
            JalmevexMessageBox.Information("İşlem Tamamlandı");
            popup.DialogResult = true;
            popup.Close();
        }

        private void btn_gozat_my_Click(object sender, EventArgs e)
        {
            OpenFileDialog openFileDialog = new OpenFileDialog();
            openFileDialog.FileName = "Image";
            openFileDialog.DefaultExt = ".jpg";
            openFileDialog.Filter = "Resim Dosyası (.jpg)|*.jpg";

            var result = openFileDialog.ShowDialog();

            if (result == true)
            {
                string filename = openFileDialog.FileName;
                // The file is opened twice: this stream feeds the preview bitmap, and ReadAllBytes
                // below supplies the bytes kept for saving.
                FileStream fsFilepath = File.OpenRead(filename);
                System.Windows.Media.Imaging.BitmapImage imageTemp = new System.Windows.Media.Imaging.BitmapImage();
                imageTemp.BeginInit();
                imageTemp.StreamSource = fsFilepath;
                imageTemp.EndInit();

                byte[] imageArray = System.IO.File.ReadAllBytes(filename);
                // Stored as Base64 text, the same form that KullaniciBilgisiDoldur decodes when an
                // existing record is shown.
                string hexStringImage = Convert.ToBase64String(imageArray);
                kullaniciImage = hexStringImage;

                imageControl.Source = imageTemp;
            }
        }

        #endregion
    }
}
