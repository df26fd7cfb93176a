/*
 * Lists collection and payment records (DPV_TAHSILATLAR rows) in a DevExpress grid, filtered by
 * date range, account text, salesperson text and payment type, and lets the user add, edit,
 * delete, export and send them. ListeDoldur is the central refresh. It reads the filter controls
 * on the UI thread, runs the repository query on a worker task, reapplies any saved grid layout,
 * then binds the result, and most actions end by calling it. The two XML export handlers take the
 * grid's currently filtered rows of one payment type, serialize them to an XML file, and then set
 * STATUS to 1 on each exported stored row. A double-click stores the chosen row in seciliTahsilat,
 * which the delete and edit handlers read, and the grid layout is kept in a tahsilatlar.xml file
 * through the layout menu items.
 */
using ObroBex.Wpf.Classes;
using ObroBex.BLL;
using ObroBex.DAL.Dto;
using ObroBex.Wpf.Popup;
using ObroBex.DAL.Enums;
using ObroBex.DAL.Models;
using ObroBex.DAL.Xml;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using BaseClass;


using System.Threading.Tasks;
using static ObroBex.DAL.Xml.nakit_xml;
using DevExpress.Xpf.Core;
using static ObroBex.DAL.Xml.kredi_xml;
using System.Xml;
using System.Xml.Serialization;
using System.IO;
using DevExpress.Data;
using System.Runtime;
using DevExpress.Xpf.Editors.Helpers;
using DevExpress.Mvvm;

namespace ObroBex.Wpf.Pages
{
    /// <summary>
    /// Interaction logic for TahsilatlarPage.xaml
    /// </summary>
    public partial class TahsilatlarPage : UserControl
    {
        /// <summary>
        /// Row chosen by the last grid double-click; btnSil_Click and btnDuzenle_Click act on it
        /// and set it to null afterwards.
        /// </summary>
        DPV_TAHSILATLAR seciliTahsilat = new DPV_TAHSILATLAR();
        public TahsilatlarPage()
        {
            InitializeComponent();
            // The ERP send button is shown only when Genel.AYARLAR.BAGIMSIZ_KULLANIM is true.
            if (Genel.AYARLAR.BAGIMSIZ_KULLANIM == false)
            {
                btn_erp_tahsilatlari_gonder.Visibility = Visibility.Collapsed;
            }
        }
        private void UserControl_Loaded(object sender, RoutedEventArgs e)
        {
            // Builds the payment-type filter from every OdemeTipi value, using StringValue() as
            // the display text and the enum number as Id. A blank entry with Id -1 is inserted
            // first, and ListeDoldur reads -1 as "no type filter".
            var tahsilatTuru = MyEnum.EnumToList<OdemeTipi>().Select(a => new ComboDto()
            {
                Adi = a.StringValue(),
                Id = (int)a
            }).ToList(); tahsilatTuru.Insert(0, new ComboDto()
            {
                Id = -1,
                Adi = ""
            });
            ComboFisTuru.ItemsSource = tahsilatTuru;
            ComboFisTuru.RefreshData();

            // The default range covers today from 00:00:00 to 23:59:59, so the first load shows
            // only today's records.
            date_baslangic.EditValue = DateTime.Now.Date;
            date_bitis.EditValue = DateTime.Now.Date.AddHours(23).AddMinutes(59).AddSeconds(59);
            ListeDoldur();
        }

        private int index;
        /// <summary>
        /// Refreshes the grid from the database. It is async void, so callers do not wait for it,
        /// and a second call can overlap a running one.
        /// </summary>
        public async void ListeDoldur()
        {
            List<DPV_TAHSILATLAR> liste = new List<DPV_TAHSILATLAR>();

            var baslangic = date_baslangic.EditValue != null ? date_baslangic.EditValue.TryConvertToDateTime() : (DateTime?)null;
            var bitis = date_bitis.EditValue != null ? date_bitis.EditValue.TryConvertToDateTime() : (DateTime?)null;

            // An end date with no time part (midnight) is moved to 23:59:59 of the same day, so
            // records from that whole day stay inside the range. An end date that has a time part
            // is used as it is.
            if (bitis?.TimeOfDay == TimeSpan.Zero)
            {
                bitis = bitis.Value.Date.AddDays(1).AddSeconds(-1);
            }

            // Filter values are copied into locals here because the query below runs off the UI
            // thread and must not touch the controls.
            var cari = txt_cari.Text;
            var satisElemani = txt_satis_elemani.Text;
            // The Id of the selected combo entry becomes the TRCODE filter, and -1 (blank entry or
            // nothing selected) disables it.
            var fisTuru = ComboFisTuru.SelectedItemValue != null ? Convert.ToInt16(((ComboDto)ComboFisTuru.SelectedItemValue).Id) : -1;
            Genel.LoadingPanelOpen();

            // Each criterion collapses to true when its filter is empty or null. For example, with
            // only cari set to "ABC", the query keeps rows whose DEFINITION_ contains "ABC"
            // regardless of date, salesperson or type.
            await Task.Factory.StartNew((() =>
            {
                var gelenListe = new TahsilatlarViewRepository().GetAll(a => (baslangic != null ? a.DATE_ >= baslangic : true) &&
                (bitis != null ? a.DATE_ <= bitis : true) &&
                (!string.IsNullOrEmpty(cari) ? a.DEFINITION_.Contains(cari) : true) &&
                (!string.IsNullOrEmpty(satisElemani) ? a.ADI_SOYADI.Contains(satisElemani) : true) &&
                (fisTuru != -1 ? a.TRCODE == fisTuru : true));

                liste = gelenListe.ToList();
            }));

            Genel.LoadingPanelClose();


            // The saved layout is applied before the new rows are bound, so column order and
            // filters from tahsilatlar.xml are in place when the data appears.
            await LoadGridLayoutAsync();
            grid.ItemsSource = liste;
            grid.RefreshData();
            // Moves focus back to the row handle held in index after rebinding.
            grid.View.FocusedRowHandle = index;
        }

        /// <summary>
        /// Only a double-click selects a record for deletion or editing. Single selection changes
        /// do not update seciliTahsilat or show the lyt_Sil and lyt_Edit items.
        /// </summary>
        private void grid_MouseDoubleClick(object sender, MouseButtonEventArgs e)
        {
            var item = (DPV_TAHSILATLAR)grid.SelectedItem;
            seciliTahsilat = item;
            lyt_Sil.Visibility = Visibility.Visible;
            lyt_Edit.Visibility = Visibility.Visible;
        }

        /// <summary>
        /// Exports the grid view as shown, including its current filtering and sorting, to the
        /// chosen .xlsx file. Nothing is written if the dialog is cancelled.
        /// </summary>
        private void btn_excel_kaydet_my_Click(object sender, EventArgs e)
        {
            Microsoft.Win32.SaveFileDialog saveFileDialog = new Microsoft.Win32.SaveFileDialog()
            {
                DefaultExt = ".xlsx",
                Filter = "Excel documents (.xlsx)|*.xlsx"
            };

            Nullable<bool> result = saveFileDialog.ShowDialog();

            if (result == true)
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

        /// <summary>
        /// Opens the entry popup with true as its second argument; the Ödeme button below passes
        /// false. The page is dimmed while the modal popup is open and refreshed only if the popup
        /// returns true.
        /// </summary>
        private void btn_Tahsilat_Click(object sender, RoutedEventArgs e)
        {
            this.Opacity = 0.9;
            JalmevexPopup popup = new JalmevexPopup(new TahsilatIslemiPopup(null, true, null), true);
            popup.Baslik = "Tahsilat İşlemi";
            popup.ShowDialog();
            if (popup.DialogResult == true)
            {
                ListeDoldur();
            }
            this.Opacity = 1;
        }

        private void btn_Odeme_Click(object sender, RoutedEventArgs e)
        {
            this.Opacity = 0.9;
            JalmevexPopup popup = new JalmevexPopup(new TahsilatIslemiPopup(null, false, null), true);
            popup.Baslik = "Ödeme İşlemi";
            popup.ShowDialog();
            if (popup.DialogResult == true)
            {
                ListeDoldur();
            }
            this.Opacity = 1;
        }

        /// <summary>
        /// Shows the "menu_xml" context menu resource anchored under the clicked button.
        /// </summary>
        private void btn_xml_kaydet_Click(object sender, RoutedEventArgs e)
        {
            ContextMenu contextMenu = this.FindResource("menu_xml") as ContextMenu;
            contextMenu.PlacementTarget = sender as Button;
            contextMenu.IsOpen = true;
        }


        private async void btn_nakit_xml_aktar_Click(object sender, RoutedEventArgs e)
        {
            // Takes the rows the grid currently shows after its filters and sorting, keeps only
            // Nakit-type ones, and stops with an alert when none remain.
            List<DPV_TAHSILATLAR> gridListe = grid.DataController.GetAllFilteredAndSortedRows().Cast<DPV_TAHSILATLAR>().Where(a => a.TRCODE == (int)OdemeTipi.Nakit).ToList();
            if (gridListe.Count() == 0)
            {
                JalmevexMessageBox.Alert("Aktarılacak Kayıt Bulunamadı");
                return;
            }
            Microsoft.Win32.SaveFileDialog saveFileDialog = new Microsoft.Win32.SaveFileDialog()
            {
                DefaultExt = ".xml",
                Filter = "Xml documents (.xml)|*.xml"
            };

            bool? result = saveFileDialog.ShowDialog();
            if (result == true)
            {
                Genel.LoadingPanelOpen();
                SDTRANSACTIONS data = new SDTRANSACTIONS();
                data.SDTRANSACTION = new List<SDTRANSACTION>();

                // One SDTRANSACTION is built per row. DATE_ is read through .Value, so each
                // exported row needs a date. The row's date fills all date fields as dd.MM.yyyy,
                // and NETTOTAL, with 0 when it is null, fills every amount field.
                foreach (var item in gridListe)
                {
                    SDTRANSACTION SDTRANSACTION = new SDTRANSACTION();
                    SDTRANSACTION.TYPE = 11;
                    SDTRANSACTION.DBOP = "INS";
                    SDTRANSACTION.SDCODE = "01";
                    SDTRANSACTION.DATE = item.DATE_.Value.Date.ToString("dd.MM.yyyy");
                    SDTRANSACTION.HOUR = item.DATE_.Value.Hour;
                    SDTRANSACTION.MINUTE = item.DATE_.Value.Minute;
                    SDTRANSACTION.NUMBER = item.FICHENO;
                    SDTRANSACTION.MASTERTITLE = item.DEFINITION_;
                    SDTRANSACTION.DESCRIPTION = item.DEFINITION_;
                    SDTRANSACTION.TCXRATE = 1;
                    SDTRANSACTION.TCAMOUNT = item.NETTOTAL.GetValueOrDefault();
                    SDTRANSACTION.ATTACHMENTARP = new ATTACHMENTARP();
                    SDTRANSACTION.ATTACHMENTARP._TRANSACTION = new ATTACHMENTARP.TRANSACTION();
                    SDTRANSACTION.ATTACHMENTARP._TRANSACTION.ARPCODE = item.CODE;
                    SDTRANSACTION.ATTACHMENTARP._TRANSACTION.TRANNO = item.FICHENO;
                    SDTRANSACTION.ATTACHMENTARP._TRANSACTION.DESCRIPTION = item.DEFINITION_;
                    SDTRANSACTION.ATTACHMENTARP._TRANSACTION.CREDIT = item.NETTOTAL.GetValueOrDefault();
                    SDTRANSACTION.ATTACHMENTARP._TRANSACTION.TCAMOUNT = item.NETTOTAL.GetValueOrDefault();
                    SDTRANSACTION.ATTACHMENTARP._TRANSACTION.PAYMENTLIST = new ObroBex.DAL.Xml.nakit_xml.PAYMENTLIST();
                    SDTRANSACTION.ATTACHMENTARP._TRANSACTION.PAYMENTLIST.PAYMENT = new ObroBex.DAL.Xml.nakit_xml.PAYMENT();
                    SDTRANSACTION.ATTACHMENTARP._TRANSACTION.PAYMENTLIST.PAYMENT.DATE = item.DATE_.Value.Date.ToString("dd.MM.yyyy");
                    SDTRANSACTION.ATTACHMENTARP._TRANSACTION.PAYMENTLIST.PAYMENT.MODULENR = 10;
                    SDTRANSACTION.ATTACHMENTARP._TRANSACTION.PAYMENTLIST.PAYMENT.SIGN = 1;
                    SDTRANSACTION.ATTACHMENTARP._TRANSACTION.PAYMENTLIST.PAYMENT.TRCODE = 1;
                    SDTRANSACTION.ATTACHMENTARP._TRANSACTION.PAYMENTLIST.PAYMENT.TOTAL = item.NETTOTAL.GetValueOrDefault();
                    SDTRANSACTION.ATTACHMENTARP._TRANSACTION.PAYMENTLIST.PAYMENT.PROCDATE = item.DATE_.Value.Date.ToString("dd.MM.yyyy");
                    SDTRANSACTION.ATTACHMENTARP._TRANSACTION.PAYMENTLIST.PAYMENT.TRRATE = 1;
                    SDTRANSACTION.ATTACHMENTARP._TRANSACTION.PAYMENTLIST.PAYMENT.LINEEXP = item.DEFINITION_;
                    SDTRANSACTION.ATTACHMENTARP._TRANSACTION.DOCDATE = item.DATE_.Value.Date.ToString("dd.MM.yyyy");
                    SDTRANSACTION.DOCDATE = item.DATE_.Value.Date.ToString("dd.MM.yyyy"); ;
                    // TIME holds the row's date and time as Unix seconds, computed by UnixTimeNow.
                    SDTRANSACTION.TIME = UnixTimeNow((DateTime)item.DATE_);
                    data.SDTRANSACTION.Add(SDTRANSACTION);
                }

                // The empty prefix/namespace pair stops XmlSerializer from adding its default
                // xmlns:xsi and xmlns:xsd attributes to the root element. The file is written in
                // the ISO-8859-9 encoding, and the XML declaration is kept.
                XmlSerializer serializer = new XmlSerializer(typeof(SDTRANSACTIONS));
                XmlWriterSettings settings = new XmlWriterSettings
                {
                    Indent = true,
                    Encoding = Encoding.GetEncoding("ISO-8859-9"),
                    OmitXmlDeclaration = false
                };
                XmlSerializerNamespaces xmlNs = new XmlSerializerNamespaces();
                xmlNs.Add("", "");
                using (XmlWriter writer = XmlWriter.Create(saveFileDialog.FileName, settings))
                {
                    writer.WriteStartDocument();
                    serializer.Serialize(writer, data, xmlNs);
                }
                Genel.LoadingPanelClose();

                // Statuses are updated only after the file has been fully written. If writing
                // throws, no stored row is marked.
                Genel.LoadingPanelOpen();
                await Task.Factory.StartNew(() =>
                {
                    foreach (var item in gridListe)
                    {
                        // The stored row is found by its ID, so rows that share a fiche number
                        // each get the status.
                        var tahsilatlar = new TahsilatRepository().FirstOrDefault(a => a.ID == item.ID);
                        tahsilatlar.STATUS = 1;
                        new TahsilatRepository().Update(tahsilatlar);
                    }
                });

                Genel.LoadingPanelClose();



                JalmevexMessageBox.Information("XML AKtarma İşlemi Tamamlandı!");
                ListeDoldur();
            }
        }

        /// <summary>
        /// Returns whole seconds between the given date and 1970-01-01 00:00, truncated to Int32,
        /// with no time zone conversion. For example, 1970-01-02 00:00:30 gives 86430.
        /// </summary>
        public int UnixTimeNow(DateTime date)
        {
            Int32 unixTimestamp = (Int32)(date - new DateTime(1970, 1, 1)).TotalSeconds;
            return unixTimestamp;
        }

        private async void btn_kredikarti_xml_aktar_Click(object sender, RoutedEventArgs e)
        {
            // Same flow as the Nakit export, but for Pos-type rows, producing ARPVOUCHERS with one
            // voucher and one transaction per row.
            List<DPV_TAHSILATLAR> gridListe = grid.DataController.GetAllFilteredAndSortedRows().Cast<DPV_TAHSILATLAR>().Where(a => a.TRCODE == (int)OdemeTipi.Pos).ToList();
            if (gridListe.Count() == 0)
            {
                JalmevexMessageBox.Alert("Aktarılacak Kayıt Bulunamadı");
                return;
            }
            Microsoft.Win32.SaveFileDialog saveFileDialog = new Microsoft.Win32.SaveFileDialog()
            {
                DefaultExt = ".xml",
                Filter = "Xml documents (.xml)|*.xml"
            };

            bool? result = saveFileDialog.ShowDialog();
            if (result == true)
            {
                Genel.LoadingPanelOpen();
                ARPVOUCHERS data = new ARPVOUCHERS();
                data.ARPVOUCHER = new List<ARPVOUCHER>();

                foreach (var item in gridListe)
                {
                    ARPVOUCHER ARPVOUCHER = new ARPVOUCHER();
                    ARPVOUCHER.NUMBER = item.FICHENO;
                    // Every date field takes the row's date as dd.MM.yyyy, and every amount field
                    // takes NETTOTAL, with 0 when it is null.
                    ARPVOUCHER.DATE = item.DATE_.Value.Date.ToString("dd.MM.yyyy");
                    ARPVOUCHER.TYPE = 70;
                    ARPVOUCHER.DBOP = "INS";
                    ARPVOUCHER.TOTALCREDIT = item.NETTOTAL.GetValueOrDefault();
                    ARPVOUCHER.CURRSELTOTALS = 1;
                    ARPVOUCHER.TRANSACTIONS = new TRANSACTIONS();
                    ARPVOUCHER.TRANSACTIONS.TRANSACTION = new TRANSACTION();
                    ARPVOUCHER.TRANSACTIONS.TRANSACTION.ARPCODE = item.CODE;
                    ARPVOUCHER.TRANSACTIONS.TRANSACTION.TRANNO = item.FICHENO;
                    ARPVOUCHER.TRANSACTIONS.TRANSACTION.CREDIT = item.NETTOTAL.GetValueOrDefault();
                    ARPVOUCHER.TRANSACTIONS.TRANSACTION.TCAMOUNT = item.NETTOTAL.GetValueOrDefault();
                    ARPVOUCHER.TRANSACTIONS.TRANSACTION.BNLNTCAMOUNT = item.NETTOTAL.GetValueOrDefault();
                    ARPVOUCHER.TRANSACTIONS.TRANSACTION.PAYMENTLIST = new ObroBex.DAL.Xml.kredi_xml.PAYMENTLIST();
                    ARPVOUCHER.TRANSACTIONS.TRANSACTION.PAYMENTLIST.PAYMENT = new ObroBex.DAL.Xml.kredi_xml.PAYMENT();
                    ARPVOUCHER.TRANSACTIONS.TRANSACTION.PAYMENTLIST.PAYMENT.DATE = item.DATE_.Value.Date.ToString("dd.MM.yyyy");
                    ARPVOUCHER.TRANSACTIONS.TRANSACTION.PAYMENTLIST.PAYMENT.MODULENR = 5;
                    ARPVOUCHER.TRANSACTIONS.TRANSACTION.PAYMENTLIST.PAYMENT.SIGN = 1;
                    ARPVOUCHER.TRANSACTIONS.TRANSACTION.PAYMENTLIST.PAYMENT.TRCODE = 70;
                    ARPVOUCHER.TRANSACTIONS.TRANSACTION.PAYMENTLIST.PAYMENT.TOTAL = item.NETTOTAL.GetValueOrDefault();
                    ARPVOUCHER.TRANSACTIONS.TRANSACTION.PAYMENTLIST.PAYMENT.PROCDATE = item.DATE_.Value.Date.ToString("dd.MM.yyyy");
                    ARPVOUCHER.TRANSACTIONS.TRANSACTION.PAYMENTLIST.PAYMENT.DISCOUNTDUEDATE = item.DATE_.Value.Date.ToString("dd.MM.yyyy");
                    ARPVOUCHER.TRANSACTIONS.TRANSACTION.PAYMENTLIST.PAYMENT.PAYNO = 1;
                    ARPVOUCHER.TRANSACTIONS.TRANSACTION.PAYMENTLIST.PAYMENT.DISCTRDELLIST = 0;
                    // The bank account code comes from the logged-in user's LOGO_POS_CODE, so
                    // every voucher in one export gets the same code.
                    ARPVOUCHER.TRANSACTIONS.TRANSACTION.BANKACCCODE = Genel.AktifKullanici().LOGO_POS_CODE;

                    data.ARPVOUCHER.Add(ARPVOUCHER);
                }

                XmlSerializer serializer = new XmlSerializer(typeof(ARPVOUCHERS));
                XmlWriterSettings settings = new XmlWriterSettings
                {
                    Indent = true,
                    Encoding = Encoding.GetEncoding("ISO-8859-9"),
                    OmitXmlDeclaration = false
                };
                XmlSerializerNamespaces xmlNs = new XmlSerializerNamespaces();
                xmlNs.Add("", "");

                using (XmlWriter writer = XmlWriter.Create(saveFileDialog.FileName, settings))
                {
                    writer.WriteStartDocument();
                    serializer.Serialize(writer, data, xmlNs);
                }

                Genel.LoadingPanelClose();

                Genel.LoadingPanelOpen();
                await Task.Factory.StartNew(() =>
                {
                    // Marks each exported record with STATUS 1 by loading it by ID and saving it
                    // back, one repository per record.
                    foreach (var item in gridListe)
                    {
                        var tahsilatlar = new TahsilatRepository().FirstOrDefault(a => a.ID == item.ID);
                        tahsilatlar.STATUS = 1;
                        new TahsilatRepository().Update(tahsilatlar);
                    }
                });

                Genel.LoadingPanelClose();



                JalmevexMessageBox.Information("XML AKtarma İşlemi Tamamlandı!");
                ListeDoldur();
            }
        }

        /// <summary>
        /// Builds an ObroBexLogoModel from the first settings row. The firm and period numbers go
        /// into its constructor, and the server, database, user and password go into a SQL
        /// connection string that replaces the model's own.
        /// </summary>
        public ObroBexLogoModel ContextGetirERP()
        {
            ObroBexModel db = new ObroBexModel();
            db.Configuration.ProxyCreationEnabled = false;
            db.Configuration.LazyLoadingEnabled = false;
            var ayarlar = new AyarlarRepository().GetAll().FirstOrDefault();
            var sqlAdres = ayarlar.ERP_SQL_ADRESS;
            var sqlPass = ayarlar.ERP_SQL_PASSWORD;
            var sqlUser = ayarlar.ERP_SQL_USER;
            var dbName = ayarlar.ERP_DBNAME;
            ObroBexLogoModel dbLogo = new ObroBexLogoModel(ayarlar.ERP_FIRMA_NO.ToString(), ayarlar.ERP_FIRMA_DONEM_NO.ToString());
            string logoConnString = $"data source={sqlAdres};initial catalog={dbName};persist security info=True;user id={sqlUser};password={sqlPass};TrustServerCertificate=True;";
            dbLogo.Database.Connection.ConnectionString = logoConnString;
            return dbLogo;
        }

        /// <summary>
        /// Builds an ObroBexModel with proxy creation and lazy loading turned off and a connection
        /// string assembled from the MConfigClass server, database and credential values.
        /// </summary>
        private ObroBexModel ContextGetir()
        {
            ObroBexModel db = new ObroBexModel();
            db.Configuration.ProxyCreationEnabled = false;
            db.Configuration.LazyLoadingEnabled = false;
            string connString = string.Format("data source={0};initial catalog={1};persist security info=True;user id={2};password={3};MultipleActiveResultSets=True;App=EntityFramework&quot;", MConfigClass.SqlServer, MConfigClass.Database, MConfigClass.Username, MConfigClass.Password);
            db.Database.Connection.ConnectionString = connString;
            return db;
        }

        /// <summary>
        /// Sending is handled entirely by OperasyonERP.TahsilatlariLogoyaGonder. On any exception
        /// the loading panel is closed and the full exception text is appended to the alert.
        /// </summary>
        private void btn_erp_tahsilatlari_gonder_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                Genel.LoadingPanelOpen();



                new OperasyonERP().TahsilatlariLogoyaGonder();


                Genel.LoadingPanelClose();
                JalmevexMessageBox.Information("İşlem Tamamlandı.");
                ListeDoldur();
            }
            catch (Exception ex)
            {
                JalmevexMessageBox.Alert("İşlem sırasında bir hata oluştu." + ex);
                Genel.LoadingPanelClose();
            }
        }

        /// <summary>
        /// Deletes by building a new DP_TAHSILATLAR that carries only the selected row's ID and
        /// GUID and passing it to the repository. Any exception is swallowed without a message.
        /// </summary>
        private void btnSil_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                if (seciliTahsilat != null)
                {
                    DP_TAHSILATLAR t = new DP_TAHSILATLAR();
                    t.ID = seciliTahsilat.ID;
                    t.GUID = seciliTahsilat.GUID;
                    new TahsilatRepository().Delete(t);
                    seciliTahsilat = null;

                    lyt_Sil.Visibility = Visibility.Collapsed;

                    ListeDoldur();
                }
            }
            catch
            {
                return;
            }
        }

        /// <summary>
        /// Loads the stored DP_TAHSILATLAR by the selected ID and opens the entry popup with it as
        /// the third argument and true as the second.
        /// </summary>
        private void btnDuzenle_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                if (seciliTahsilat != null)
                {
                    DP_TAHSILATLAR dpTahsilat = new DP_TAHSILATLAR();
                    dpTahsilat = new TahsilatRepository().FirstOrDefault(x => x.ID == seciliTahsilat.ID);

                    this.Opacity = 0.9;
                    JalmevexPopup popup = new JalmevexPopup(new TahsilatIslemiPopup(null, true, dpTahsilat), true);
                    popup.Baslik = "Düzenleme İşlemi";
                    popup.ShowDialog();
                    // The list is refreshed here when the popup returns true, and again below no
                    // matter what the popup returned.
                    if (popup.DialogResult == true)
                    {
                        ListeDoldur();
                    }
                    this.Opacity = 1;


                    seciliTahsilat = null;
                    lyt_Sil.Visibility = Visibility.Collapsed;

                    ListeDoldur();
                }
            }
            catch
            {
                return;
            }
        }

        /// <summary>
        /// Restores the grid layout from tahsilatlar.xml, resolved against the process's current
        /// directory. When the file is absent, the grid keeps its current layout.
        /// </summary>
        private async Task LoadGridLayoutAsync()
        {
            string filePath = "tahsilatlar.xml";
            if (File.Exists(filePath))
            {
                string layoutData = await Task.Run(() => File.ReadAllText(filePath));

                await Application.Current.Dispatcher.InvokeAsync(() =>
                {
                    DevExpress.Xpf.Core.Serialization.DXSerializer.Deserialize(grid, filePath, "GridLayout");
                });
            }
        }

        /// <summary>
        /// Writes the grid's current layout to tahsilatlar.xml on the dispatcher thread, replacing
        /// any earlier file.
        /// </summary>
        private async Task SaveGridLayoutAsync()
        {
            string filePath = "tahsilatlar.xml";
            await Application.Current.Dispatcher.InvokeAsync(() =>
            {
                DevExpress.Xpf.Core.Serialization.DXSerializer.Serialize(grid, filePath, "GridLayout");
            });
        }

        private async void MenuItem_Click(object sender, RoutedEventArgs e)
        {
            await SaveGridLayoutAsync();
        }

        /// <summary>
        /// Works as a toggle. If a saved layout exists it is deleted, so later loads leave the
        /// grid's layout as it is. If none exists, the current layout is saved instead. A failed
        /// delete is reported in a message box.
        /// </summary>
        private void MenuItem_Click_1(object sender, RoutedEventArgs e)
        {
            string filePath = "tahsilatlar.xml";
            if (File.Exists(filePath))
            {
                try
                {
                    File.Delete(filePath);
                }
                catch (Exception ex)
                {
                    MessageBox.Show("Dosya silinirken hata oluştu: " + ex.Message, "Hata", MessageBoxButton.OK, MessageBoxImage.Error);
                }
            }
            else
            {
                DevExpress.Xpf.Core.Serialization.DXSerializer.Serialize(grid, filePath, "GridLayout");
            }
        }
    }
}
