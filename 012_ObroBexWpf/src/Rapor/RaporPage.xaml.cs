/*
 * Builds and shows a report page for one account over a date range, either in a popup or as a tab.
 * The constructor sets default dates, shows the extra statement controls only in the
 * stocked-statement mode, and defers the first build to Loaded. Loaded registers hotkeys and
 * builds the report, and the list button rebuilds it. The print button previews whatever report is
 * held in the rapor property, and closing prefers the hosting popup over the active tab.
 */
using DevExpress.Xpf.Editors.Helpers;
using DevExpress.XtraReports.UI;
using ObroBex.BLL;
using ObroBex.DAL.Enums;
using ObroBex.DAL.Models;
using ObroBex.Report;
using ObroBex.Wpf.Classes;
using ObroBex.Wpf.MyType.CariExtreType;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using System.Windows;
using System.Windows.Controls;
using ExtreCariHareket = ObroBex.Wpf.MyType.CariExtreType.ExtreCariHareket;

namespace ObroBex.Wpf.Rapor {
    /// <summary>
    /// Interaction logic for RaporPage.xaml
    /// </summary>
    public partial class RaporPage : UserControl {
        private RaporlamaEkranlari RaporlamaEkrani;
        private readonly DPV_CARILER cari;

        public RaporPage(RaporlamaEkranlari _raporlamaekrani, DPV_CARILER _cari = null) {
            InitializeComponent();
            RaporlamaEkrani = _raporlamaekrani;
            cari = _cari;
            // The start date defaults to the ToSadeceTarih value of now, and the end date defaults
            // to the current moment.
            date_baslangic.EditValue = DateTime.Now.ToSadeceTarih();
            date_bitis.EditValue = DateTime.Now;
            // These controls are hidden by default and shown only for the stocked-statement mode
            // below.
            items_extre_stoklu.Visibility = Visibility.Collapsed;
            btn_tablo.Visibility = Visibility.Collapsed;

            // Only this mode shows the statement items and enables the date pickers and the list
            // button.
            if (RaporlamaEkrani == RaporlamaEkranlari.CariExtreStokluDokum) {
                items_extre_stoklu.Visibility = Visibility.Visible;
                date_baslangic.IsEnabled = true;
                date_bitis.IsEnabled = true;
                btn_listele.IsEnabled = true;
            }

            Loaded += RaporlamaPage_Loaded;
        }

        private async void RaporOlustur() {
            // A null picker value stays null; any other value is converted and then passed through
            // ToUzunTarih.
            DateTime? baslangic = date_baslangic.EditValue != null ? ObjectToDateTimeConverter.TryConvertToDateTime(date_baslangic.EditValue).ToUzunTarih() : (DateTime?)null;
            DateTime? bitis = date_bitis.EditValue != null ? ObjectToDateTimeConverter.TryConvertToDateTime(date_bitis.EditValue).ToUzunTarih() : (DateTime?)null;

            // The loading panel opened here is closed only after the document has been created at
            // the end.
            Classes.Genel.LoadingPanelOpen();
            // CARİ HAREKETLERİ AL
            List<DPV_CARI_HAREKETLER> tum_cari_hareketi = new CariHareketViewRepository().GetAll(a => a.CLIENTREF == cari.LOGICALREF).ToList();

            List<ExtreCariHareket> ExtreListesi = new List<ExtreCariHareket>();

            foreach (DPV_CARI_HAREKETLER item in tum_cari_hareketi) {
            }

            // The end date is reset to now after each build, so the next listing runs up to the
            // current time.
            date_bitis.EditValue = DateTime.Now;
            TahsilatOdemeMakbuzuReport report = new TahsilatOdemeMakbuzuReport();
            // The report is attached to the viewer before CreateDocument generates its pages.
            document.DocumentSource = report;
            report.CreateDocument();
            Classes.Genel.LoadingPanelClose();
        }

        private void RaporlamaPage_Loaded(object sender, RoutedEventArgs e) {
            HotKeyPress hotKey = new HotKeyPress();
            CommandBindings.AddRange(hotKey.HotKeyPressList(true));
            // ESC and F3 both close the page.
            hotKey.ESC_Press += btn_kapat_my_Click;
            hotKey.F3_Press += btn_kapat_my_Click;
            RaporOlustur();
        }

        private void btn_listele_my_Click(object sender, EventArgs e) {
            RaporOlustur();
        }

        public XtraReport rapor { get; set; }

        private void btn_yazdir_my_Click(object sender, EventArgs e) {
            // This prints the rapor property, not the report built into the viewer.
            Print(rapor);
        }

        public void Print(XtraReport rapor) {
            ReportPrintTool printToolPreview = new ReportPrintTool(rapor, false);
            printToolPreview.ShowPreviewDialog();
        }

        private void btn_kapat_my_Click(object sender, EventArgs e) {
            try {
                // A host that is not a JalmevexPopup throws, as does no window at all. Either way
                // the page closes as the active tab instead.
                JalmevexPopup window = (JalmevexPopup)Window.GetWindow(this);
                window.Close();
            } catch (Exception) {
                Classes.Genel.AktifTabKapat();
            }
        }

        private void btn_tablo_my_Click(object sender, EventArgs e) {
        }
    }
}
