/*
 * Shows sales slips (DPV_FISLER rows) in a DevExpress grid, filtered by date range, account text,
 * salesperson text and slip type, and lets the user open, edit, delete or export them. ListeDoldur
 * is the shared refresh path: it reads the filter controls on the UI thread, runs the repository
 * query on a background task, stores the result in the liste field and rebinds the grid. The
 * filter, XML export, bulk status, ERP send, new-slip and delete actions all end by calling it.
 * The XML export writes a SALESDISPATCHES document for visible rows with STATUS 0 and then sets
 * those slips to STATUS 1. The grid layout is kept in satislar.xml in the working directory.
 */
using DevExpress.Xpf.Core.Serialization;
using DevExpress.Xpf.Editors.Helpers;
using DevExpress.Xpf.Grid;
using DevExpress.XtraPrinting.Native;
using FontAwesome.Sharp;
using ObroBex.BLL;
using ObroBex.DAL;
using ObroBex.DAL.Dto;
using ObroBex.DAL.Enums;
using ObroBex.DAL.Models;
using ObroBex.DAL.Xml;
using ObroBex.Report;
using ObroBex.Wpf.Classes;
using ObroBex.Wpf.Popup;
using Microsoft.Win32;
using Newtonsoft.Json.Linq;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Data.Entity;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.Remoting.Messaging;
using System.Text;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Xml;
using System.Xml.Serialization;
using Newtonsoft.Json;

namespace ObroBex.Wpf.Pages
{
    public partial class SatislarPage : UserControl
    {
        /// <summary>
        /// Row handle that ListeDoldur focuses after each rebind.
        /// </summary>
        private int index;
        /// <summary>
        /// Result of the latest ListeDoldur query. It is replaced on the background task and then
        /// bound to the grid on the UI thread.
        /// </summary>
        List<DPV_FISLER> liste = new List<DPV_FISLER>(); 
        public SatislarPage()
        {
            InitializeComponent();
            // When BAGIMSIZ_KULLANIM is false the ERP send button is hidden. The Loaded handler
            // hides the new-slip button when it is true, so for a true or false value only one of
            // the two buttons is visible.
            if (Genel.AYARLAR.BAGIMSIZ_KULLANIM == false)
            {
                btn_erp_satislari_gonder.Visibility = Visibility.Collapsed;
            }
        }

        private async void UserControl_Loaded(object sender, RoutedEventArgs e)
        {
            // The saved layout is applied before the first data load, so the restored columns,
            // sorting and filters are in place when rows arrive.
            LoadGridLayoutAsync(); 
            // ListeDoldur reads the date editors before its first await. This first load therefore
            // uses the editors' values as they stand before today's range is assigned below.
            ListeDoldur();

            if (Genel.AYARLAR.BAGIMSIZ_KULLANIM == true)
                btn_yeni_fis_islemi.Visibility = Visibility.Collapsed;


            // This local liste shadows the field and holds only the combo items. Adi comes from
            // the enum value's StringValue and Id from its numeric value.
            List<ComboDto> liste = MyEnum.EnumToList<FisTuru>().Select(a => new ComboDto { Adi = a.StringValue(), Id = (int)a }).ToList();
            // The blank entry with Id -1 sits at the top; ListeDoldur treats -1 as no slip-type
            // filter.
            liste.Insert(0, new ComboDto { Id = -1, Adi = "" });
            ComboFisTuru.ItemsSource = liste;
            ComboFisTuru.RefreshData();

            date_baslangic.EditValue = DateTime.Now.Date;
            // The upper bound is today at 23:59:59, so slips from the whole current day fall
            // inside the inclusive range.
            date_bitis.EditValue = DateTime.Now.Date.AddHours(23).AddMinutes(59).AddSeconds(59);

        }

        public async void ListeDoldur()
        {
            // A null editor value leaves that side of the range open.
            DateTime ? baslangic = date_baslangic.EditValue != null ? ObjectToDateTimeConverter.TryConvertToDateTime(date_baslangic.EditValue) : (DateTime?)null;
            DateTime ? bitis = date_bitis.EditValue != null ? ObjectToDateTimeConverter.TryConvertToDateTime(date_bitis.EditValue) : (DateTime?)null;
            // An end date whose time is exactly midnight is widened to the last second of that
            // day. For example, an editor value of a day at 00:00:00 becomes the same day at
            // 23:59:59, so that day's slips are included.
            if (bitis.HasValue && bitis.Value.TimeOfDay == TimeSpan.Zero)
            {
                bitis = bitis.Value.Date.AddDays(1).AddSeconds(-1); // Gün sonunun sonuna ayarla
            }

            string cari = txt_cari.Text;
            string satisElemani = txt_satis_elemani.Text;
            // With nothing selected the type filter is -1, which disables it.
            short fisTuru = ComboFisTuru.SelectedItemValue != null ? Convert.ToInt16(((ComboDto)ComboFisTuru.SelectedItemValue).Id) : (short)-1;

            // All filter values are copied into locals before the task starts, because WPF
            // controls may only be read on the UI thread.
            await Task.Factory.StartNew(() =>
            {
                // Each condition reduces to true when its filter is empty, so only the filters
                // actually given are combined with AND. Account and salesperson are substring
                // matches on DEFINITION_ and ADI_SOYADI, and TRCODE is compared as int? against
                // the short type code.
                var data = new FislerViewRepository().GetAll(a =>
                    (baslangic != null ? a.DATE_ >= baslangic : true) &&
                    (bitis!= null ? a.DATE_ <= bitis : true) &&
                    (!string.IsNullOrEmpty(cari) ? a.DEFINITION_.Contains(cari) : true) &&
                    (!string.IsNullOrEmpty(satisElemani) ? a.ADI_SOYADI.Contains(satisElemani) : true) &&
                    (fisTuru != -1 ? (int?)a.TRCODE == fisTuru : true));


                            // The query results are turned into a list inside the task, so the
                            // data load runs off the UI thread.
                            liste = data.ToList();

            });
            grid.ItemsSource = null;
            grid.ItemsSource = liste;
            grid.RefreshData();
            // Focus returns to the stored row handle once the new list is bound.
            grid.View.FocusedRowHandle = index;
        }

        /// <summary>
        /// Opens the selected slip in a modal SonSatisFisiPopup and dims the page to 0.9 while the
        /// popup is open. Any exception is swallowed without a message.
        /// </summary>
        private void grid_MouseDoubleClick(object sender, MouseButtonEventArgs e)
        {
            try
            {
                var _fis = (DPV_FISLER)grid.SelectedItem;
                Opacity = 0.9;
                JalmevexPopup popup = new JalmevexPopup(new SonSatisFisiPopup(_fis), true);
                popup.Baslik = "Son Satış Fişleri";
                popup.ShowDialog();
                Opacity = 1;

            }
            catch (Exception)
            {


            }

        }

        private void btn_excel_kaydet_my_Click(object sender, EventArgs e)
        {
            SaveFileDialog saveFileDialog = new SaveFileDialog();
            saveFileDialog.DefaultExt = ".xlsx";
            saveFileDialog.Filter = "Excel documents (.xlsx)|*.xlsx";
            // ShowDialog returns a nullable bool; cancelling gives false and nothing is exported.
            if ((bool)saveFileDialog.ShowDialog())
            {
                Genel.LoadingPanelOpen();
                // The export comes from the grid's table view, so it follows the columns and
                // filtering shown on screen.
                table.ExportToXlsx(saveFileDialog.FileName);
                Genel.LoadingPanelClose();
            }
        }

        private void btn_filtrele_my_Click(object sender, EventArgs e)
        {
            ListeDoldur();
        }

        /// <summary>
        /// Returns whole seconds between the given date and 1970-01-01 00:00:00, with no time-zone
        /// adjustment. For example, 1970-01-02 00:00:10 gives 86400 + 10 = 86410. It is used for
        /// the dispatch TIME field.
        /// </summary>
        public int UnixTimeNow(DateTime date)
        {
            var timeSpan = (date - new DateTime(1970, 1, 1, 0, 0, 0));
            return (int)timeSpan.TotalSeconds;
        }



        /// <summary>
        /// Walks the grid's visible rows in display order and skips group header rows. The result
        /// therefore reflects the grid's current filtering and sorting rather than the whole liste
        /// field.
        /// </summary>
        private List<DPV_FISLER> GetDataRows()
        {
            if (table == null)
                return null;

            List<DPV_FISLER> rows = new List<DPV_FISLER>();
            for (var i = 0; i < grid.VisibleRowCount; i++)
            {
                int rowHandle = grid.GetRowHandleByVisibleIndex(i);
                if (grid.IsGroupRowHandle(rowHandle))
                    continue;
                DPV_FISLER row = (DPV_FISLER)grid.GetRow(rowHandle);
                rows.Add(row);
            }
            return rows;
        }


        private async void btn_xml_kaydet_my_Click(object sender, EventArgs e)
        {
            // Where is deferred but runs over the single list returned by GetDataRows. The count
            // check, the XML loop and the status loop below all see the same STATUS 0 rows.
            var gridListe = GetDataRows().Where(a => (int?)a.STATUS == 0);
            if (gridListe.Count() == 0)
            {
                JalmevexMessageBox.Alert("Aktarılacak Kayıt Bulunamadı");
                return;
            }
            SaveFileDialog saveFileDialog = new SaveFileDialog();
            saveFileDialog.DefaultExt = ".xml";
            saveFileDialog.Filter = "Xml documents (.xml)|*.xml";
            if ((bool)saveFileDialog.ShowDialog())
            {
                Genel.LoadingPanelOpen();

                logo_xml.SALESDISPATCHES data = new logo_xml.SALESDISPATCHES();
                data.DISPATCH = new List<logo_xml.DISPATCH>();


                foreach (var item in gridListe)
                {
                    // Each slip is re-read as DP_FIS. Its account is then found through CLIENTREF
                    // and its lines through FICHEREF, so every slip costs several queries, plus
                    // one stock lookup per line.
                    DP_FIS fis = new FisRepository().FirstOrDefault(a => a.LOGICALREF == item.LOGICALREF);
                    DPV_CARILER cari = new CarilerViewRepository().FirstOrDefault(a => a.LOGICALREF == fis.CLIENTREF);
                    var fishareketi = new FisHareketleriRepository().GetAll(a => a.FICHEREF == fis.LOGICALREF);
                    // Logo irsaliye xml hazırlama işlem başla hazırlar
                    logo_xml.DISPATCH dispatch = new logo_xml.DISPATCH();
                    // The nullable slip fields are read with .Value; a null in any of them throws
                    // InvalidOperationException and stops the export before the file is written.
                    dispatch.TYPE = fis.TRCODE.Value;
                    dispatch.DBOP = "INS";
                    dispatch.ARPCODE = cari.CODE;
                    // The date is written as text in dd.MM.yyyy form, while TIME below carries the
                    // full timestamp as seconds.
                    dispatch.DATE = fis.DATE_.Value.Date.ToString("dd.MM.yyyy");
                    dispatch.TIME = UnixTimeNow(fis.DATE_.Value);
                    dispatch.NUMBER = fis.FICHENO;
                    dispatch.SALESMANCODE = fis.SALESMANCODE;
                    dispatch.TRANSACTIONS = new logo_xml.TRANSACTIONS();
                    dispatch.TRANSACTIONS.TRANSACTION = new List<logo_xml.TRANSACTION>();

                    foreach (var hareket in fishareketi)
                    {
                        // The stock record is matched by Logicalref to the line's STOCKREF to get
                        // its code and name.
                        DPV_STOKLAR stok = new StoklarViewRepository().FirstOrDefault(a => a.Logicalref == hareket.STOCKREF);
                        logo_xml.TRANSACTION transaction = new logo_xml.TRANSACTION();
                        transaction.TYPE = 0;
                        transaction.MASTERCODE = stok.Code;
                        // Amount, price, unit conversions and VAT are read with .Value, so a null
                        // on any line aborts the export in the same way.
                        transaction.QUANTITY = hareket.AMOUNT.Value;
                        transaction.PRICE = hareket.PRICE.Value;
                        transaction.UNITCODE = hareket.UNITNAME;
                        transaction.UNITCONV1 = hareket.UINFO1.Value;
                        transaction.UNITCONV2 = hareket.UINFO2.Value;
                        transaction.VATINCLUDED = 1;
                        transaction.VATRATE = hareket.VAT.Value;
                        transaction.SALEMANCODE = fis.SALESMANCODE;
                        transaction.MASTERDEF = stok.Name;

                        dispatch.TRANSACTIONS.TRANSACTION.Add(transaction);
                    }
                    // Logo irsaliye xml hazırlama işlem sonu
                    data.DISPATCH.Add(dispatch);
                }

                // The whole document is built in memory first and serialized in one pass.
                XmlSerializer serializer = new XmlSerializer(typeof(logo_xml.SALESDISPATCHES));
                XmlWriterSettings settings = new XmlWriterSettings()
                {
                    Indent = true,
                    Encoding = Encoding.GetEncoding("ISO-8859-9"),
                    OmitXmlDeclaration = false
                };

                XmlSerializerNamespaces namespaces = new XmlSerializerNamespaces();
                // Mapping an empty prefix to an empty namespace keeps XmlSerializer from adding
                // the xsi and xsd namespace declarations to the root element.
                namespaces.Add("", "");
                using (XmlWriter writer = XmlWriter.Create(saveFileDialog.FileName, settings))
                {
                    // The declaration is written explicitly before the serializer writes the root
                    // element.
                    writer.WriteStartDocument();
                    serializer.Serialize(writer, data, namespaces);
                }
                Genel.LoadingPanelClose();

                Genel.LoadingPanelOpen();
                // Statuses change only after the file has been written. Each slip is re-read and
                // updated on its own, so a failure part-way leaves the earlier slips at 1 and the
                // rest at 0.
                await Task.Factory.StartNew(() =>
                 {


                     foreach (var item in gridListe)
                     {
                         DP_FIS fisKaydi = new FisRepository().FirstOrDefault(a => a.LOGICALREF == item.LOGICALREF);
                         fisKaydi.STATUS = 1;
                         new FisRepository().Update(fisKaydi);
                     }
                 });



                Genel.LoadingPanelClose();

                JalmevexMessageBox.Information("XML AKtarma İşlemi Tamamlandı!");
                ListeDoldur();
            }
        }
        /// <summary>
        /// Serializes any object to an XML string through a StringWriter, so the declaration names
        /// UTF-16. The catch rethrows the original exception unchanged.
        /// </summary>
        public String XmlSerialize<T>(T dataToSerialize)
        {
            try
            {
                StringWriter stringwriter = new System.IO.StringWriter();
                var serializer = new XmlSerializer(typeof(T));
                serializer.Serialize(stringwriter, dataToSerialize);
                return stringwriter.ToString();
            }
            catch
            {
                throw;
            }
        }

        /// <summary>
        /// <remarks>
        /// List Tipini DataTable çevirir
        /// </remarks>
        /// </summary>
        /// <param name="data"> list data</param>
        /// <returns></returns>
        public DataTable ToDataTable<T>(IList<T> data)
        {
            // Builds one column per public property of T. Nullable property types are unwrapped to
            // their underlying type, because DataTable columns cannot be Nullable<T>, and null
            // values are stored as DBNull. An empty list gives a table with columns but no rows.
            var props = TypeDescriptor.GetProperties(typeof(T));
            DataTable table = new DataTable();

            foreach (PropertyDescriptor prop in props)
                table.Columns.Add(prop.Name, Nullable.GetUnderlyingType(prop.PropertyType) ?? prop.PropertyType);
            foreach (T item in data)
            {
                DataRow row = table.NewRow();
                foreach (PropertyDescriptor prop in props)
                    row[prop.Name] = prop.GetValue(item) ?? DBNull.Value;
                table.Rows.Add(row);
            }
            return table;


        }

        private async void btn_tumunu_sifir_yap_Click(object sender, RoutedEventArgs e)
        {
            // Resets every visible row to STATUS 0 whatever its current status, so those slips
            // become eligible for the XML export again.
            bool result = JalmevexMessageBox.Confirm("Listedeki tüm satışları aktarılmamış (STATUS=0) olarak kaydetmek istiyormusunuz?");
            if (result)
            {
                Genel.LoadingPanelOpen();
                var gridListe = GetDataRows();
                // Only the keys are taken from the grid on the UI thread; the task then works from
                // this plain list.
                var gridIds = gridListe.Select(a => a.LOGICALREF).ToList();
                await Task.Factory.StartNew(() =>
                {
                    // A single Contains query loads all matching DP_FIS records, but each one is
                    // saved with its own Update call.
                    var listHareket = new FisRepository().GetAll(a => gridIds.Contains(a.LOGICALREF)).ToList();
                    foreach (var item in listHareket)
                    {
                        item.STATUS = 0;
                        new FisRepository().Update(item);
                    }

                });
                Genel.LoadingPanelClose();
                JalmevexMessageBox.Information("İşlemi Tamamlandı!");
                ListeDoldur();
            }
        }

        private async void btn_tumunu_bir_yap_Click(object sender, RoutedEventArgs e)
        {
            // Mirror of the reset handler, setting STATUS 1 on every visible row. This excludes
            // those rows from the XML export and blocks them from editing.
            bool result = JalmevexMessageBox.Confirm("Listedeki tüm satışları aktarılmış (STATUS=1) olarak kaydetmek istiyormusunuz?");
            if (result)
            {
                Genel.LoadingPanelOpen();
                var gridListe = GetDataRows();
                var gridIds = gridListe.Select(a => a.LOGICALREF).ToList();
                await Task.Factory.StartNew(() =>
                {
                    var listHareket = new FisRepository().GetAll(a => gridIds.Contains(a.LOGICALREF)).ToList();
                    foreach (var item in listHareket)
                    {
                        item.STATUS = 1;
                        new FisRepository().Update(item);
                    }

                });
                Genel.LoadingPanelClose();
                JalmevexMessageBox.Information("İşlemi Tamamlandı!");
                ListeDoldur();
            }
        }

        private void btn_excel_kaydet_my_Click(object sender, RoutedEventArgs e)
        {

        }

        private void btn_erp_satislari_gonder_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                Genel.LoadingPanelOpen();
                // FIS_GONDERIM_TURU selects the send routine: 1 and 2 each pick a dedicated
                // method, and any other value falls back to FisleriLogoyaGonder. The call runs
                // synchronously on the UI thread.
                if (Genel.AYARLAR.FIS_GONDERIM_TURU == 1)
                {
                    new OperasyonERP().FaturalariLogoyaGonder();
                }
                else if (Genel.AYARLAR.FIS_GONDERIM_TURU == 2)
                {
                    new OperasyonERP().ToptanFisleriLogoyaGonder();
                }
                else
                {
                    new OperasyonERP().FisleriLogoyaGonder();
                }

                Genel.LoadingPanelClose();
                JalmevexMessageBox.Information("İşlem Tamamlandı.");
                ListeDoldur();
            }
            catch (Exception ex)
            {
                // The error is shown to the user.
                Genel.LoadingPanelClose();
                // Concatenating the exception uses its ToString, so the alert shows the type,
                // message and stack trace.
                JalmevexMessageBox.Alert("İşlem sırasında bir hata oluştu." + ex);
            }
        }

        private void btn_yeni_fis_islemi_Click(object sender, RoutedEventArgs e)
        {

            Opacity = 0.9;
            JalmevexPopup popup = new JalmevexPopup(new FaturaGirisiPage(true, null, false), true);
            popup.Baslik = "Yeni Fiş Girişi";
            // The popup is owned by the hosting window and centred on it. The list is reloaded
            // only when the dialog closes with a true DialogResult.
            popup.Owner = Window.GetWindow(this);
            popup.WindowStartupLocation = WindowStartupLocation.CenterOwner;
            popup.ShowDialog();
            if (popup.DialogResult.HasValue && popup.DialogResult.Value)
            {
                ListeDoldur();
            }
            Opacity = 1;

        }

        private void btn_fis_silme_islemi_Click(object sender, RoutedEventArgs e)
        {
            // SelectedItem is null when no row is selected, which leads to the alert at the end.
            DPV_FISLER _fis = (DPV_FISLER)grid.SelectedItem;
            if (_fis != null)
            {
                // İlk olarak kullanıcıya evet hayır mesajı sunalım.
                bool result = JalmevexMessageBox.Confirm("Seçilen fişi silmek istiyormusunuz ?");
                if (result)
                {
                    Genel.LoadingPanelOpen();

                    // Seçilen fişin FISLER tablosundan kaydı bulunuyor.
                    DP_FIS silinecekFis = new FisRepository().GetAll(a => a.LOGICALREF == _fis.LOGICALREF).FirstOrDefault();
                    var fishareketleri = new FisHareketleriRepository().GetAll(a => a.FICHEREF == silinecekFis.LOGICALREF).ToList();
                    //önce seçilen faturanın FishareketleriRepository den görevlerini(silme) işlemleri yapalım.
                    if (silinecekFis != null)
                    {

                        // The slip's lines are deleted one at a time before the slip record
                        // itself, so no line is left pointing through FICHEREF to a removed slip.
                        if (fishareketleri.Count > 0)
                        {
                            foreach (var item in fishareketleri)
                            {

                                new FisHareketleriRepository().Delete(item);

                            }
                        }

                        new FisRepository().Delete(silinecekFis);
                    }
                    Genel.LoadingPanelClose();
                    JalmevexMessageBox.Information("Fiş Kaydı Silindi !");
                    ListeDoldur();
                }

            }
            else
            {
                JalmevexMessageBox.Alert("Silinecek Fiş Seçin !");

            }
        }

        /// <summary>
        /// Same popup as grid_MouseDoubleClick but without its try/catch, so exceptions here
        /// propagate. A null selection is passed straight to SonSatisFisiPopup.
        /// </summary>
        private void view_MouseDoubleClick(object sender, MouseButtonEventArgs e)
        {
            var _fis = (DPV_FISLER)grid.SelectedItem;
            Opacity = 0.9;
            JalmevexPopup popup = new JalmevexPopup(new SonSatisFisiPopup(_fis), true);
            popup.Baslik = "Son Satış Fişleri";
            popup.ShowDialog();
            Opacity = 1;

        }

        /// <summary>
        /// Runs synchronously. The relative path resolves against the process working directory,
        /// and the layout is applied only if the file exists.
        /// </summary>
        private void LoadGridLayoutAsync()
        {
            var filePath = "satislar.xml";
            if (File.Exists(filePath))
            {
                DXSerializer.Deserialize(grid, filePath, "GridLayout", null);
            }
        }
        /// <summary>
        /// Overwrites satislar.xml with the grid's current layout.
        /// </summary>
        private void SaveGridLayoutAsync()
        {
            var filePath = "satislar.xml";
            DXSerializer.Serialize(grid, filePath, "GridLayout", null);
        }

        private void btn_fis_duzenleme_islemi_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                DPV_FISLER _fis = (DPV_FISLER)grid.SelectedItem;
                if (_fis != null)
                {
                    // Slips with STATUS 1 are blocked from editing, and this uses the standard
                    // MessageBox instead of JalmevexMessageBox.
                    if (_fis.STATUS==1)
                    {
                        MessageBox.Show("Logoya gönderilen fiş düzenlenemez !");
                        return;
                    }
                    Opacity = 0.9;
                    // The editor receives a freshly read DP_FIS rather than the view row. The list
                    // is not reloaded after the popup closes, so edits appear after the next
                    // refresh.
                    DP_FIS fis = new FisRepository().FirstOrDefault(x => x.LOGICALREF == _fis.LOGICALREF);
                    JalmevexPopup popup = new JalmevexPopup(new FaturaGirisiPage(false, fis, false), true);
                    popup.Baslik = "Fiş Düzenleme";
                    popup.ShowDialog();
                    Opacity = 1;
                }
                else
                {
                    JalmevexMessageBox.Alert("Düzenlenecek Fiş Seçin !");

                }
            }
            catch (Exception ex)
            {


            }


        }

        private void UserControl_Unloaded(object sender, RoutedEventArgs e)
        {

        }

        private void MenuItem_Click(object sender, RoutedEventArgs e)
        {
            SaveGridLayoutAsync();

        }

        /// <summary>
        /// Acts as a toggle. If a saved layout exists it is deleted, so the next Loaded keeps the
        /// designer layout. Otherwise the current layout is saved. The grid on screen is not reset
        /// either way.
        /// </summary>
        private void MenuItem_Click_1(object sender, RoutedEventArgs e)
        {
            var filePath = "satislar.xml";
            if (File.Exists(filePath))
            {
                try
                {
                    // Dosyayı sil
                    File.Delete(filePath);
                }
                catch (Exception ex)
                {
                    MessageBox.Show($"Dosya silinirken hata oluştu: {ex.Message}", "Hata", MessageBoxButton.OK, MessageBoxImage.Error);
                    return;
                }
            }
            else
            {
                DXSerializer.Serialize(grid, filePath, "GridLayout", null);
            }
        }

        private void btn_excel_kaydet_Click(object sender, RoutedEventArgs e)
        {
            SaveFileDialog saveFileDialog = new SaveFileDialog();
            saveFileDialog.DefaultExt = ".xlsx";
            saveFileDialog.Filter = "Excel documents (.xlsx)|*.xlsx";

            // Comparing with true treats both false and null from ShowDialog as a cancel, whereas
            // the older handler casts the result to bool.
            if (saveFileDialog.ShowDialog() == true)
            {
                Genel.LoadingPanelOpen();
                table.ExportToXlsx(saveFileDialog.FileName);
                Genel.LoadingPanelClose();
            }
        }
    }
}
