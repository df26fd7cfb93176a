/*
 * Lists receipt line movements for one stock item, or for every item when none is given, filtered
 * by an optional start and end date. The control's Loaded event and the filter button both call
 * the same method, which queries on a worker thread and rebinds the grid. The table view can be
 * exported to an Excel file the user chooses.
 */
using System;
using System.Collections.Generic;
using System.Data.Entity;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using DevExpress.Xpf.Editors.Helpers;
using ObroBex.BLL;
using ObroBex.DAL.Models;
using ObroBex.Wpf.Classes;

namespace ObroBex.Wpf.Popup
{
    public partial class StokHareketleriPopup : UserControl
    {
        #region Variable
        /// <summary>
        /// Stock item whose movements are listed; null leaves the stock condition out of the query.
        /// </summary>
        private readonly DPV_STOKLAR _stok;
        private readonly bool _ispopup;
        private int index;
        #endregion

        #region Constructor

        public StokHareketleriPopup(DPV_STOKLAR stok, bool ispopup)
        {
            InitializeComponent();
            _stok = stok;
            _ispopup = ispopup;
            this.Loaded += _Loaded;
        }
        /// <summary>
        /// Adds the shared hot-key command bindings, then fills the grid for the first time.
        /// </summary>
        private void _Loaded(object sender, RoutedEventArgs e)
        {
            HotKeyPress Keys = new HotKeyPress();
            this.CommandBindings.AddRange(Keys.HotKeyPressList(true));
            ListeDoldur();
        }

        #region Methods

        /// <summary>
        /// Reads the date editors, treating a null value as no bound, and captures them with the
        /// stock id as locals for the worker thread. The grid is rebound on the UI thread once the
        /// await completes.
        /// </summary>
        private async void ListeDoldur()
        {
            var baslangic = date_baslangic.EditValue == null ? null : (DateTime?)ObjectToDateTimeConverter.TryConvertToDateTime(date_baslangic.EditValue);
            var bitis = date_bitis.EditValue == null ? null : (DateTime?)ObjectToDateTimeConverter.TryConvertToDateTime(date_bitis.EditValue);
            List<DPV_FIS_HAREKETLERI> liste = new List<DPV_FIS_HAREKETLERI>();
            int? stokId = _stok?.Logicalref;
            Genel.LoadingPanelOpen();
            // The query and building the list run on a worker thread. TruncateTime compares date
            // parts only, so an end date includes movements at any time that day, and each null
            // bound or stock id makes its condition true.
            await Task.Factory.StartNew(() =>
            {
                //fiş hareketi
                var data = new FisHareketleriViewRepository().GetAll(a => (baslangic == null || DbFunctions.TruncateTime(a.DATE_) >= baslangic) && (bitis == null || DbFunctions.TruncateTime(a.DATE_) <= bitis) && (stokId == null || a.STOCKREF == stokId));
                // Rows keep the order the repository returns them in; unlike the account view, no
                // date sort is applied.
                liste = data.ToList();
            });
            Genel.LoadingPanelClose();
            grid.ItemsSource = liste;
            grid.RefreshData();
            grid.View.FocusedRowHandle = index;
        }
        #endregion
        #endregion

        #region GridControl Events
        private void grid_SelectedItemChanged(object sender, DevExpress.Xpf.Grid.SelectedItemChangedEventArgs e)
        {


        }
        private void grid_CustomSummary(object sender, DevExpress.Data.CustomSummaryEventArgs e)
        {

        }

        private void grid_MouseDoubleClick(object sender, MouseButtonEventArgs e)
        {

        }
        #endregion

        private void btn_filtrele_my_Click(object sender, RoutedEventArgs e)
        {
            ListeDoldur();
        }

        private void btn_excel_kaydet_my_Click(object sender, RoutedEventArgs e)
        {
            Microsoft.Win32.SaveFileDialog dlg = new Microsoft.Win32.SaveFileDialog();
            dlg.DefaultExt = ".xlsx"; // Default file extension
            dlg.Filter = "Excel documents (.xlsx)|*.xlsx"; // Filter files by extension
            // The loading panel is shown only around the export itself, which runs after the user
            // confirms a file name.
            if ((bool)dlg.ShowDialog())
            {
                Genel.LoadingPanelOpen();
                table.ExportToXlsx(dlg.FileName);
                Genel.LoadingPanelClose();
            }
        }
    }
}
