/*
 * Runs a stored report query and shows its rows either in a flat grid or in a pivot grid, with an
 * optional date range and saved layouts for each report. When the report text contains "Tarih",
 * the date editors are shown and their values become named parameters, and TarihFiltresiEkle
 * splices matching conditions into the SQL. DynamicListFromSql returns each result row as an
 * ExpandoObject dictionary, and the keys of the first row become the grid columns or pivot fields.
 * The shared field liste holds the latest result, and pivotAktif tells the list, export and
 * pivot-save handlers which view is current. Layouts are XML files in the working directory, named
 * from the report ID plus "rapor.xml" or "pivot.xml".
 */
using DevExpress.Xpf.Core.Serialization;
using DevExpress.Xpf.PivotGrid;
using ObroBex.BLL;
using ObroBex.DAL.Models;
using ObroBex.Wpf.Classes;
using Microsoft.Win32;
using System;
using System.Collections.Generic;
using System.Data.Common;
using System.Dynamic;
using System.IO;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Diagnostics;
using DevExpress.Xpf.Grid;
using DevExpress.Xpf.Printing;
using DevExpress.XtraPrinting;
using DevExpress.Xpf.Core;

namespace ObroBex.Wpf.Pages
{
    /// <summary>
    /// Interaction logic for RaporDetayPage.xaml
    /// </summary>
    public partial class RaporDetayPage : UserControl
    {
        /// <summary>
        /// Report record passed to the constructor. Its RAPOR text is the SQL that is run, and its
        /// ID prefixes both layout file names, so two reports with the same ID share layouts.
        /// </summary>
        private readonly DP_RAPOR _rapor;
        /// <summary>
        /// Rows from the latest run of getir or getirPivot. Each run replaces the whole list.
        /// CreatePivotFields also reads it, so the pivot loader may see rows from the previous run.
        /// </summary>
        private List<object> liste = new List<object>();
        /// <summary>
        /// Set once columns have been built from a non-empty result. After that, getir keeps the
        /// existing columns, even when a later run returns different keys.
        /// </summary>
        private bool _columnsInitialized = false;
        private bool _pivotColumnsInitialized = false;
        /// <summary>
        /// 0 while the flat grid is shown and 1 after switching to the pivot view. The export, list
        /// and pivot-save handlers branch on it.
        /// </summary>
        private int pivotAktif = 0;

        public RaporDetayPage(DP_RAPOR rapor)
        {
            InitializeComponent();
            _rapor = rapor;
        }

        /// <summary>
        /// Decides whether the date editors are shown before the first getir runs, because getir
        /// reads those editors. The start defaults to today at 00:00:00 and the end to today at
        /// 23:59:59.
        /// </summary>
        private void UserControl_Loaded(object sender, RoutedEventArgs e)
        {
            // Rapor SQL'inde "Tarih" kelimesi geçiyorsa filtre alanlarını otomatik aktif et
            bool tarihFiltresiGerekli = _rapor.RAPOR != null && _rapor.RAPOR.IndexOf("Tarih", StringComparison.OrdinalIgnoreCase) >= 0;
            // Collapsed removes the layout items from layout entirely, so reports without dates
            // show no gap where the editors would be.
            layoutItem_tarih.Visibility = tarihFiltresiGerekli ? Visibility.Visible : Visibility.Collapsed;
            layoutItem_bitis_tarihi.Visibility = tarihFiltresiGerekli ? Visibility.Visible : Visibility.Collapsed;
            date_baslangic.Visibility = tarihFiltresiGerekli ? Visibility.Visible : Visibility.Collapsed;
            date_bitis.Visibility = tarihFiltresiGerekli ? Visibility.Visible : Visibility.Collapsed;

            if (tarihFiltresiGerekli)
            {
                // EditValue is set as a DateTime, so the as DateTime? casts in getir and
                // getirPivot succeed for these defaults.
                date_baslangic.EditValue = DateTime.Now.Date;
                date_bitis.EditValue = DateTime.Now.Date.AddHours(23).AddMinutes(59).AddSeconds(59);
            }
            // The first display is always the flat grid; the pivot is only built after its button
            // is pressed.
            getir();
        }

        /// <summary>
        /// Builds the filtered SQL and parameters, runs the query on a worker thread, creates
        /// columns from the first row once, applies any saved grid layout, then binds the rows. It
        /// is async void, so callers continue at once and cannot await it.
        /// </summary>
        public async void getir()
        {
            // Tarih filtreleri varsa parametrik sorgu kullan (SQL Injection'ı önlemek için)
            string sqlSorgu = _rapor.RAPOR;
            // Stays empty when no date filter applies, and the query then runs with no parameters.
            Dictionary<string, object> parametreler = new Dictionary<string, object>();

            // SQL'de "Tarih" kelimesi geçiyorsa tarih filtresi ekle
            bool tarihFiltresiAktif = sqlSorgu != null && sqlSorgu.IndexOf("Tarih", StringComparison.OrdinalIgnoreCase) >= 0;
            
            // Same case-insensitive test as in UserControl_Loaded. The editors are visible exactly
            // when this is true, so their values are only read for reports that show them.
            if (tarihFiltresiAktif)
            {
                // Rapor SQL'inde Tarih kelimesi varsa, tarih değerlerini oku
                var baslangic = date_baslangic.EditValue as DateTime?;
                // An empty editor, or one holding something other than a DateTime, gives null
                // here. That side is then left out of both the SQL and the parameters.
                var bitis = date_bitis.EditValue as DateTime?;
                
                // Tarih filtrelerini SQL Injection'a karşı güvenli parametriyle ekle
                if (baslangic.HasValue || bitis.HasValue)
                {
                    // The condition names only the parameters for bounds that are present, which
                    // matches the dictionary entries added just below. Example: with only a start
                    // date, only @BaslangicTarihi is referenced and added.
                    sqlSorgu = TarihFiltresiEkle(sqlSorgu, baslangic, bitis);
                    
                    // Parametreleri ekle
                    if (baslangic.HasValue)
                    {
                        // The start value keeps whatever time it carries. The default set on load
                        // is midnight, so the whole start day is included.
                        parametreler.Add("@BaslangicTarihi", baslangic.Value);
                    }
                    
                    if (bitis.HasValue)
                    {
                        // Any chosen end date is moved to 23:59:59 of its day, as in getirPivot,
                        // so the whole end day is included.
                        DateTime bitisTarihi = bitis.Value.Date.AddHours(23).AddMinutes(59).AddSeconds(59);
                        
                        parametreler.Add("@BitisTarihi", bitisTarihi);
                    }
                }
            }

            // Opened before the background query and closed after the columns and the saved layout
            // are in place.
            Genel.LoadingPanelOpen();

            // The query runs on a thread-pool thread so the UI stays responsive. ToList forces the
            // lazy iterator to finish there, before the rows reach the grid on the UI thread.
            await Task.Factory.StartNew(() =>
            {
                liste = DynamicListFromSql(sqlSorgu, parametreler).ToList();
            });

            // Columns are built only when rows exist. An empty first result leaves the flag false,
            // so the next non-empty run still creates them.
            if (!_columnsInitialized && liste.Count > 0)
            {
                // Removes any columns that were already present, so the grid holds exactly the
                // query's columns.
                grid.Columns.Clear();

                // Every row from DynamicListFromSql is an ExpandoObject dictionary, so this cast
                // succeeds. Its key order follows the reader's column order, which sets the
                // initial column order.
                IDictionary<string, object> expandoDict = liste.FirstOrDefault() as IDictionary<string, object>;

                if (expandoDict != null)
                {
                    foreach (var property in expandoDict)
                    {
                        // Logs each column name together with the first row's value, for console
                        // diagnostics only.
                        Console.WriteLine($"Property Name: {property.Key}, Value: {property.Value}");
                        // FieldName matches the dictionary key, so the grid reads each cell from
                        // that key of the row.
                        GridColumn col1 = new GridColumn()
                        {
                            FieldName = property.Key,
                            Header = property.Key
                        };
                        grid.Columns.Add(col1);
                    }
                    // Set only inside the cast check, so a list whose first item is not a
                    // dictionary does not mark the columns as built.
                    _columnsInitialized = true;
                }
            }

            // Grid layout'ı varsa yükle
            await LoadGridLayoutAsync();

            // The panel closes before the rows are bound, so binding a large list happens after
            // the panel is gone.
            Genel.LoadingPanelClose();

            // Bound after the columns exist and the saved layout has been applied to them.
            grid.ItemsSource = liste;
            grid.RefreshData();
        }
        /// <summary>
        /// Runs the report for the pivot view. Any saved pivot layout is read before the query, so
        /// at that point the fields come from the previous result in liste. All fields are then
        /// cleared and rebuilt from the new first row, and the saved layout is applied to them.
        /// </summary>
        public async void getirPivot()
        {
            // Marker in the console log; the matching end marker is written when loading finishes.
            Console.WriteLine("=== PIVOT GRID YÜKLENİYOR ===");
            ObroBex.Wpf.Classes.Genel.LoadingPanelOpen();

            // Pivot grid yerleşimi varsa yükle
            string layoutFilePath = _rapor.ID.ToString() + "pivot.xml";
            // This first load runs against whatever fields and data source the pivot already has.
            // When it has none, LoadPivotLayoutAsync builds fields from the previous contents of
            // liste.
            if (File.Exists(layoutFilePath))
            {
                Console.WriteLine("Layout yükleniyor...");
                // Önce layout'u yükle, sonra verileri
                await LoadPivotLayoutAsync();
            }
            else
            {
                Console.WriteLine("Layout dosyası bulunamadı, varsayılan düzen kullanılacak");
            }

            // Same date handling as in getir, so both views filter the same report identically.
            string sqlSorgu = _rapor.RAPOR;
            Dictionary<string, object> parametreler = new Dictionary<string, object>();

            // SQL'de "Tarih" kelimesi geçiyorsa tarih filtresi ekle
            bool tarihFiltresiAktif = sqlSorgu != null && sqlSorgu.IndexOf("Tarih", StringComparison.OrdinalIgnoreCase) >= 0;
            
            if (tarihFiltresiAktif)
            {
                // Rapor SQL'inde Tarih kelimesi varsa, tarih değerlerini oku
                var baslangic = date_baslangic.EditValue as DateTime?;
                // Read again from the editors, so changing the dates and pressing the list button
                // refilters the pivot.
                var bitis = date_bitis.EditValue as DateTime?;
                
                // Tarih filtrelerini SQL Injection'a karşı güvenli parametriyle ekle
                if (baslangic.HasValue || bitis.HasValue)
                {
                    // The SQL is rebuilt from _rapor.RAPOR on every run, so filters from earlier
                    // runs never pile up.
                    sqlSorgu = TarihFiltresiEkle(sqlSorgu, baslangic, bitis);
                    
                    // Parametreleri ekle
                    if (baslangic.HasValue)
                    {
                        parametreler.Add("@BaslangicTarihi", baslangic.Value);
                    }
                    
                    if (bitis.HasValue)
                    {
                        // Any chosen end date is moved to 23:59:59 of its day, as in getir.
                        // Example: an end date of 10 March 14:30 becomes 10 March 23:59:59.
                        DateTime bitisTarihi = bitis.Value.Date.AddHours(23).AddMinutes(59).AddSeconds(59);
                        
                        parametreler.Add("@BitisTarihi", bitisTarihi);
                    }
                }
            }

            // Same worker-thread execution and materialisation as in getir.
            await Task.Factory.StartNew(() =>
            {
                liste = DynamicListFromSql(sqlSorgu, parametreler).ToList();
            });

            // Logs the row count of the new result.
            Console.WriteLine($"Veri yüklendi - Kayıt sayısı: {liste.Count}");

            // Clear existing data source and fields
            pivotGrid.DataSource = null;

            // Clear existing fields
            Console.WriteLine("Pivot Grid fields temizleniyor...");
            // Discards every field, including the areas the first layout load may have set. They
            // are rebuilt below and the layout is applied again.
            pivotGrid.Fields.Clear();

            // With no rows, the pivot is left with no fields and a null data source, and the
            // second layout load is skipped.
            if (liste.Count > 0)
            {
                // Create fields first
                IDictionary<string, object> expandoDict = liste.FirstOrDefault() as IDictionary<string, object>;
                if (expandoDict != null)
                {
                    Console.WriteLine($"Field'lar oluşturuluyor - Toplam field sayısı: {expandoDict.Count}");

                    foreach (var property in expandoDict)
                    {
                        // Each result column becomes one field. FieldName and Caption are both the
                        // column name, and the saved layout refers to fields by these names.
                        PivotGridField field = new PivotGridField()
                        {
                            FieldName = property.Key,
                            Caption = property.Key
                        };
                        pivotGrid.Fields.Add(field);

                        Console.WriteLine($"Field eklendi: {property.Key}");
                    }
                }

                // Set data source
                Console.WriteLine("Data source atanıyor...");
                // The data source is assigned only after the fields exist, so the pivot has fields
                // to bind the rows to.
                pivotGrid.DataSource = liste;

                // Wait a bit for the pivot grid to initialize
                Console.WriteLine("Pivot grid hazırlanıyor...");
                // Fixed 1.5-second pause before the layout refresh. Because it is awaited, the UI
                // thread stays free during the wait.
                await Task.Delay(1500);

                // Force update the pivot grid
                await Application.Current.Dispatcher.InvokeAsync(() =>
                {
                    // Forces a layout pass so the pivot's visual tree is measured and arranged
                    // before the saved layout is restored onto it.
                    pivotGrid.UpdateLayout();
                });

                // This second load finds a non-null data source and fields, so
                // LoadPivotLayoutAsync takes the branch that restores the saved areas.
                if (File.Exists(layoutFilePath))
                {
                    await LoadPivotLayoutAsync();
                }
            }

            Console.WriteLine("=== PIVOT GRID YÜKLEME TAMAMLANDI ===");

            // Closed only when the method reaches its end.
            ObroBex.Wpf.Classes.Genel.LoadingPanelClose();
        }

        /// <summary>
        /// XML dosyasındaki field area satırlarını okur ve konsola yazar
        /// </summary>
        private async Task LoadFieldAreasFromXml(string filePath)
        {
            // Reads the whole file and prints each line that contains both "FieldName" and "Area".
            // The grid itself is not changed. The method has no awaits, so it runs synchronously
            // when called.
            try
            {
                string content = File.ReadAllText(filePath);
                Console.WriteLine("XML'den field area bilgileri okunuyor...");

                // FieldName ve Area içeren satırları bul
                var lines = content.Split('\n');
                foreach (var line in lines)
                {
                    if (line.Contains("FieldName") && line.Contains("Area"))
                    {
                        Console.WriteLine($"XML satırı: {line}");
                    }
                }

                Console.WriteLine("Field area bilgileri XML'den okundu");
            }
            catch (Exception ex)
            {
                Console.WriteLine($"XML'den field area okuma hatası: {ex.Message}");
                // Rethrows with the original stack, so the caller's catch block decides what
                // happens next.
                throw;
            }
        }

        /// <summary>
        /// Returns the SQL with a date condition added, using the parameter names that getir and
        /// getirPivot put into their dictionaries. The column is DATE_ when the SQL contains
        /// "DATE_"; otherwise it is the word in front of "Tarih". The condition goes inside the
        /// WHERE clause if there is one; otherwise a WHERE is added before the earliest GROUP BY,
        /// HAVING or ORDER BY, or at the end.
        /// </summary>
        private string TarihFiltresiEkle(string sqlSorgu, DateTime? baslangic, DateTime? bitis)
        {
            // Null, empty or whitespace SQL comes back unchanged.
            if (string.IsNullOrWhiteSpace(sqlSorgu))
                return sqlSorgu;

            // Keyword positions are found in this upper-cased copy and used as indexes into the
            // original string. That relies on upper-casing keeping the text the same length.
            string sqlUpper = sqlSorgu.ToUpper();
            
            // Tarih kolonunu belirle; bulunamazsa generic DATE_ kullan
            string tarihKolonu = "DATE_"; // Default olarak generic DATE_ kullan
            
            // Eğer SQL'de DATE_ yoksa, TARIH kelimesinden önceki kelimeyi kolon olarak al
            if (!sqlUpper.Contains("DATE_"))
            {
                // Captures the word followed by whitespace and "Tarih", matched
                // case-insensitively. Example: "SELECT KAYIT_ZAMANI Tarih FROM T" gives the column
                // KAYIT_ZAMANI.
                var fromMatch = System.Text.RegularExpressions.Regex.Match(sqlSorgu, @"\b(\w+)\s+TARIH", System.Text.RegularExpressions.RegexOptions.IgnoreCase);
                if (fromMatch.Success)
                {
                    tarihKolonu = fromMatch.Groups[1].Value;
                }
                else
                {
                    // Yine de bulunamazsa generic DATE_ kullan
                    tarihKolonu = "DATE_";
                }
            }
            
            string filtre = "";

            // Both bounds give an inclusive range; a single bound gives a one-sided comparison
            // against only its own parameter.
            if (baslangic.HasValue && bitis.HasValue)
            {
                filtre = tarihKolonu + " >= @BaslangicTarihi AND " + tarihKolonu + " <= @BitisTarihi";
            }
            else if (baslangic.HasValue)
            {
                filtre = tarihKolonu + " >= @BaslangicTarihi";
            }
            else if (bitis.HasValue)
            {
                filtre = tarihKolonu + " <= @BitisTarihi";
            }

            // Empty only when neither date is present. The callers already check for that, so this
            // matters only for other callers.
            if (string.IsNullOrWhiteSpace(filtre))
                return sqlSorgu;

            // SQL Injection'a karşı güvenli tarih filtresi ekleme:
            // Orijinal SQL'de WHERE, GROUP BY, ORDER BY, HAVING pozisyonlarını bul
            var whereMatch = System.Text.RegularExpressions.Regex.Match(sqlUpper, @"\bWHERE\b", System.Text.RegularExpressions.RegexOptions.IgnoreCase);
            // Each search returns only the first occurrence of its keyword in the text, and -1
            // when the keyword is absent.
            int whereIndex = whereMatch.Success ? whereMatch.Index : -1;
            
            var groupByMatch = System.Text.RegularExpressions.Regex.Match(sqlUpper, @"\bGROUP\s+BY\b", System.Text.RegularExpressions.RegexOptions.IgnoreCase);
            int groupByIndex = groupByMatch.Success ? groupByMatch.Index : -1;
            
            var orderByMatch = System.Text.RegularExpressions.Regex.Match(sqlUpper, @"\bORDER\s+BY\b", System.Text.RegularExpressions.RegexOptions.IgnoreCase);
            int orderByIndex = orderByMatch.Success ? orderByMatch.Index : -1;
            
            var havingMatch = System.Text.RegularExpressions.Regex.Match(sqlUpper, @"\bHAVING\b", System.Text.RegularExpressions.RegexOptions.IgnoreCase);
            int havingIndex = havingMatch.Success ? havingMatch.Index : -1;

            // WHERE varsa AND ile, yoksa WHERE ile; GROUP BY / ORDER BY / HAVING'in en öndekinden önce, hiçbiri yoksa SQL sonuna ekle
            if (whereIndex >= 0)
            {
                // WHERE'den sonra gelen en öndeki konumu bul
                int insertPosition = -1;
                
                // The filter goes before the earliest GROUP BY, HAVING or ORDER BY that follows
                // WHERE, so it stays inside the WHERE clause; the existing condition is wrapped in
                // parentheses. Example: "SELECT * FROM T WHERE A=1 ORDER BY B" with both bounds
                // becomes "SELECT * FROM T WHERE ( A=1 ) AND DATE_ >= @BaslangicTarihi AND DATE_ <=
                // @BitisTarihi ORDER BY B".
                if (groupByIndex >= 0 && groupByIndex > whereIndex)
                {
                    // GROUP BY is the starting candidate; ORDER BY and HAVING replace it only when
                    // they come earlier and still lie after WHERE.
                    insertPosition = groupByIndex;
                }
                if (orderByIndex >= 0 && orderByIndex > whereIndex && (insertPosition == -1 || orderByIndex < insertPosition))
                {
                    insertPosition = orderByIndex;
                }
                if (havingIndex >= 0 && havingIndex > whereIndex && (insertPosition == -1 || havingIndex < insertPosition))
                {
                    insertPosition = havingIndex;
                }
                
                // Example with a start date only: "SELECT * FROM T WHERE A=1 GROUP BY A" becomes
                // "SELECT * FROM T WHERE ( A=1 ) AND DATE_ >= @BaslangicTarihi GROUP BY A".
                if (insertPosition >= 0 && insertPosition > whereIndex)
                {
                    // The closing part is inserted before the opening parenthesis. Inserting at
                    // the later position first keeps whereIndex valid for the next step.
                    sqlSorgu = sqlSorgu.Insert(insertPosition, ") AND " + filtre + " ");
                }
                else
                {
                    // Son çare olarak SQL sonuna ekle
                    sqlSorgu = sqlSorgu.TrimEnd() + ") AND " + filtre;
                }
                // whereIndex + 5 is just past the five letters of WHERE, so the opening
                // parenthesis lands in front of the existing condition.
                sqlSorgu = sqlSorgu.Insert(whereIndex + 5, " (");
            }
            else
            {
                // WHERE yoksa en öndeki konuma WHERE ile ekle
                int insertPosition = -1;
                
                // Without a WHERE, the earliest of ORDER BY, GROUP BY and HAVING is chosen,
                // wherever it appears in the text.
                if (orderByIndex >= 0)
                    insertPosition = orderByIndex;
                if (groupByIndex >= 0 && (insertPosition == -1 || groupByIndex < insertPosition))
                    insertPosition = groupByIndex;
                if (havingIndex >= 0 && (insertPosition == -1 || havingIndex < insertPosition))
                    insertPosition = havingIndex;
                        
                // Eğer hiçbirinin mevcut pozisyonu yoksa SQL sonuna ekle
                if (insertPosition >= 0)
                {
                    // Example with a start date only: "SELECT A FROM T ORDER BY A" becomes "SELECT
                    // A FROM T  WHERE DATE_ >= @BaslangicTarihi ORDER BY A".
                    sqlSorgu = sqlSorgu.Insert(insertPosition, " WHERE " + filtre + " ");
                }
                else
                {
                    // Son çare olarak SQL sonuna ekle
                    sqlSorgu = sqlSorgu.TrimEnd() + " WHERE " + filtre;
                }
            }

            return sqlSorgu;
        }

        /// <summary>
        /// SQL sorgusunu parametrelerle çalıştırır ve her satırı dinamik nesne olarak döndürür
        /// </summary>
        public IEnumerable<object> DynamicListFromSql(string Sql, Dictionary<string, object> Params)
        {
            // Uses the database connection of the context returned by LogRepository. Only the
            // command is in a using block; the connection is opened here when it is not already
            // open.
            var ctx = new LogRepository().GetContext();
            // Because the method is an iterator, nothing below runs until enumeration starts. The
            // command and reader stay open until enumeration ends, which is why callers call
            // ToList on the worker thread.
            using (DbCommand cmd = ctx.Database.Connection.CreateCommand())
            {
                cmd.CommandText = Sql;
                // An already-open connection is reused as is.
                if (cmd.Connection.State != System.Data.ConnectionState.Open)
                {
                    cmd.Connection.Open();
                }

                // Parametreleri ekle
                foreach (var p in Params)
                {
                    // The dictionary keys, including the leading '@', become the parameter names
                    // the SQL refers to, and the values are passed without conversion.
                    var dbParameter = cmd.CreateParameter();
                    dbParameter.ParameterName = p.Key;
                    dbParameter.Value = p.Value;
                    
                    cmd.Parameters.Add(dbParameter);
                }

                using (DbDataReader dataReader = cmd.ExecuteReader())
                {
                    while (dataReader.Read())
                    {
                        // Row values come from the reader's indexer, so database NULLs arrive as
                        // DBNull.Value, not null. Two result columns with the same name make Add
                        // throw on the second one.
                        IDictionary<string, object> row = new ExpandoObject() as IDictionary<string, object>;
                        for (int fieldCount = 0; fieldCount < dataReader.FieldCount; fieldCount++)
                            row.Add(dataReader.GetName(fieldCount), dataReader[fieldCount]);
                        // Rows are yielded one at a time while the reader stays on the current
                        // record.
                        yield return row;
                    }
                }
            }
        }

        /// <summary>
        /// Exports whichever view is current, based on pivotAktif. The flat export goes through
        /// table and the pivot export through pivotGrid. After a successful save, the user can open
        /// the file.
        /// </summary>
        private void btn_excel_kaydet_my_Click(object sender, EventArgs e)
        {
            if (pivotAktif == 0)
            {
                SaveFileDialog saveDlg = new SaveFileDialog();
                saveDlg.DefaultExt = ".xlsx";
                saveDlg.Filter = "Excel documents (.xlsx)|*.xlsx";
                if (saveDlg.ShowDialog() == true)
                {
                    Genel.LoadingPanelOpen();
                    // The loading panel wraps only the flat export; the pivot branch below does
                    // not open it.
                    table.ExportToXlsx(saveDlg.FileName);
                    Genel.LoadingPanelClose();

                    var result = DXMessageBox.Show("Excel dosyası başarıyla oluşturuldu. Dosyayı açmak ister misiniz?","İşlem Tamamlandı", MessageBoxButton.YesNo, MessageBoxImage.Question);
                    if (result == MessageBoxResult.Yes)
                    {
                        string filePath = saveDlg.FileName;
                        // Starts the saved file by its path when the user answers Yes.
                        Process.Start(filePath);
                    }
                }
            }
            else
            {
                SaveFileDialog saveFileDialog = new SaveFileDialog();
                saveFileDialog.Filter = "Excel Dosyaları (*.xlsx)|*.xlsx|Tüm Dosyalar (*.*)|*.*";
                saveFileDialog.DefaultExt = "xlsx";
                saveFileDialog.Title = "Excel Dosyasını Kaydet";

                if (saveFileDialog.ShowDialog() == true)
                {
                    string path = saveFileDialog.FileName;

                    // RawDataMode false keeps the pivot's formatted layout in the workbook instead
                    // of exporting a plain table of values.
                    DevExpress.XtraPrinting.XlsxExportOptions xlsOptions = new DevExpress.XtraPrinting.XlsxExportOptions();
                    xlsOptions.ShowGridLines = true;
                    xlsOptions.RawDataMode = false;

                    pivotGrid.ExportToXlsx(path, xlsOptions);

                    var result = DXMessageBox.Show("Excel dosyası başarıyla oluşturuldu. Dosyayı açmak ister misiniz?", "İşlem Tamamlandı", MessageBoxButton.YesNo, MessageBoxImage.Question);
                    if (result == MessageBoxResult.Yes)
                    {
                        Process.Start(path);
                    }
                }
            }
        }

        /// <summary>
        /// getirPivot is async void and is not awaited, so the view switches and pivotAktif becomes
        /// 1 while the pivot query is still running.
        /// </summary>
        private void btnShowPivotGrid_Click(object sender, RoutedEventArgs e)
        {
            getirPivot();
            grid.Visibility = Visibility.Collapsed;
            pivotGrid.Visibility = Visibility.Visible;

            btnShowPivotGrid.Visibility = Visibility.Collapsed;
            btnShowGrid.Visibility = Visibility.Visible;
            pivotAktif = 1;
        }

        private void btnShowGrid_Click(object sender, RoutedEventArgs e)
        {
            // Set before getir runs, so export and save checks already treat the flat grid as
            // current. The columns built earlier are kept because _columnsInitialized is already
            // true.
            pivotAktif = 0;
            pivotGrid.Visibility = Visibility.Collapsed;
            grid.Visibility = Visibility.Visible;

            btnShowPivotGrid.Visibility = Visibility.Visible;
            btnShowGrid.Visibility = Visibility.Collapsed;

            // Reruns the flat query, so the grid reflects the current date editors.
            getir();
        }

        /// <summary>
        /// Applies the saved flat-grid layout, if one exists, on the UI thread. The "GridLayout" id
        /// must match the one used when saving. The path is relative, so it depends on the
        /// process's current directory.
        /// </summary>
        private async Task LoadGridLayoutAsync()
        {
            string filePath = _rapor.ID.ToString() + "rapor.xml";
            if (File.Exists(filePath))
            {
                string layoutData = await Task.Run(() => File.ReadAllText(filePath));

                await Application.Current.Dispatcher.InvokeAsync(() =>
                {
                    // Layout'u manuel olarak yükle
                    DXSerializer.Deserialize(grid, filePath, "GridLayout");
                });
            }
        }

        /// <summary>
        /// Writes the flat grid's current layout under the same "GridLayout" id that
        /// LoadGridLayoutAsync reads, replacing any earlier file.
        /// </summary>
        private async Task SaveGridLayoutAsync()
        {
            string filePath = _rapor.ID.ToString() + "rapor.xml";

            await Application.Current.Dispatcher.InvokeAsync(() =>
            {
                // Grid layout'ını kaydet
                DXSerializer.Serialize(grid, filePath, "GridLayout");
            });
        }

        /// <summary>
        /// async void handler; saving goes through the dispatcher like loading does.
        /// </summary>
        private async void MenuItem_Click(object sender, RoutedEventArgs e)
        {
            // Layout'u kaydet
            await SaveGridLayoutAsync();
        }

        /// <summary>
        /// Toggles the saved flat layout: an existing file is deleted, and when no file exists the
        /// current layout is written instead.
        /// </summary>
        private void MenuItem_Click_1(object sender, RoutedEventArgs e)
        {
            string filePath = _rapor.ID.ToString() + "rapor.xml";
            if (File.Exists(filePath))
            {
                // Layout dosyasını sil
                try
                {
                    File.Delete(filePath);
                }
                catch (Exception ex)
                {
                    // A failed delete is reported and the file stays in place.
                    MessageBox.Show("Dosya silinirken hata oluştu: " + ex.Message, "Hata", MessageBoxButton.OK, MessageBoxImage.Error);
                }
            }
            else
            {
                // Layout dosyası yoksa serialize et ve dosyaya kaydet
                DXSerializer.Serialize(grid, filePath, "GridLayout");
            }
        }

        /// <summary>
        /// Restores the saved pivot layout onto the current fields, creating fields from liste
        /// first when the pivot has none. A restore failure only logs the file's field lines. If
        /// even that read fails, the catch block below deletes the file and rebuilds the fields, so
        /// the next load starts from the default layout.
        /// </summary>
        private async Task LoadPivotLayoutAsync()
        {
            string filePath = _rapor.ID.ToString() + "pivot.xml";

            Console.WriteLine("=== PIVOT LAYOUT YÜKLEME BAŞLIYOR ===");
            Console.WriteLine($"Dosya: {filePath}");

            // Without a saved file, nothing about the pivot changes.
            if (File.Exists(filePath))
            {
                try
                {
                    var fileInfo = new FileInfo(filePath);
                    Console.WriteLine($"Layout dosyası bulundu - Boyut: {fileInfo.Length} bytes");

                    // XML içeriğini konsola yaz (debug için)
                    string content = File.ReadAllText(filePath);
                    Console.WriteLine("=== XML İÇERİĞİ ===");
                    Console.WriteLine(content);
                    Console.WriteLine("=== XML İÇERİĞİ SONU ===");

                    // Pivot grid veri kaynağı hazır değilse önce field'ları oluştur
                    if (pivotGrid.DataSource == null || pivotGrid.Fields.Count == 0)
                    {
                        Console.WriteLine("Pivot Grid hazır değil, field'lar oluşturuluyor...");

                        // CreatePivotFields does nothing when liste is empty. The readiness check
                        // below then fails, and the else branch tries once more.
                        CreatePivotFields();
                    }

                    // The lambda is async, and awaiting InvokeAsync waits only until the lambda's
                    // first unfinished await. Here every call inside finishes synchronously, so
                    // the lambda runs to its end before this await returns.
                    await Application.Current.Dispatcher.InvokeAsync(async () =>
                    {
                        try
                        {
                            Console.WriteLine("=== PIVOT GRID DURUMU ===");
                            Console.WriteLine($"DataSource: {pivotGrid.DataSource != null}, Fields Count: {pivotGrid.Fields.Count}");

                            // Restoring is attempted only when the pivot has both a data source
                            // and at least one field.
                            if (pivotGrid.DataSource != null && pivotGrid.Fields.Count > 0)
                            {
                                Console.WriteLine("=== LAYOUT YÜKLEME ÖNCESİ FIELD BİLGİLERİ ===");
                                foreach (var field in pivotGrid.Fields)
                                {
                                    Console.WriteLine($"Field: {field.FieldName} - Area: {field.Area} - AreaIndex: {field.AreaIndex} - Visible: {field.Visible}");
                                }

                                Console.WriteLine("Layout yükleniyor...");

                                // UI'ı güncelle
                                pivotGrid.UpdateLayout();

                                // Layout yükle
                                try
                                {
                                    // Applies the saved areas, order and visibility from the file.
                                    // RefreshData then recalculates the pivot with that
                                    // arrangement.
                                    pivotGrid.RestoreLayoutFromXml(filePath);
                                    pivotGrid.RefreshData();

                                    Console.WriteLine("Layout yüklendikten sonra field durumları:");
                                    foreach (var field in pivotGrid.Fields)
                                    {
                                        Console.WriteLine($"Field: {field.FieldName} - Area: {field.Area} - AreaIndex: {field.AreaIndex} - Visible: {field.Visible}");
                                    }

                                    Console.WriteLine("Layout başarıyla yüklendi!");
                                }
                                catch (Exception layoutEx)
                                {
                                    Console.WriteLine($"Layout yükleme hatası: {layoutEx.Message}");
                                    Console.WriteLine($"Hata detayı: {layoutEx.StackTrace}");

                                    Console.WriteLine("Hata durumunda field'lar manuel ayarlanıyor...");
                                    try
                                    {
                                        // Layout dosyasındaki field area bilgilerini oku
                                        await LoadFieldAreasFromXml(filePath);
                                    }
                                    catch (Exception manualEx)
                                    {
                                        Console.WriteLine($"Manuel field ayarlama hatası: {manualEx.Message}");
                                        // Reaches the catch block below, which deletes the layout
                                        // file and rebuilds the fields.
                                        throw layoutEx; // Orijinal hatayı fırlat
                                    }
                                }

                                Console.WriteLine("=== LAYOUT YÜKLEME SONRASI FIELD BİLGİLERİ ===");
                                Console.WriteLine($"Field sayısı: {pivotGrid.Fields.Count}");
                                foreach (var field in pivotGrid.Fields)
                                {
                                    Console.WriteLine($"Field: {field.FieldName} - Area: {field.Area} - AreaIndex: {field.AreaIndex} - Visible: {field.Visible}");
                                }
                            }
                            else
                            {
                                Console.WriteLine($"Pivot Grid hala hazır değil - DataSource: {pivotGrid.DataSource != null}, Fields Count: {pivotGrid.Fields.Count}");
                                // Field'ları manuel olarak oluştur
                                Console.WriteLine("Field'lar manuel oluşturuluyor...");
                                // The data is still not ready, so another attempt is made to build
                                // the fields from liste; no layout is restored on this path.
                                CreatePivotFields();
                            }
                        }
                        catch (Exception ex)
                        {
                            Console.WriteLine($"Layout yüklenirken hata: {ex.Message}");
                            Console.WriteLine($"Stack Trace: {ex.StackTrace}");

                            // Layout yükleme başarısız olursa dosyayı sil
                            try
                            {
                                // Removing the file means later loads use the default arrangement
                                // instead of failing again.
                                File.Delete(filePath);
                                Console.WriteLine("Hatalı pivot layout dosyası silindi: " + ex.Message);
                            }
                            catch (Exception deleteEx)
                            {
                                Console.WriteLine($"Layout dosyası silinemedi: {deleteEx.Message}");
                            }

                            // Hata durumunda field'ları manuel oluştur
                            Console.WriteLine("Field'lar manuel oluşturuluyor...");
                            // Returns the pivot to one field per column, with default areas.
                            CreatePivotFields();
                        }
                    });
                }
                catch (Exception ex)
                {
                    // Catches failures that happen before the dispatcher step, such as reading the
                    // file or building the fields.
                    Console.WriteLine($"Pivot layout yüklenirken genel hata: {ex.Message}");
                    // Hata durumunda field'ları oluştur
                    CreatePivotFields();
                }
            }
            else
            {
                Console.WriteLine("Layout dosyası bulunamadı");
            }

            Console.WriteLine("=== PIVOT LAYOUT YÜKLEME TAMAMLANDI ===");
        }

        /// <summary>
        /// Rebuilds the pivot fields from the keys of the first row in liste, then rebinds and
        /// refreshes. With an empty liste, or a first item that is not a dictionary, nothing
        /// changes.
        /// </summary>
        private void CreatePivotFields()
        {
            if (liste.Count > 0)
            {
                IDictionary<string, object> expandoDict = liste.FirstOrDefault() as IDictionary<string, object>;
                if (expandoDict != null)
                {
                    Console.WriteLine($"Field'lar manuel oluşturuluyor - Toplam field sayısı: {expandoDict.Count}");

                    // Önce tüm field'ları temizle
                    pivotGrid.Fields.Clear();

                    // Field'ları oluştur
                    foreach (var property in expandoDict)
                    {
                        PivotGridField field = new PivotGridField()
                        {
                            FieldName = property.Key,
                            Caption = property.Key
                        };
                        pivotGrid.Fields.Add(field);
                        Console.WriteLine($"Field eklendi: {property.Key}");
                    }

                    // Data source'u yeniden ata
                    pivotGrid.DataSource = liste;

                    // Pivot grid'i yenile
                    pivotGrid.RefreshData();

                    Console.WriteLine($"Field'lar oluşturuldu - Toplam: {pivotGrid.Fields.Count}");
                }
            }
        }

        /// <summary>
        /// Writes the current pivot arrangement to the report's pivot file, but only when the pivot
        /// has a data source and fields; otherwise it only warns. Errors inside the dispatcher call
        /// are shown there, so the outer catch handles only failures of the call itself.
        /// </summary>
        private async Task SavePivotLayoutAsync()
        {
            string filePath = _rapor.ID.ToString() + "pivot.xml";

            try
            {
                await Application.Current.Dispatcher.InvokeAsync(() =>
                {
                    try
                    {
                        // Pivot grid hazır mı kontrol et
                        if (pivotGrid.DataSource != null && pivotGrid.Fields.Count > 0)
                        {
                            Console.WriteLine("=== PIVOT GRID KAYDETME BAŞLIYOR ===");
                            Console.WriteLine($"DataSource: {pivotGrid.DataSource != null}, Fields Count: {pivotGrid.Fields.Count}");
                            Console.WriteLine($"Kayıt dosyası: {filePath}");

                            // Field durumlarını detaylı logla
                            Console.WriteLine("=== FIELD BİLGİLERİ ===");
                            foreach (var field in pivotGrid.Fields)
                            {
                                Console.WriteLine($"Field: {field.FieldName} - Area: {field.Area} - AreaIndex: {field.AreaIndex} - Visible: {field.Visible}");
                            }

                            // Field area'larını kategorize et
                            Console.WriteLine("=== FIELD AREA GRUPLARI ===");
                            // These four groups are used only for the console summary; saving
                            // below writes the whole layout regardless.
                            var rowFields = pivotGrid.Fields.Where(f => f.Area == FieldArea.RowArea).ToList();
                            var columnFields = pivotGrid.Fields.Where(f => f.Area == FieldArea.ColumnArea).ToList();
                            var dataFields = pivotGrid.Fields.Where(f => f.Area == FieldArea.DataArea).ToList();
                            var filterFields = pivotGrid.Fields.Where(f => f.Area == FieldArea.FilterArea).ToList();

                            Console.WriteLine($"Row Fields ({rowFields.Count}): {string.Join(", ", rowFields.Select(f => f.FieldName))}");
                            Console.WriteLine($"Column Fields ({columnFields.Count}): {string.Join(", ", columnFields.Select(f => f.FieldName))}");
                            Console.WriteLine($"Data Fields ({dataFields.Count}): {string.Join(", ", dataFields.Select(f => f.FieldName))}");
                            Console.WriteLine($"Filter Fields ({filterFields.Count}): {string.Join(", ", filterFields.Select(f => f.FieldName))}");

                            // Layout'u kaydet
                            Console.WriteLine("Layout kaydediliyor...");
                            // Overwrites any earlier pivot layout for this report.
                            pivotGrid.SaveLayoutToXml(filePath);

                            // Dosya oluşturulduğunu doğrula
                            if (File.Exists(filePath))
                            {
                                var fileInfo = new FileInfo(filePath);
                                Console.WriteLine($"Dosya başarıyla oluşturuldu - Boyut: {fileInfo.Length} bytes");

                                // XML içeriğini de logla (debug için)
                                string content = File.ReadAllText(filePath);
                                Console.WriteLine("=== XML İÇERİĞİ ===");
                                Console.WriteLine(content);
                                Console.WriteLine("=== XML İÇERİĞİ SONU ===");
                            }
                            else
                            {
                                Console.WriteLine("HATA: Dosya oluşturulamadı!");
                            }

                            Console.WriteLine("=== PIVOT GRID KAYDETME TAMAMLANDI ===");

                            // Shown from inside the dispatcher call, so it appears on the UI
                            // thread.
                            MessageBox.Show("Pivot Grid yerleşimi başarıyla kaydedildi.", "Bilgi", MessageBoxButton.OK, MessageBoxImage.Information);
                        }
                        else
                        {
                            Console.WriteLine($"Pivot Grid hazır değil - DataSource: {pivotGrid.DataSource != null}, Fields Count: {pivotGrid.Fields.Count}");
                            MessageBox.Show("Kaydedilecek yerleşim bulunamadı. Pivot Grid'i açık olduğundan emin olun.", "Uyarı", MessageBoxButton.OK, MessageBoxImage.Warning);
                        }
                    }
                    catch (Exception ex)
                    {
                        Console.WriteLine($"Layout kaydedilirken hata: {ex.Message}");
                        Console.WriteLine($"Stack Trace: {ex.StackTrace}");
                        MessageBox.Show("Layout kaydedilirken hata oluştu: " + ex.Message, "Hata", MessageBoxButton.OK, MessageBoxImage.Error);
                    }
                });
            }
            catch (Exception ex)
            {
                Console.WriteLine($"Layout kaydetme işleminde genel hata: {ex.Message}");
                MessageBox.Show("Layout kaydetme işleminde genel hata: " + ex.Message, "Hata", MessageBoxButton.OK, MessageBoxImage.Error);
            }
        }

        /// <summary>
        /// Saving is refused while the flat grid is current, because then the pivot may not hold
        /// the current report's fields.
        /// </summary>
        private async void MenuItem_PivotSave_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                // Pivot grid'in aktif olduğundan emin ol
                if (pivotAktif == 0)
                {
                    MessageBox.Show("Önce Pivot Grid görünümüne geçin.", "Uyarı", MessageBoxButton.OK, MessageBoxImage.Warning);
                    return;
                }

                await SavePivotLayoutAsync();
            }
            catch (Exception ex)
            {
                MessageBox.Show("Pivot Grid yerleşimi kaydedilirken hata oluştu: " + ex.Message, "Hata", MessageBoxButton.OK, MessageBoxImage.Error);
            }
        }

        private void MenuItem_PivotDelete_Click(object sender, RoutedEventArgs e)
        {
            // Asks for confirmation before deleting anything.
            MessageBoxResult result = MessageBox.Show("Pivot Grid yerleşimi silinsin mi?", "Onay", MessageBoxButton.YesNo, MessageBoxImage.Question);
            if (result == MessageBoxResult.Yes)
            {
                string filePath = _rapor.ID.ToString() + "pivot.xml";
                if (File.Exists(filePath))
                {
                    try
                    {
                        File.Delete(filePath);
                        MessageBox.Show("Pivot Grid yerleşimi başarıyla silindi.", "Bilgi", MessageBoxButton.OK, MessageBoxImage.Information);

                        // Eğer pivot grid şu anda açıksa, yeniden yükle
                        if (pivotAktif == 1)
                        {
                            getirPivot();
                        }
                    }
                    catch (Exception ex)
                    {
                        MessageBox.Show("Pivot Grid yerleşimi silinirken hata oluştu: " + ex.Message, "Hata", MessageBoxButton.OK, MessageBoxImage.Error);
                    }
                }
                else
                {
                    // Pressing delete with no saved file only produces this warning.
                    MessageBox.Show("Silinecek pivot grid yerleşimi bulunamadı.", "Uyarı", MessageBoxButton.OK, MessageBoxImage.Warning);
                }
            }
        }

        /// <summary>
        /// Reruns the query for whichever view is current, applying the current date editors.
        /// </summary>
        private void btn_listele_my_Click(object sender, RoutedEventArgs e)
        {
            if (pivotAktif == 0)
            {
                getir();
            }
            else
            {
                getirPivot();
            }
        }
    }
}
