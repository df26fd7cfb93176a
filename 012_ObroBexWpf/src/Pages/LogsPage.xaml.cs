/*
 * Lists log records filtered by date range, user text and operation type, newest first, in a grid.
 * On load it fills the type combo, sets both dates to today and runs the query; the filter button
 * runs it again. The query runs on a background task while a loading panel is shown, and the grid
 * is bound after the await. Double-clicking a row opens its details in a JSON viewer dialog, and
 * the export button writes the grid view to an xlsx file.
 */
using DevExpress.Xpf.Editors.Helpers;
using ObroBex.BLL;
using ObroBex.DAL.Dto;
using ObroBex.DAL.Enums;
using ObroBex.DAL.Models;
using ObroBex.Wpf.Classes;
using ObroBex.Wpf.JsonViewers;
using Microsoft.Win32;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.Data.Entity;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace ObroBex.Wpf.Pages
{
    /// <summary>
    /// Interaction logic for LogsPage.xaml
    /// </summary>
    public partial class LogsPage : UserControl
    {
        /// <summary>
        /// Row handle focused after each reload; it is not set here, so it keeps its default of 0.
        /// </summary>
        private int index;

        public LogsPage()
        {
            InitializeComponent();
        }
        private void UserControl_Loaded(object sender, RoutedEventArgs e)
        {
            var kaynaklar = MyEnum.EnumToList<LogIslemTuru>().Select(a=> new ComboDto { Adi = MyEnum.StringValue(a), Id = (int)a }).ToList();
            // The empty entry with Id -1 stands for "any type", which ListeDoldur treats as no
            // type filter.
            kaynaklar.Insert(0, new ComboDto { Id = -1, Adi = "" });
            ComboLogTuru.ItemsSource = kaynaklar;
            ComboLogTuru.RefreshData();
            // Both dates start at today, so the first load shows only today's records.
            date_baslangic.EditValue = DateTime.Now.Date;
            date_bitis.EditValue = DateTime.Now.Date;
            ListeDoldur();
        }

        public async void ListeDoldur()
        {
            List<DP_LOG> liste = new List<DP_LOG>();
            // Filter values are read from the controls on the UI thread, before the background
            // task starts.
            var    baslangic = date_baslangic.EditValue != null ? ObjectToDateTimeConverter.TryConvertToDateTime(date_baslangic.EditValue) : default(DateTime?);
            var bitis = date_bitis.EditValue != null ? ObjectToDateTimeConverter.TryConvertToDateTime(date_bitis.EditValue) : default(DateTime?);
            var islemYapan = txt_islem_yapan.Text;
            // A null selection also maps to -1.
            var islemTuru = ComboLogTuru.SelectedItemValue != null ? Convert.ToInt16(((ComboDto)ComboLogTuru.SelectedItemValue).Id) : (short)-1;
            Genel.LoadingPanelOpen();
            await Task.Factory.StartNew(() =>
            {
                // Each blank filter collapses to true. TruncateTime compares only the date part,
                // so an end date of today still includes records from late that day.
                var liste2 = new LogRepository().GetAll(a => 
                (baslangic != null ? DbFunctions.TruncateTime(a.ISLEM_ZAMANI) >= baslangic : true) &&
                (bitis != null ? DbFunctions.TruncateTime(a.ISLEM_ZAMANI) <= bitis : true) &&
                (!string.IsNullOrEmpty(islemYapan) ? a.ISLEM_YAPAN_KULLANICI.Contains(islemYapan) : true) &&
                (islemTuru != -1 ? a.ISLEM_TUR == islemTuru : true)
                );
                liste = liste2.OrderByDescending(x => x.ISLEM_ZAMANI).ToList();
            });
            Genel.LoadingPanelClose();
            // After the await, execution has returned to the UI thread, so the grid can be updated
            // here.
            grid.ItemsSource = liste;
            grid.RefreshData();
            grid.View.FocusedRowHandle = index;

        }

        // double click event
        private void grid_MouseDoubleClick(object sender, MouseButtonEventArgs e)
        {
            var detailsValue = ((DP_LOG)grid.SelectedItem);
            // Rows with no details text open nothing.
            if (detailsValue != null && detailsValue.ISLEM_DETAYLARI != null)
            {
                JsonViewWindow window = new JsonViewWindow(detailsValue.ISLEM_DETAYLARI);
                window.ShowDialog();
            }
        }
        private void btn_excel_kaydet_my_Click(object sender, EventArgs e)
        {
            SaveFileDialog saveFileDialog = new SaveFileDialog();
            saveFileDialog.DefaultExt = ".xlsx";
            saveFileDialog.Filter = "Excel documents (.xlsx)|*.xlsx";

            if (saveFileDialog.ShowDialog() == true)
            {
                Genel.LoadingPanelOpen();
                view.ExportToXlsx(saveFileDialog.FileName);
                Genel.LoadingPanelClose();
            }
        }

        private void btn_filtrele_my_Click(object sender, EventArgs e)
        {
            ListeDoldur();

        }
    }
}
