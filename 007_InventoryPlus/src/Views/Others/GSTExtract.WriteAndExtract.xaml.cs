/*
 * Writes GST report sections either as CSV files or as sheets of a shared DevExpress workbook,
 * then opens the output folder in Explorer. WriteByFormat picks the route from the CSV radio
 * button, and FillSheet writes styled rows into a new worksheet. The Spreadsheet and filePath
 * fields are shared state: Extract prepares the workbook before any section runs, and SaveWorkbook
 * writes it as xlsx and then disposes it. Saving must therefore come after every section has been
 * filled.
 */
namespace InventoryPlus.Views.Others
{
    using System;
    using System.Collections.Generic;
    using System.IO;
    using System.Linq;
    using System.Windows;
    using DevExpress.Spreadsheet;

    public partial class GSTExtract : DevExpress.Xpf.Core.ThemedWindow
    {
        /// <summary>
        /// Maps each item to one row, starting at zero-based row index 1. Cells get thin black
        /// borders, vertical centring, and alignment chosen by value type. Returns false if no
        /// sheet is created or if writing fails.
        /// </summary>
        private bool FillSheet(string sheetName, string[] headers, IEnumerable<object> result, Func<object, object[]> dataMapper, int[] textColumnIndexes = null)
        {
            try
            {
                Worksheet worksheet = CreateSheetWithHeaders(sheetName, headers, textColumnIndexes);

                if (worksheet == null) return false;

                int currentRow = 1;

                foreach (var item in result)
                {
                    object[] rowData = dataMapper(item);

                    // Values beyond the header count are dropped: 5 mapped values with 4 headers
                    // write only 4 cells. A shorter row leaves its trailing cells empty.
                    for (int i = 0; i < rowData.Length && i < headers.Length; i++)
                    {
                        Cell cell = worksheet.Cells[currentRow, i];

                        cell.Borders.SetAllBorders(System.Drawing.Color.Black, BorderLineStyle.Thin);

                        // Listed indexes get the "0.00" format, so 12.5 displays as 12.50.
                        if (textColumnIndexes != null && textColumnIndexes.Contains(i))
                        {
                            cell.NumberFormat = "0.00";
                        }

                        cell.Alignment.Vertical = SpreadsheetVerticalAlignment.Center;

                        cell.SetValue(rowData[i]);

                        // Only these four types are right-aligned. Any other value, including
                        // long, string or null, is left-aligned.
                        if (rowData[i] is decimal || rowData[i] is double || rowData[i] is float || rowData[i] is int)
                        {
                            cell.Alignment.Horizontal = SpreadsheetHorizontalAlignment.Right;
                        }
                        else
                        {
                            cell.Alignment.Horizontal = SpreadsheetHorizontalAlignment.Left;
                        }
                    }

                    currentRow++;
                }

                // Runs for every header column even when no data rows were written, so empty
                // sheets still get the minimum width.
                for (int columnIndex = 0; columnIndex < headers.Length; columnIndex++)
                {
                    worksheet.Columns[columnIndex].AutoFit();

                    // Column width here is measured in characters, so 36 enforces a minimum of 36
                    // characters after AutoFit.
                    if (worksheet.Columns[columnIndex].WidthInCharacters < 36)
                    {
                        worksheet.Columns[columnIndex].WidthInCharacters = 36;
                    }
                }

                return true;
            }
            catch (Exception ex)
            {
                // The sheet may already be partly filled when this error is reported.
                System.Windows.MessageBox.Show($"Error writing data to the worksheet '{sheetName}': {ex.ToString()}", "Error", MessageBoxButton.OK, MessageBoxImage.Error);
                return false;
            }
        }

        private bool WriteByFormat(string sheetName, string[] headers, IEnumerable<object> result, Func<object, object[]> dataMapper, int[] textColumnIndexes = null)
        {
            // IsChecked is nullable, so an unset (null) button counts as workbook output.
            if (rdoCSV.IsChecked == true)
            {
                return WriteReportCSV(sheetName, headers, result, dataMapper, textColumnIndexes);
            }
            else
            {
                return FillSheet(sheetName, headers, result, dataMapper, textColumnIndexes);
            }
        }

        /// <summary>
        /// Clearing the field makes a repeated call do nothing.
        /// </summary>
        private void DisposeSpreadsheet()
        {
            if (Spreadsheet != null)
            {
                Spreadsheet.Dispose();
                Spreadsheet = null;
            }
        }

        /// <summary>
        /// Saves only when both a workbook and a path exist. The finally block disposes the
        /// workbook on every path, including the early return.
        /// </summary>
        private void SaveWorkbook(){
            try
            {
                if (Spreadsheet != null && !string.IsNullOrEmpty(filePath))
                {
                    Spreadsheet.SaveDocument(filePath, DevExpress.Spreadsheet.DocumentFormat.Xlsx);
                }
                else
                {
                    return;
                }
            }
            catch (Exception ex)
            {
                System.Windows.MessageBox.Show("Error opening CSV file in Excel: " + ex.ToString(), "Error", MessageBoxButton.OK, MessageBoxImage.Error);
            }
            finally
            {
                DisposeSpreadsheet();
            }
            return;
        }

        private void Extract()
        {
            // A blank or whitespace-only location ends the export before any folder or workbook
            // work.
            if (string.IsNullOrWhiteSpace(txtLocation.Text)) return;

            if (!Directory.Exists(txtLocation.Text)) Directory.CreateDirectory(txtLocation.Text);

            UiHelper.BeginBusyCheck();

            bool? radiotype = rdoCSV.IsChecked;

            bool isCsv = radiotype == true;

            // The workbook is set up only for xlsx output; if setup fails, nothing is exported.
            if (!isCsv && !TryInitializeExport())
            {
                return;
            }

            try
            {
                // Sections run in this fixed order, each only when its box is checked. A null
                // check state is skipped.
                radiotype = chkb2b.IsChecked;
                if (radiotype == true)
                    ExportB2burSection();

                radiotype = chkb2cl.IsChecked;
                if (radiotype == true)
                    ExportB2clSection();

                radiotype = chkb2cs.IsChecked;
                if (radiotype == true)
                    ExportB2csSection();

                radiotype = chkhsn.IsChecked;
                if (radiotype == true)
                    ExportHsnSection();

                radiotype = chkhsnB2B.IsChecked;
                if (radiotype == true)
                    PrepareGstReport();

                radiotype = chkhsnB2C.IsChecked;
                if (radiotype == true)
                    ExportHsnB2cSection();

                radiotype = chkExemp.IsChecked;
                if (radiotype == true)
                    ExportExemptSection();

                radiotype = chkCDNR.IsChecked;
                if (radiotype == true)
                    ExportCdnrSection();

                radiotype = chkCDNUR.IsChecked;
                if (radiotype == true)
                    ExportGstExtract3();

                // Saving happens once, after all sections have written their sheets, and releases
                // the workbook.
                if (!isCsv)
                    SaveWorkbook();

                // Shell-executes Explorer with the location as its argument, so the output folder
                // opens.
                System.Diagnostics.ProcessStartInfo startinfo = new System.Diagnostics.ProcessStartInfo();
                startinfo.Arguments = txtLocation.Text;
                startinfo.UseShellExecute = true;
                startinfo.FileName = "explorer.exe";

                System.Diagnostics.Process.Start(startinfo);
            }
            catch (Exception ex)
            {
                // Any section failure stops the remaining sections. The workbook is disposed
                // without saving, and the folder is not opened.
                System.Windows.MessageBox.Show($"Error extracting data from the table: {ex.ToString()}", "Error", MessageBoxButton.OK, MessageBoxImage.Error);

                DisposeSpreadsheet();
            }
        }

    }
}
