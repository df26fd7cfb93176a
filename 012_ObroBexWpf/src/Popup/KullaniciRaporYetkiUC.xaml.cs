/*
 * Lets an operator pick a user and tick which active reports that user may see, storing the choice
 * in each report's comma-separated `Yetkili` list of user IDs. On load it takes the host popup,
 * fills the user combo and builds one checkbox per active report. Choosing a user ticks the
 * reports whose `Yetkili` contains that user's ID, with a flag set so those programmatic ticks do
 * not trigger saving. Each manual tick then saves right away through
 * `DirekRaporYetkilendirmeKaydet`, and the save button runs the same update through
 * `RaporYetkilendirmeKaydet` and closes the popup. Both saves add the user's ID to ticked reports
 * and remove it from unticked active ones.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using DevExpress.Xpf.Editors;
using ObroBex.BLL;
using ObroBex.DAL.Models;
using ObroBex.Wpf.Classes;

namespace ObroBex.Wpf.Popup
{
    /// <summary>
    /// KullaniciRaporYetkiUC.xaml etkileşim mantığı
    /// </summary>
    public partial class KullaniciRaporYetkiUC : UserControl
    {
        /// <summary>
        /// Host window, assigned in the Loaded handler; closing and DialogResult calls rely on it
        /// being set by then.
        /// </summary>
        JalmevexPopup popup;
        DP_KULLANICI Kullanici { get; set; }
        /// <summary>
        /// Copied into `PROFIL_IMAGE` by `Ekle`.
        /// </summary>
        string kullaniciImage;
        /// <summary>
        /// True while `SecilenKullaniciRaporlariniGuncelle` sets checkboxes from code; without it,
        /// clearing every box for a newly chosen user would autosave and strip that user from all
        /// active reports.
        /// </summary>
        bool kullaniciRaporlariYukleniyor;
        /// <summary>
        /// Single-slot gate that runs autosaves one at a time, so quick successive ticks do not
        /// overlap their read-modify-write of the same `Yetkili` strings.
        /// </summary>
        readonly System.Threading.SemaphoreSlim kaydetKilidi = new System.Threading.SemaphoreSlim(1, 1);

        public KullaniciRaporYetkiUC()
        {
            InitializeComponent();
            // The host window can only be found once the control is in the visual tree, so setup
            // waits for Loaded.
            this.Loaded += RaporlarPopup_Loaded;
        }

        /// <summary>
        /// Users must be in the combo before any selection can drive the checkbox state, and the
        /// report boxes are rebuilt right after.
        /// </summary>
        private void KullanicilariDoldur()
        {
            var kullanicilar = new KullanicilarRepository().GetAll().ToList();
            cmb_kullanicilar.ItemsSource = kullanicilar;
            RaporlariDoldur();
        }

        private void RaporlariDoldur()
        {
            // Clearing first keeps repeated calls from stacking duplicate checkboxes.
            sp_raporlar.Children.Clear();

            var raporlar = new RaporlarRepository().GetAll(x => x.AKTIF == true).ToList();

            foreach (var rapor in raporlar)
            {
                var checkBox = new CheckEdit
                {
                    Content = rapor.ADI,
                    Tag = rapor.ID,
                    Margin = new Thickness(5, 2, 5, 2)
                };

                // Every value change, manual or programmatic, reaches this handler; the loading
                // flag filters out the programmatic ones.
                checkBox.EditValueChanged += RaporCheckBox_CheckedChanged;
                sp_raporlar.Children.Add(checkBox);
            }
        }

        /// <summary>
        /// Returns the IDs of ticked boxes whose Tag parses as an int. An empty list is a valid
        /// result and makes a save remove the user from every active report.
        /// </summary>
        private List<int> GetSecilenRaporlar()
        {
            var secilenRaporlar = new List<int>();

            foreach (var control in sp_raporlar.Children)
            {
                if (control is CheckEdit checkBox && checkBox.IsChecked == true && checkBox.Tag != null)
                {
                    if (int.TryParse(checkBox.Tag.ToString(), out int raporId))
                    {
                        secilenRaporlar.Add(raporId);
                    }
                }
            }

            return secilenRaporlar;
        }

        /// <summary>
        /// Async void event handler, so it catches and shows errors itself instead of letting them
        /// escape.
        /// </summary>
        private async void RaporCheckBox_CheckedChanged(object sender, EditValueChangedEventArgs e)
        {
            if (kullaniciRaporlariYukleniyor)
            {
                return;
            }

            try
            {
                // With no user chosen nothing is saved, and the box keeps the state the click gave
                // it.
                if (cmb_kullanicilar.SelectedItem == null)
                {
                    JalmevexMessageBox.Alert("Lütfen önce bir kullanıcı seçiniz!");
                    return;
                }

                await DirekRaporYetkilendirmeKaydet();
            }
            catch (Exception ex)
            {
                JalmevexMessageBox.Alert("Otomatik kaydetme hatası: " + ex.Message);
            }
        }

        /// <summary>
        /// Reads the user ID and ticked report IDs on the UI thread, then does all repository work
        /// inside the background task, which touches no controls. The first pass adds the ID to
        /// each ticked report and the second removes it from active unticked ones. The gate is
        /// always released in finally.
        /// </summary>
        private async System.Threading.Tasks.Task DirekRaporYetkilendirmeKaydet()
        {
            // Waiting before reading the UI lets each queued save see the checkbox state left
            // after the previous one finished.
            await kaydetKilidi.WaitAsync();
            try
            {
                var secilenKullanici = cmb_kullanicilar.SelectedItem;
                // Reflection ile ID'ye erişim
                int kullaniciId = GetKullaniciId(secilenKullanici);

                var secilenRaporlar = GetSecilenRaporlar();

                await System.Threading.Tasks.Task.Factory.StartNew(() =>
                {
                    var raporRepo = new RaporlarRepository();

                    foreach (var raporId in secilenRaporlar)
                    {
                        // Looked up by ID alone; an ID with no matching report is skipped without
                        // error.
                        var rapor = raporRepo.GetAll(x => x.ID == raporId).FirstOrDefault();
                        if (rapor != null)
                        {
                            List<int> yetkiliKullanicilar = new List<int>();

                            // Existing entries are trimmed and parsed; entries that are not
                            // integers are dropped when the list is rewritten. Example: `"3, 7,x"`
                            // with user 5 becomes `[3,7]`, then `"3,7,5"`.
                            if (!string.IsNullOrEmpty(rapor.Yetkili))
                            {
                                var mevcutYetkililer = rapor.Yetkili.Split(',');
                                foreach (var id in mevcutYetkililer)
                                {
                                    if (int.TryParse(id.Trim(), out int mevcutKullaniciId))
                                    {
                                        yetkiliKullanicilar.Add(mevcutKullaniciId);
                                    }
                                }
                            }

                            // Keeps a user from being listed twice when an already-authorised
                            // report is saved again.
                            if (!yetkiliKullanicilar.Contains(kullaniciId))
                            {
                                yetkiliKullanicilar.Add(kullaniciId);
                            }

                            rapor.Yetkili = string.Join(",", yetkiliKullanicilar);
                            raporRepo.Update(rapor);
                        }
                    }

                    // Seçilmeyen raporlardan bu kullanıcıyı kaldır
                    var tumRaporlar = raporRepo.GetAll(x => x.AKTIF == true).ToList();
                    // Only active reports are cleaned, so an inactive report keeps any ID it
                    // already lists.
                    var secilmeyenRaporlar = tumRaporlar.Where(r => !secilenRaporlar.Contains(r.ID)).ToList();

                    foreach (var rapor in secilmeyenRaporlar)
                    {
                        // Reports with no authorised users need no change and are not updated.
                        if (!string.IsNullOrEmpty(rapor.Yetkili))
                        {
                            var yetkiliKullanicilar = new List<int>();
                            var mevcutYetkililer = rapor.Yetkili.Split(',');

                            foreach (var id in mevcutYetkililer)
                            {
                                if (int.TryParse(id.Trim(), out int mevcutKullaniciId))
                                {
                                    if (mevcutKullaniciId != kullaniciId)
                                    {
                                        yetkiliKullanicilar.Add(mevcutKullaniciId);
                                    }
                                }
                            }

                            // Example: `"3,5,7"` without user 5 becomes `"3,7"`, while `"5"`
                            // becomes null rather than an empty string.
                            rapor.Yetkili = yetkiliKullanicilar.Count > 0 ? string.Join(",", yetkiliKullanicilar) : null;
                            raporRepo.Update(rapor);
                        }
                    }
                });
            }
            catch (Exception ex)
            {
                // Rethrown so the calling handler can show the message; the finally block still
                // frees the gate.
                throw ex;
            }
            finally
            {
                kaydetKilidi.Release();
            }
        }

        /// <summary>
        /// Runs the same two-pass update as `DirekRaporYetkilendirmeKaydet` without the gate, shows
        /// the loading panel, and on success confirms and closes the popup with DialogResult true.
        /// </summary>
        private async void RaporYetkilendirmeKaydet()
        {
            if (cmb_kullanicilar.SelectedItem == null)
            {
                JalmevexMessageBox.Alert("Lütfen önce bir kullanıcı seçiniz!");
                return;
            }

            try
            {
                var secilenKullanici = cmb_kullanicilar.SelectedItem;
                // Reflection ile ID'ye erişim
                int kullaniciId = GetKullaniciId(secilenKullanici);

                var secilenRaporlar = GetSecilenRaporlar();

                // Opened only after the user check, so an early return never leaves the panel
                // showing.
                Genel.LoadingPanelOpen();

                await System.Threading.Tasks.Task.Factory.StartNew(() =>
                {
                    var raporRepo = new RaporlarRepository();

                    foreach (var raporId in secilenRaporlar)
                    {
                        var rapor = raporRepo.GetAll(x => x.ID == raporId).FirstOrDefault();
                        if (rapor != null)
                        {
                            List<int> yetkiliKullanicilar = new List<int>();

                            if (!string.IsNullOrEmpty(rapor.Yetkili))
                            {
                                var mevcutYetkililer = rapor.Yetkili.Split(',');
                                foreach (var id in mevcutYetkililer)
                                {
                                    if (int.TryParse(id.Trim(), out int mevcutKullaniciId))
                                    {
                                        yetkiliKullanicilar.Add(mevcutKullaniciId);
                                    }
                                }
                            }

                            if (!yetkiliKullanicilar.Contains(kullaniciId))
                            {
                                yetkiliKullanicilar.Add(kullaniciId);
                            }

                            rapor.Yetkili = string.Join(",", yetkiliKullanicilar);
                            raporRepo.Update(rapor);
                        }
                    }

                    // Seçilmeyen raporlardan bu kullanıcıyı kaldır
                    var tumRaporlar = raporRepo.GetAll(x => x.AKTIF == true).ToList();
                    var secilmeyenRaporlar = tumRaporlar.Where(r => !secilenRaporlar.Contains(r.ID)).ToList();

                    foreach (var rapor in secilmeyenRaporlar)
                    {
                        if (!string.IsNullOrEmpty(rapor.Yetkili))
                        {
                            var yetkiliKullanicilar = new List<int>();
                            var mevcutYetkililer = rapor.Yetkili.Split(',');

                            foreach (var id in mevcutYetkililer)
                            {
                                if (int.TryParse(id.Trim(), out int mevcutKullaniciId))
                                {
                                    if (mevcutKullaniciId != kullaniciId)
                                    {
                                        yetkiliKullanicilar.Add(mevcutKullaniciId);
                                    }
                                }
                            }

                            rapor.Yetkili = yetkiliKullanicilar.Count > 0 ? string.Join(",", yetkiliKullanicilar) : null;
                            raporRepo.Update(rapor);
                        }
                    }
                });

                Genel.LoadingPanelClose();

                JalmevexMessageBox.Information("Kullanıcı rapor yetkilendirme işlemi tamamlandı!");
                popup.DialogResult = true;
                popup.Close();
            }
            catch (Exception ex)
            {
                // Closed before rethrowing so a failed save does not leave the loading panel on
                // screen.
                Genel.LoadingPanelClose();
                throw ex;
            }
        }

        // Reflection ile ID'ye erişim
        private int GetKullaniciId(object secilenKullanici)
        {
            // The combo item's `ID` property is read by reflection and converted through ToString
            // and TryParse, so an `ID` of 12 gives 12. A missing property, a null value or a
            // non-integer value ends in the exception below.
            var idProperty = secilenKullanici.GetType().GetProperty("ID");
            if (idProperty != null)
            {
                var idValue = idProperty.GetValue(secilenKullanici);
                if (int.TryParse(idValue?.ToString(), out int userId))
                {
                    return userId;
                }
            }
            throw new Exception("Kullanıcı ID'si alınamadı!");
        }

        private void cmb_kullanicilar_SelectedIndexChanged(object sender, RoutedEventArgs e)
        {
            // Kullanıcı seçildiğinde o kullanıcının yetkili olduğu raporları checkbox'larda işaretle
            SecilenKullaniciRaporlariniGuncelle();
        }

        /// <summary>
        /// Clears every box, then ticks those whose report lists the selected user. Errors go only
        /// to debug output, and finally resets the loading flag even after a failure so later ticks
        /// autosave again.
        /// </summary>
        private void SecilenKullaniciRaporlariniGuncelle()
        {
            try
            {
                kullaniciRaporlariYukleniyor = true;

                // Önce tüm checkbox'ları temizle
                foreach (var control in sp_raporlar.Children)
                {
                    if (control is CheckEdit checkBox)
                    {
                        // Without this, ticks from the previously chosen user would remain on
                        // reports the new user lacks.
                        checkBox.IsChecked = false;
                    }
                }

                if (cmb_kullanicilar.SelectedItem != null)
                {
                    var secilenKullanici = cmb_kullanicilar.SelectedItem;
                    int kullaniciId = GetKullaniciId(secilenKullanici);

                    // Bu kullanıcının yetkili olduğu raporları bul ve işaretle
                    var kullaniciYetkiliRaporlari = GetKullaniciYetkiliRaporlari(kullaniciId);

                    foreach (var control in sp_raporlar.Children)
                    {
                        if (control is CheckEdit checkBox && checkBox.Tag != null)
                        {
                            if (int.TryParse(checkBox.Tag.ToString(), out int raporId))
                            {
                                if (kullaniciYetkiliRaporlari.Contains(raporId))
                                {
                                    checkBox.IsChecked = true;
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                System.Diagnostics.Debug.WriteLine("Kullanıcı raporları güncellenirken hata: " + ex.Message);
            }
            finally
            {
                kullaniciRaporlariYukleniyor = false;
            }
        }

        /// <summary>
        /// Scans active reports and returns the IDs of those whose `Yetkili` contains the user; the
        /// break adds each report at most once. Example: `"4, 9"` with user 9 adds the report. On
        /// error it returns what it has found so far, possibly empty.
        /// </summary>
        private List<int> GetKullaniciYetkiliRaporlari(int kullaniciId)
        {
            var yetkiliRaporlar = new List<int>();
            try
            {
                var raporRepo = new RaporlarRepository();
                var tumRaporlar = raporRepo.GetAll(x => x.AKTIF == true).ToList();

                foreach (var rapor in tumRaporlar)
                {
                    if (!string.IsNullOrEmpty(rapor.Yetkili))
                    {
                        var yetkiliKullanicilar = rapor.Yetkili.Split(',')
                            .Select(id => id.Trim())
                            .Where(id => !string.IsNullOrEmpty(id));

                        foreach (var yetkiliKullaniciId in yetkiliKullanicilar)
                        {
                            if (int.TryParse(yetkiliKullaniciId, out int id) && id == kullaniciId)
                            {
                                yetkiliRaporlar.Add(rapor.ID);
                                break;
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                System.Diagnostics.Debug.WriteLine("Kullanıcı yetkili raporları alınırken hata: " + ex.Message);
            }
            return yetkiliRaporlar;
        }

        void RaporlarPopup_Loaded(object sender, RoutedEventArgs e)
        {
            // The cast requires the control to be hosted in a JalmevexPopup.
            popup = (JalmevexPopup)Window.GetWindow(this);
            // ESC closes without a final save, but changes already autosaved by ticks remain
            // stored.
            popup.Press.ESC_Press += btn_kapat_my_Click;

            // Runs after `popup` is set, so later handlers can close the window.
            KullanicilariDoldur();
        }

        void btn_kapat_my_Click(object sender, EventArgs e)
        {
            popup.Close();
        }

        void btn_kaydet_my_Click(object sender, EventArgs e)
        {
            RaporYetkilendirmeKaydet();
        }

        /// <summary>
        /// Builds a DP_KULLANICI from the fields bound inside `content`, attaches the stored image,
        /// adds it on a background task, then confirms and closes with DialogResult true.
        /// </summary>
        public async void Ekle()
        {
            DP_KULLANICI model = AutoBind.ModelDoldur<DP_KULLANICI>(null, content);
            model.PROFIL_IMAGE = kullaniciImage;

            Genel.LoadingPanelOpen();

            await System.Threading.Tasks.Task.Factory.StartNew(() =>
            {
                new KullanicilarRepository().Add(model);
            });

            Genel.LoadingPanelClose();

            JalmevexMessageBox.Information("İşlem Tamamlandı");
            popup.DialogResult = true;
            popup.Close();
        }
    }
}
