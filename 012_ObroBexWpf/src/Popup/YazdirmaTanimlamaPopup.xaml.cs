/*
 * A WPF control, hosted in a JalmevexPopup window, that edits one printer assignment record made
 * of a printer name, a stock reference and an area. The constructor works on a copy of the given
 * record, and the Loaded handler fills the three combo boxes and preselects the copy's values.
 * Confirming validates the selections, writes them back into Kayit and closes with a true result.
 * Deleting also closes with a true result but sets SilIstegi, so the caller reads both properties
 * after the dialog closes to tell a save from a delete.
 */
using DevExpress.XtraPrinting;
using ObroBex.BLL;
using ObroBex.DAL.Models;
using ObroBex.Wpf.Classes;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing.Printing;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;

namespace ObroBex.Wpf.Popup
{
    public partial class YazdirmaTanimlamaPopup : UserControl
    {
        /// <summary>
        /// Host window, assigned in Loaded; every button handler closes it, so they depend on
        /// Loaded having run first.
        /// </summary>
        private JalmevexPopup popup;
        /// <summary>
        /// Working copy that holds the edited values once the dialog closes with a true result.
        /// </summary>
        public DP_YAZDIRMA Kayit { get; private set; }
        /// <summary>
        /// Tells a delete apart from a save, since both close with DialogResult true.
        /// </summary>
        public bool SilIstegi { get; private set; }

        // BLL'den kendi sınıflarımızı kullanıyoruz
        private readonly StokKartRepository stokRepository = new StokKartRepository();
        private readonly BolgeRepository bolgeRepository = new BolgeRepository();

        public YazdirmaTanimlamaPopup(DP_YAZDIRMA mevcutKayit = null)
        {
            InitializeComponent();

            // Copying the four fields means cancelling leaves the caller's object untouched.
            Kayit = mevcutKayit != null
                ? new DP_YAZDIRMA
                {
                    ID = mevcutKayit.ID,
                    PRINTERNAME = mevcutKayit.PRINTERNAME,
                    STOCKREF = mevcutKayit.STOCKREF,
                    AREA = mevcutKayit.AREA
                }
                : new DP_YAZDIRMA();

            // Setup waits for Loaded because Window.GetWindow only finds a host once the control
            // is placed in a window.
            this.Loaded += YazdirmaTanimlamaPopup_Loaded;
        }

        private void YazdirmaTanimlamaPopup_Loaded(object sender, RoutedEventArgs e)
        {
            // The cast throws if the control is hosted in any other window type.
            popup = (JalmevexPopup)Window.GetWindow(this);

            HotKeyPress HKP = new HotKeyPress();
            this.CommandBindings.AddRange(HKP.HotKeyPressList(true));
            // ESC and F3 both behave like the close button.
            HKP.ESC_Press += btn_kapat_my_Click;
            HKP.F3_Press += btn_kapat_my_Click;

            // Verileri yükle
            try
            {
                // Yazıcıları sisteminden yükle
                LoadPrinters();

                // Stok listesini yükle
                cmb_stok.ItemsSource = stokRepository
                    .GetAll(x => x.SecenekliUrun == true)
                    .ToList();

                // Bölge listesini yükle
                cmb_bolge.ItemsSource = bolgeRepository
                    .GetAll()
                    .Where(b => b.ACTIVE == true)
                    .ToList();
            }
            catch
            {
                // Sessizce devam et
            }

            // Mevcut değerleri set et
            cmb_printername.Text = Kayit.PRINTERNAME;
            // If the stock list failed to load, nothing can be selected here and confirming will
            // stop at the stock check.
            cmb_stok.SelectedValue = Kayit.STOCKREF;

            // Bölgeyi seç (string olarak geliyorsa int'e çevir)
            if (!string.IsNullOrEmpty(Kayit.AREA) && int.TryParse(Kayit.AREA, out int bolgeId))
            {
                cmb_bolge.SelectedValue = bolgeId;
            }
            else
            {
                cmb_bolge.SelectedValue = null;
            }

            // Delete is offered only for records that already have a positive ID.
            btn_sil.Visibility = (Kayit != null && Kayit.ID > 0) ? Visibility.Visible : Visibility.Collapsed;

            cmb_printername.Focus();
        }

        private void btn_kapat_my_Click(object sender, EventArgs e)
        {
            popup.DialogResult = false;
            popup.Close();
        }

        private void LoadPrinters()
        {
            try
            {
                // Printer names are copied into a generic list because InstalledPrinters is a
                // non-generic collection of strings.
                List<string> printers = new List<string>();

                // Sistemde kurulu yazıcıları yükle
                foreach (string printer in PrinterSettings.InstalledPrinters)
                {
                    printers.Add(printer);
                }

                cmb_printername.ItemsSource = printers;
            }
            catch (Exception ex)
            {
                // Sessizce devam et
                System.Diagnostics.Debug.WriteLine("Yazıcılar yüklenirken hata: " + ex.Message);
            }
        }

        private void btn_tmm_my_Click(object sender, EventArgs e)
        {
            // Checks run in order printer, stock, area; the first failure focuses its combo box
            // and keeps the dialog open.
            if (string.IsNullOrWhiteSpace(cmb_printername.Text))
            {
                MessageBox.Show(
                    "Printer Name alanı boş olamaz!",
                    "Uyarı",
                    MessageBoxButton.OK,
                    MessageBoxImage.Warning);
                cmb_printername.Focus();
                return;
            }

            if (cmb_stok.SelectedValue == null)
            {
                MessageBox.Show(
                    "Stok seçimi yapılmalıdır!",
                    "Uyarı",
                    MessageBoxButton.OK,
                    MessageBoxImage.Warning);
                cmb_stok.Focus();
                return;
            }

            if (cmb_bolge.SelectedValue == null)
            {
                MessageBox.Show(
                    "Bölge seçimi yapılmalıdır!",
                    "Uyarı",
                    MessageBoxButton.OK,
                    MessageBoxImage.Warning);
                cmb_bolge.Focus();
                return;
            }

            // Değerleri Kayit objesine set et
            Kayit.PRINTERNAME = cmb_printername.Text.Trim();
            Kayit.STOCKREF = (int?)cmb_stok.SelectedValue;
            // The area id goes back to its string form, e.g. 12 becomes "12", matching the parse
            // done in Loaded.
            Kayit.AREA = cmb_bolge.SelectedValue.ToString();

            SilIstegi = false;
            popup.DialogResult = true;
            popup.Close();
        }

        private void btn_sil_my_Click(object sender, EventArgs e)
        {
            // A record that was never saved has nothing to delete, so this just cancels.
            if (Kayit == null || Kayit.ID <= 0)
            {
                popup.DialogResult = false;
                popup.Close();
                return;
            }

            var result = MessageBox.Show(
                $"'{Kayit.PRINTERNAME}' silinsin mi?",
                "Silme Onayı",
                MessageBoxButton.YesNo,
                MessageBoxImage.Question);

            // Answering No leaves the dialog open with nothing changed.
            if (result == MessageBoxResult.Yes)
            {
                SilIstegi = true;
                popup.DialogResult = true;
                popup.Close();
            }
        }
    }
}
