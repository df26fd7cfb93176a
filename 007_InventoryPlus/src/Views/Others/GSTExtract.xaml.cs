/*
 * Sets up a GST extract to an Excel workbook from a themed window. On load it fills the title, a
 * default Exports folder under the application base directory, the company state, and a from-date
 * on the first of the login month. The extract button calls Extract only when its content is
 * non-empty. TryInitializeExport builds the output path from branch and date range and creates a
 * fresh SpreadsheetControl, so it must run before CreateSheetWithHeaders, which adds styled header
 * sheets to that control's document. Closing calls DisposeSpreadsheet before the window closes.
 */
using DevExpress.Spreadsheet;
using DevExpress.Xpf.Core;
using DevExpress.Xpf.Spreadsheet;
using InventoryPlus.Library;
using InventoryPlus.ViewModel;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using NLog;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Timers;
using System.Windows;
using System.Windows.Controls;

namespace InventoryPlus.Views.Others
{
    /// <summary>
    /// Interaction logic for GSTExtract.xaml
    /// </summary>
    public partial class GSTExtract : ThemedWindow
    {
        #region Constants and Variables

       private  GeneralLedgerViewModel generalLedgerViewModel;
       SpreadsheetControl Spreadsheet;
        /// <summary>
        /// Full output path, set by TryInitializeExport from the chosen folder and the generated
        /// file name.
        /// </summary>
        string filePath;

        public List<string> StateList;
        public List<string> QCList;
        private bool isContentLoaded;

        public GeneralLedgerViewModel Vm
        {
            get { return generalLedgerViewModel; }
            set { generalLedgerViewModel = value; }
        }
        #endregion
        #region Constructor

        public GSTExtract()
        {
            InitializeComponent();
            Vm = ViewModelFactory.GetGeneralLedgerViewModel();
            this.DataContext = Vm;
            Loaded += OnLoaded;
        }

        #endregion
        #region Events

        private void OnLoaded(object sender, RoutedEventArgs e)
        {
            this.Title = "GST Extract " + Utility.Instance.GetTitleBarText(TitleBarComFunction.QCLocation);
            txtLocation.Text = AppDomain.CurrentDomain.BaseDirectory + "Exports";
            QCList =CreateUnitList();
            StateList = CreateStateList();

            // Day is forced to 1, so a login date on the 17th of a month gives the 1st of that
            // same month.
            txtFromDate.DateTime = new DateTime( Utility.Instance.LoginDate.Year, Utility.Instance.LoginDate.Month, 1);
            txtState.Text =Vm.CompanyDetails.State.ToString();
        }

        private void OnCloseClick(object sender, RoutedEventArgs e)
        {
            DisposeSpreadsheet();
            WindowManager.CloseActiveWindow(this);
        }

        private void OnExtractClick(object sender, RoutedEventArgs e)
        {

            // The sender is cast to Button and its Content checked, so Extract is skipped when the
            // button shows no content.
            if (Utility.Instance.IsEmptyString((sender as Button).Content) == false)
                Extract();


        }

        private void OnBrowseFolderClick(object sender, RoutedEventArgs e)
        {
            using (System.Windows.Forms.FolderBrowserDialog fbd = new System.Windows.Forms.FolderBrowserDialog())
            {
                fbd.Description = "Please select the output folder";

                // Starting the dialog at the current folder lets the user adjust it rather than
                // browse from scratch.
                if (txtLocation.Text != null && txtLocation.Text.Length > 0)
                    fbd.SelectedPath = txtLocation.Text;

                fbd.ShowNewFolderButton = true;

                // Only OK replaces the text; cancelling keeps the previous folder.
                if (fbd.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                    txtLocation.Text =fbd.SelectedPath;
            }
        }

        #endregion

        bool TryInitializeExport()
        {
            try
            {
                // Name joins branch, from-date and to-date, each date written as two-digit day,
                // abbreviated month and four-digit year, for example
                // GSTExtract_<branch>_<from>_<to>.xlsx.
                var exportFileName = "GSTExtract_" + Utility.Instance.CurrentBranch + "_" + txtFromDate.DateTime.ToString("ddMMMyyyy") + "_" + txtToDate.DateTime.ToString("ddMMMyyyy") + ".xlsx";

                filePath = Path.Combine(txtLocation.Text, exportFileName);

                // Each call replaces the shared Spreadsheet field with a new control and empty
                // document.
                Spreadsheet = new SpreadsheetControl();

                Spreadsheet.CreateNewDocument();
            }
            catch (Exception ex)
            {
                // Any failure is reported and false returned so the caller can stop before writing
                // sheets.
                MessageBox.Show("Error: " + ex.ToString(), "Exception", MessageBoxButton.OK, MessageBoxImage.Error);
                return false;
            }
            return true;
        }



        #region Excel Worksheet Operations

        /// <summary>
        /// Reuses the workbook's lone default Sheet1 when it is still empty, renaming it, so the
        /// export does not keep a blank first sheet; otherwise a new sheet is added. Row 0 receives
        /// bold, centred, bordered headers, and columns listed in textColumnIndexes get the "@"
        /// text format so their values are kept as typed. Each header column is auto-fitted, then
        /// widened to at least 150. On error it shows a message and returns null, so callers must
        /// check for null.
        /// </summary>
        Worksheet CreateSheetWithHeaders(string sheetName, string[] headers, int[] textColumnIndexes = null)
        {
            try
            {
                Worksheet worksheet;
                const int deletableSheetIndex = 0;
                const int minimumSheetCount = 1;

                var worksheets = Spreadsheet.Document.Worksheets;

                // All three checks must hold; a second sheet, a different name or existing data
                // sends control to Add.
                if (worksheets.Count == minimumSheetCount && worksheets[deletableSheetIndex].Name == "Sheet1" && IsSheetEmpty(worksheets[deletableSheetIndex]))
                {
                    worksheet = worksheets[deletableSheetIndex];
                    worksheet.Name = sheetName;
                }
                else
                {
                    worksheet = Spreadsheet.Document.Worksheets.Add(sheetName);
                }

                // Header Setup
                for (int i = 0; i < headers.Length; i++)
                {
                    var cell = worksheet.Cells[0, i];
                    cell.Value = headers[i];
                    cell.Fill.BackgroundColor = System.Drawing.Color.FromArgb(106, 163, 214);
                    cell.Alignment.Horizontal = SpreadsheetHorizontalAlignment.Center;
                    cell.Alignment.Vertical = SpreadsheetVerticalAlignment.Center;

                    cell.Font.Bold = true;
                    cell.Font.Name = "Calibri";
                    cell.Font.Size = 11;

                    // Set borders
                    cell.Borders.SetOutsideBorders(System.Drawing.Color.Black, BorderLineStyle.Thin);

                    // Sets as Text
                    if (textColumnIndexes != null && textColumnIndexes.Contains(i))
                    {
                        worksheet.Columns[i].NumberFormat = "@";
                    }
                }

                for (int col = 0; col < headers.Length; col++)
                {
                    worksheet.Columns[col].AutoFit();

                    if(worksheet.Columns[col].Width<150)
                    {
                        worksheet.Columns[col].Width = 150;
                    }
                }
                return worksheet;
            }
            catch (Exception ex)
            {
                MessageBox.Show($"Error while Created Sheet '{sheetName}': ' {ex.ToString()}", "Exception", MessageBoxButton.OK, MessageBoxImage.Error);
                return null;
            }
        }

        /// <summary>
        /// Treats a missing used range or one spanning a single row as empty, so a sheet with
        /// content only in row 1 also counts as empty; any exception is also treated as empty.
        /// </summary>
        bool IsSheetEmpty(Worksheet worksheet)
        {
            try
            {
                CellRange range = worksheet.GetUsedRange();

                return range == null || range.RowCount == 1;
            }
            catch
            {
                return true;
            }
        }

        #endregion
    }
}
