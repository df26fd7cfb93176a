/*
 * Lets the user browse, create, edit, copy, delete, preview and test-print DevExpress report
 * layouts that are kept as .repx files under an Etiketler folder beside the executable, with one
 * subfolder per category. The Tag of the selected category item names that subfolder, and
 * TasarimlariniYukle fills the design list from it. Selecting a design sets selectedTasarim, shows
 * its details and enables the action buttons. The design actions work on the pair selectedKategori
 * and selectedTasarim: YukleTasarim, KaydetTasarim or SilTasarim build the file path from them,
 * and the list is reloaded wherever files changed. For the FisEtiketleri category, two fixed
 * entries marked "(Sistem)" are appended; they cannot be edited in place or deleted, and one of
 * them maps to a compiled report class that is given sample data for preview and printing.
 */
using ObroBex.Wpf.Classes;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;

namespace ObroBex.Wpf.Popup
{
    public partial class EtiketTasarimYoneticisiPopup : UserControl
    {
        /// <summary>
        /// Host window, looked up again when the control is loaded. Kaydet and Kapat set its
        /// DialogResult and close it.
        /// </summary>
        private JalmevexPopup popup;
        /// <summary>
        /// Folder name under Etiketler, taken from the selected category item's Tag; every path
        /// built in this control includes it.
        /// </summary>
        private string selectedKategori = "";
        /// <summary>
        /// List text of the last selected design, either a file name without extension or a
        /// "(Sistem)" entry. It is set only when an item is selected, so clearing or reloading the
        /// list does not change it.
        /// </summary>
        private string selectedTasarim = "";

        public EtiketTasarimYoneticisiPopup()
        {
            InitializeComponent();
            popup = (JalmevexPopup)Window.GetWindow(this);
        }

        private void UserControl_Loaded(object sender, RoutedEventArgs e)
        {
            popup = (JalmevexPopup)Window.GetWindow(this);
            // When this changes the selection, SelectionChanged runs and sets selectedKategori
            // from the first item's Tag before loading; the call below loads the list once more
            // either way.
            cmbKategori.SelectedIndex = 0;
            TasarimlariniYukle();
        }

        private void cmbKategori_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            if (cmbKategori.SelectedItem is ComboBoxItem item)
            {
                selectedKategori = item.Tag.ToString();
                TasarimlariniYukle();
            }
        }

        /// <summary>
        /// Rebuilds the design list for selectedKategori: .repx files first, by name without
        /// extension, then the system entries. Finally it resets the detail panel, because the old
        /// selection is gone.
        /// </summary>
        private void TasarimlariniYukle()
        {
            try
            {
                lstTasarimlar.Items.Clear();
                
                // For example, the FisEtiketleri category resolves to
                // <BaseDirectory>\Etiketler\FisEtiketleri. A missing folder only means no file
                // entries; it is not an error.
                string path = System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Etiketler", selectedKategori);
                if (System.IO.Directory.Exists(path))
                {
                    var files = System.IO.Directory.GetFiles(path, "*.repx")
                        .Where(f => !f.EndsWith(".Designer.cs") && !f.EndsWith(".resx"))
                        .Select(f => System.IO.Path.GetFileNameWithoutExtension(f))
                        .ToList();

                    foreach (var file in files)
                    {
                        lstTasarimlar.Items.Add(file);
                    }
                }

                // Sistem tasarımlarını da ekle
                if (selectedKategori == "FisEtiketleri")
                {
                    // The " (Sistem)" suffix is the marker that the select, edit and delete code
                    // tests with Contains, and YukleTasarim compares the first entry's full text
                    // exactly. Renaming these strings means changing those checks too.
                    lstTasarimlar.Items.Add("RestorantSiparisFisiReport (Sistem)");
                    lstTasarimlar.Items.Add("SepetdekiUrunlerFisiReport (Sistem)");
                }

                // Leaves every action button disabled until the user picks an item from the
                // freshly loaded list.
                TasarimBilgileriniTemizle();
            }
            catch (Exception ex)
            {
                JalmevexMessageBox.Alert("Tasarımlar yüklenirken hata oluştu: " + ex.Message);
            }
        }

        private void lstTasarimlar_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            if (lstTasarimlar.SelectedItem != null)
            {
                selectedTasarim = lstTasarimlar.SelectedItem.ToString();
                TasarimBilgileriniYukle();
                btnTasarimDuzenle.IsEnabled = true;
                btnTasarimKopyala.IsEnabled = true;
                // Delete stays off for system entries; the delete handler also rejects them, so
                // both guards must be kept in step.
                btnTasarimSil.IsEnabled = !selectedTasarim.Contains("(Sistem)");
                btnOnizleme.IsEnabled = true;
                btnTestYazdir.IsEnabled = true;
            }
            else
            {
                TasarimBilgileriniTemizle();
            }
        }

        /// <summary>
        /// Fills the detail fields. For a file design, the date is the file's creation time in
        /// local time, formatted as day.month.year hours:minutes. If the file is gone, the date and
        /// description fields keep whatever they held before.
        /// </summary>
        private void TasarimBilgileriniYukle()
        {
            try
            {
                txtTasarimAdi.Text = selectedTasarim;
                txtKategori.Text = selectedKategori;
                
                if (selectedTasarim.Contains("(Sistem)"))
                {
                    txtOlusturmaTarihi.Text = "Sistem Tasarımı";
                    txtAciklama.Text = "Bu tasarım sistem tarafından sağlanan varsayılan tasarımdır.";
                }
                else
                {
                    string path = System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Etiketler", selectedKategori, selectedTasarim + ".repx");
                    if (System.IO.File.Exists(path))
                    {
                        var fileInfo = new System.IO.FileInfo(path);
                        txtOlusturmaTarihi.Text = fileInfo.CreationTime.ToString("dd.MM.yyyy HH:mm");
                        txtAciklama.Text = "Özel tasarım";
                    }
                }
            }
            catch (Exception ex)
            {
                JalmevexMessageBox.Alert("Tasarım bilgileri yüklenirken hata oluştu: " + ex.Message);
            }
        }

        /// <summary>
        /// Empties the detail fields and disables all five selection-dependent buttons. It does not
        /// reset selectedTasarim.
        /// </summary>
        private void TasarimBilgileriniTemizle()
        {
            txtTasarimAdi.Text = "";
            txtKategori.Text = "";
            txtOlusturmaTarihi.Text = "";
            txtAciklama.Text = "";
            btnTasarimDuzenle.IsEnabled = false;
            btnTasarimKopyala.IsEnabled = false;
            btnTasarimSil.IsEnabled = false;
            btnOnizleme.IsEnabled = false;
            btnTestYazdir.IsEnabled = false;
        }

        /// <summary>
        /// A category must be chosen and a non-empty name entered before the designer opens on a
        /// new empty report.
        /// </summary>
        private void btnYeniTasarim_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                if (string.IsNullOrEmpty(selectedKategori))
                {
                    JalmevexMessageBox.Alert("Lütfen önce bir kategori seçin.");
                    return;
                }

                string yeniAd = JalmevexMessageBox.InputBox("Yeni Tasarım Adı", "Yeni tasarımın adını girin:");
                if (string.IsNullOrEmpty(yeniAd)) return;

                // Yeni boş tasarım oluştur
                var newReport = new DevExpress.XtraReports.UI.XtraReport();
                using (var tool = new DevExpress.XtraReports.UI.ReportDesignTool(newReport))
                {
                    // The designer dialog is modal, so the save below runs only after the user
                    // closes it.
                    tool.ShowDesignerDialog();
                    // The check is only for null, so the layout is written whenever the tool still
                    // holds a report once the dialog returns. The name typed earlier becomes
                    // <name>.repx in the current category.
                    if (tool.Report != null)
                    {
                        // If saving fails, KaydetTasarim throws a wrapped message, and the catch
                        // below shows both prefixes, as in "Yeni tasarım oluşturulurken hata
                        // oluştu: Tasarım kaydedilirken hata oluştu: <original message>".
                        KaydetTasarim(yeniAd, tool.Report);
                        TasarimlariniYukle();
                        JalmevexMessageBox.Information("Tasarım başarıyla oluşturuldu.");
                    }
                }
            }
            catch (Exception ex)
            {
                JalmevexMessageBox.Alert("Yeni tasarım oluşturulurken hata oluştu: " + ex.Message);
            }
        }

        private void btnTasarimDuzenle_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                if (string.IsNullOrEmpty(selectedTasarim))
                {
                    JalmevexMessageBox.Alert("Lütfen düzenlemek için bir tasarım seçin.");
                    return;
                }

                // System entries are rejected here as well, although the edit button stays enabled
                // for them.
                if (selectedTasarim.Contains("(Sistem)"))
                {
                    JalmevexMessageBox.Alert("Sistem tasarımları düzenlenemez. Kopyalayarak yeni bir tasarım oluşturun.");
                    return;
                }

                var report = YukleTasarim(selectedTasarim);
                if (report != null)
                {
                    using (var tool = new DevExpress.XtraReports.UI.ReportDesignTool(report))
                    {
                        tool.ShowDesignerDialog();
                        if (tool.Report != null)
                        {
                            // Writes back to the same name in the current category, so the edited
                            // layout replaces the file it was loaded from.
                            KaydetTasarim(selectedTasarim, tool.Report);
                            JalmevexMessageBox.Information("Tasarım başarıyla güncellendi.");
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                JalmevexMessageBox.Alert("Tasarım düzenlenirken hata oluştu: " + ex.Message);
            }
        }

        private void btnTasarimKopyala_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                if (string.IsNullOrEmpty(selectedTasarim))
                {
                    JalmevexMessageBox.Alert("Lütfen kopyalamak için bir tasarım seçin.");
                    return;
                }

                string yeniAd = JalmevexMessageBox.InputBox("Tasarım Kopyala", "Yeni tasarımın adını girin:");
                if (string.IsNullOrEmpty(yeniAd)) return;

                // Copying the RestorantSiparisFisiReport system entry loads the compiled report,
                // so its layout is written as an ordinary .repx. That copy can then be edited or
                // deleted like any file design.
                var report = YukleTasarim(selectedTasarim);
                if (report != null)
                {
                    KaydetTasarim(yeniAd, report);
                    TasarimlariniYukle();
                    JalmevexMessageBox.Information("Tasarım başarıyla kopyalandı.");
                }
            }
            catch (Exception ex)
            {
                JalmevexMessageBox.Alert("Tasarım kopyalanırken hata oluştu: " + ex.Message);
            }
        }

        private void btnTasarimSil_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                if (string.IsNullOrEmpty(selectedTasarim))
                {
                    JalmevexMessageBox.Alert("Lütfen silmek için bir tasarım seçin.");
                    return;
                }

                if (selectedTasarim.Contains("(Sistem)"))
                {
                    JalmevexMessageBox.Alert("Sistem tasarımları silinemez.");
                    return;
                }

                // Confirm returns true only when the user agrees; any other answer leaves the file
                // untouched.
                var result = JalmevexMessageBox.Confirm("'" + selectedTasarim + "' tasarımını silmek istediğinizden emin misiniz?");
                if (result)
                {
                    // A file that no longer exists is skipped silently, and the list is still
                    // reloaded.
                    SilTasarim(selectedTasarim);
                    TasarimlariniYukle();
                    JalmevexMessageBox.Information("Tasarım başarıyla silindi.");
                }
            }
            catch (Exception ex)
            {
                JalmevexMessageBox.Alert("Tasarım silinirken hata oluştu: " + ex.Message);
            }
        }

        private void btnOnizleme_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                if (string.IsNullOrEmpty(selectedTasarim))
                {
                    JalmevexMessageBox.Alert("Lütfen önizlemek için bir tasarım seçin.");
                    return;
                }

                var report = YukleTasarim(selectedTasarim);
                if (report != null)
                {
                    // Only the compiled RestorantSiparisFisiReport gets sample rows and
                    // parameters; a layout loaded from .repx is a plain XtraReport and is shown
                    // without them.
                    EkleTestVerileri(report);
                    using (var printTool = new DevExpress.XtraReports.UI.ReportPrintTool(report, false))
                    {
                        printTool.ShowPreviewDialog();
                    }
                }
            }
            catch (Exception ex)
            {
                JalmevexMessageBox.Alert("Önizleme gösterilirken hata oluştu: " + ex.Message);
            }
        }

        private void btnTestYazdir_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                if (string.IsNullOrEmpty(selectedTasarim))
                {
                    JalmevexMessageBox.Alert("Lütfen test yazdırmak için bir tasarım seçin.");
                    return;
                }

                var report = YukleTasarim(selectedTasarim);
                if (report != null)
                {
                    EkleTestVerileri(report);
                    using (var printTool = new DevExpress.XtraReports.UI.ReportPrintTool(report, false))
                    {
                        // Prints directly without a preview. The success message follows whenever
                        // Print returns without throwing.
                        printTool.Print();
                    }
                    JalmevexMessageBox.Information("Test yazdırma işlemi tamamlandı.");
                }
            }
            catch (Exception ex)
            {
                JalmevexMessageBox.Alert("Test yazdırma sırasında hata oluştu: " + ex.Message);
            }
        }

        /// <summary>
        /// No design data is written here, because each action has already saved or deleted its
        /// file. This only reports success and closes the host with DialogResult true.
        /// </summary>
        private void btnKaydet_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                JalmevexMessageBox.Information("Değişiklikler kaydedildi.");
                popup.DialogResult = true;
                popup.Close();
            }
            catch (Exception ex)
            {
                JalmevexMessageBox.Alert("Kaydetme sırasında hata oluştu: " + ex.Message);
            }
        }

        /// <summary>
        /// Closes the host with DialogResult false; changes already made on disk stay in place.
        /// </summary>
        private void btnKapat_Click(object sender, RoutedEventArgs e)
        {
            popup.DialogResult = false;
            popup.Close();
        }

        /// <summary>
        /// Returns a report to display, edit or copy, or null after showing an alert when loading
        /// throws. Callers treat null as "do nothing more".
        /// </summary>
        private DevExpress.XtraReports.UI.XtraReport YukleTasarim(string tasarimAdi)
        {
            try
            {
                // Only the built-in list entry gets a fresh instance of the compiled report
                // instead of a file.
                if (tasarimAdi == "RestorantSiparisFisiReport (Sistem)")
                {
                    // Every other name, including the second system entry, takes the file path
                    // below.
                    return new ObroBex.Report.Etiketler.FisEtiketleri.RestorantSiparisFisiReport();
                }
                var report = new DevExpress.XtraReports.UI.XtraReport();
                // The file is looked up only in the current category, so the name must belong to
                // the folder that is selected now.
                string filePath = System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Etiketler", selectedKategori, tasarimAdi + ".repx");
                if (System.IO.File.Exists(filePath))
                {
                    // If the file does not exist, the new report is returned empty rather than
                    // null.
                    report.LoadLayoutFromXml(filePath);
                }
                return report;
            }
            catch (Exception ex)
            {
                JalmevexMessageBox.Alert("Tasarım yüklenirken hata oluştu: " + ex.Message);
                return null;
            }
        }

        /// <summary>
        /// Creates the category folder on first use, then writes the layout as
        /// &lt;tasarimAdi&gt;.repx. There is no local alert here; failures are rethrown for the
        /// calling handler to report.
        /// </summary>
        private void KaydetTasarim(string tasarimAdi, DevExpress.XtraReports.UI.XtraReport report)
        {
            try
            {
                string path = System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Etiketler", selectedKategori);
                if (!System.IO.Directory.Exists(path))
                {
                    System.IO.Directory.CreateDirectory(path);
                }

                string filePath = System.IO.Path.Combine(path, tasarimAdi + ".repx");
                report.SaveLayoutToXml(filePath);
            }
            catch (Exception ex)
            {
                // The new exception carries only the original message, prefixed, so the caller's
                // alert shows both parts.
                throw new Exception("Tasarım kaydedilirken hata oluştu: " + ex.Message);
            }
        }

        /// <summary>
        /// Deletes &lt;tasarimAdi&gt;.repx from the current category folder, and only if it exists.
        /// Errors are rethrown with a prefixed message, as in KaydetTasarim.
        /// </summary>
        private void SilTasarim(string tasarimAdi)
        {
            try
            {
                string path = System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Etiketler", selectedKategori);
                string filePath = System.IO.Path.Combine(path, tasarimAdi + ".repx");
                if (System.IO.File.Exists(filePath))
                {
                    System.IO.File.Delete(filePath);
                }
            }
            catch (Exception ex)
            {
                throw new Exception("Tasarım silinirken hata oluştu: " + ex.Message);
            }
        }

        /// <summary>
        /// Sample data applies only when the report is the compiled RestorantSiparisFisiReport
        /// type; any other report passes through unchanged. Errors are shown as an alert and not
        /// rethrown, so preview or printing still goes ahead.
        /// </summary>
        private void EkleTestVerileri(DevExpress.XtraReports.UI.XtraReport report)
        {
            try
            {
                if (report is ObroBex.Report.Etiketler.FisEtiketleri.RestorantSiparisFisiReport fisReport)
                {
                    // All values are strings. Each Tutar equals Adet times Fiyat: 2 × 35.00 =
                    // 70.00, 2 × 5.00 = 10.00 and 1 × 15.00 = 15.00. Together they add up to the
                    // 95.00 set as paramGenelToplam below.
                    var testUrunler = new List<ObroBex.Report.Etiketler.FisEtiketleri.RestorantSiparisFisiDto>
                    {
                        new ObroBex.Report.Etiketler.FisEtiketleri.RestorantSiparisFisiDto { UrunAdi = "Adana Kebap", Adet = "2", Fiyat = "35.00", Tutar = "70.00", Kdv = "18" },
                        new ObroBex.Report.Etiketler.FisEtiketleri.RestorantSiparisFisiDto { UrunAdi = "Ayran", Adet = "2", Fiyat = "5.00", Tutar = "10.00", Kdv = "8" },
                        new ObroBex.Report.Etiketler.FisEtiketleri.RestorantSiparisFisiDto { UrunAdi = "Çorba", Adet = "1", Fiyat = "15.00", Tutar = "15.00", Kdv = "18" }
                    };

                    // The three rows become the report's detail data, one line per product.
                    fisReport.DataSource = testUrunler;
                    
                    // Parametreleri doldur
                    if (fisReport.Parameters["paramFisNo"] != null)
                        fisReport.Parameters["paramFisNo"].Value = "TEST-001";
                        
                    // Each value is assigned only when the lookup by name returns a parameter, so
                    // a report lacking one of these names simply skips it.
                    if (fisReport.Parameters["paramTarih"] != null)
                        fisReport.Parameters["paramTarih"].Value = DateTime.Now.ToString("dd.MM.yyyy - HH:mm:ss");
                        
                    if (fisReport.Parameters["paramMasaBilgisi"] != null)
                        fisReport.Parameters["paramMasaBilgisi"].Value = "Bahçe - Masa 5 (4 Kişi)";
                        
                    if (fisReport.Parameters["paramKasiyer"] != null)
                        fisReport.Parameters["paramKasiyer"].Value = "Garson: Test Kullanıcı";
                        
                    if (fisReport.Parameters["paramAraToplam"] != null)
                        fisReport.Parameters["paramAraToplam"].Value = "80.51";
                        
                    if (fisReport.Parameters["paramKdvToplam"] != null)
                        fisReport.Parameters["paramKdvToplam"].Value = "14.49";
                        
                    if (fisReport.Parameters["paramGenelToplam"] != null)
                        fisReport.Parameters["paramGenelToplam"].Value = "95.00";

                    // The company name, address and phone number are fixed sample texts, used only
                    // for this preview and test print.
                    if (fisReport.Parameters["paramFirmaAdi"] != null)
                        fisReport.Parameters["paramFirmaAdi"].Value = "Test Restoran";
                        
                    if (fisReport.Parameters["paramAdres"] != null)
                        fisReport.Parameters["paramAdres"].Value = "Test Mahallesi, Test Sokak No:1";
                        
                    if (fisReport.Parameters["paramTelefon"] != null)
                        fisReport.Parameters["paramTelefon"].Value = "0212 555 00 00";
                }
            }
            catch (Exception ex)
            {
                JalmevexMessageBox.Alert("Test verileri eklenirken hata oluştu: " + ex.Message);
            }
        }
    }
}
