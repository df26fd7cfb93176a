/*
 * Shows the movements of one current account, or of every account when none is given, in a grid
 * filtered by an optional start and end date. Loading the control and pressing the filter button
 * both run the same query on a worker thread and bind the date-sorted result to the grid.
 * Double-clicking a retail sale movement opens its receipt in a modal popup. The grid's table view
 * can also be saved as an Excel file the user picks.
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
using ObroBex.DAL.Enums;
using ObroBex.DAL.Models;
using ObroBex.Wpf.Classes;

namespace ObroBex.Wpf.Popup
{
    public partial class CariHareketleriPopup : UserControl
    {
        #region Variable
        /// <summary>
        /// Account whose movements are listed; when it is null the query is not narrowed by
        /// account.
        /// </summary>
        private readonly DPV_CARILER _cari;
        private readonly bool _ispopup;
        private int index;
        #endregion

        #region Constructor

        public CariHareketleriPopup(DPV_CARILER cari, bool ispopup)
        {
            InitializeComponent();
            _cari = cari;
            _ispopup = ispopup;
            this.Loaded += CariHareketleriPage_Loaded;
        }
        /// <summary>
        /// Registers the shared hot-key command bindings before the first query, so the keys work
        /// as soon as the control is on screen.
        /// </summary>
        private void CariHareketleriPage_Loaded(object sender, System.Windows.RoutedEventArgs e)
        {
            HotKeyPress Keys = new HotKeyPress();
            this.CommandBindings.AddRange(Keys.HotKeyPressList(true));
            ListeDoldur();
        }

        #region Methods

        /// <summary>
        /// Builds the filter from the two date editors and the account and runs it off the UI
        /// thread. After the await resumes on the UI thread, it replaces the grid's rows. A null
        /// editor value drops that date bound.
        /// </summary>
        private async void ListeDoldur()
        {
            var baslangic = date_baslangic.EditValue == null ? null : (DateTime?)ObjectToDateTimeConverter.TryConvertToDateTime(date_baslangic.EditValue);
            var bitis = date_bitis.EditValue == null ? null : (DateTime?)ObjectToDateTimeConverter.TryConvertToDateTime(date_bitis.EditValue);
            List<DPV_CARI_HAREKETLER> liste = new List<DPV_CARI_HAREKETLER>();
            int? cariId = _cari?.LOGICALREF;
            Genel.LoadingPanelOpen();
            await Task.Factory.StartNew(() =>
            {
                // TruncateTime compares only the date part, so a movement at 17:30 on the end date
                // still passes the end-date test. Each null filter value turns its own condition
                // into true.
                var data = new CariHareketViewRepository().GetAll(a => (baslangic == null || DbFunctions.TruncateTime(a.DATE_) >= baslangic) && (bitis == null || DbFunctions.TruncateTime(a.DATE_) <= bitis) && (cariId == null || a.CLIENTREF == cariId));
                // Sorted by date ascending before the list is built, so the grid starts with the
                // oldest movement.
                liste = data.OrderBy(x => x.DATE_).ToList();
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

        private void grid_MouseDoubleClick(object sender, MouseButtonEventArgs e)
        {
            var _chfis = (DPV_CARI_HAREKETLER)grid.SelectedItem;
            if (_chfis == null)
                return;

            // The control is dimmed while the modal receipt dialog is open and restored after the
            // dialog closes.
            this.Opacity = 0.9;
            // Only retail sale movements open a detail view; the movement's LOGICALREF is used to
            // look up the matching receipt record.
            if (_chfis.TRCODE == (int)FisTuru.PerakandeSatis)
            {
                var fis = new FislerViewRepository().GetAll(x => x.LOGICALREF == _chfis.LOGICALREF).FirstOrDefault();
                JalmevexPopup popup = new JalmevexPopup(new SonSatisFisiPopup(fis), true);
                popup.Baslik = "Fişleri";
                popup.ShowDialog();
                this.Opacity = 1;
            }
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
            // The export runs only when the user confirms the dialog, and the loading panel is
            // shown around the synchronous write.
            if ((bool)dlg.ShowDialog())
            {
                Genel.LoadingPanelOpen();
                table.ExportToXlsx(dlg.FileName);
                Genel.LoadingPanelClose();
            }
        }
    }
}
