/*
 * Reads the first worksheet of a spreadsheet file into a DataTable and expands it into one
 * UploadDataContract per cell, using a file template's field layout fetched through
 * RepositoryServiceRouter. Callers first read the file with GetUploadRecordsFromExcel, then pass
 * the table and a template id to PopulateDataIntoEntities. The shared instance holds no data of
 * its own.
 */
using InventoryPlus.Library;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Windows;
using Business.Data;
using DevExpress.Xpf.Spreadsheet;
using DevExpress.Spreadsheet;
using System.Data.Common;



namespace InventoryPlus.Library
{
    public partial class FileUploadUtil
    {
        private static FileUploadUtil _instance;

        private FileUploadUtil()
        {
        }

        public static FileUploadUtil Instance
        {
            get
            {
                // The instance is created on first access and reused after that.
                if (_instance == null)
                {
                    _instance = new FileUploadUtil();
                }

                return _instance;
            }
        }

        private static NLog.Logger logger = NLog.LogManager.GetCurrentClassLogger();

        public DataTable GetUploadRecordsFromExcel(string filePath)
        {
            DataTable tempRecords = null;
            Worksheet worksheet;
            SpreadsheetControl ss = new SpreadsheetControl();
            ss.LoadDocument(filePath);
            // Only the first sheet is read; any further sheets are ignored.
            worksheet = ss.Document.Worksheets[0];
            tempRecords = Utility.Instance.ImportWorksheet(worksheet);
            ss.Dispose();
            return tempRecords;
        }

        public List<UploadDataContract> PopulateDataIntoEntities(long templateId, DataTable data)
        {
            List<UploadDataContract> UploadData = new List<UploadDataContract>();
            List<FieldList> AvailableFields = RepositoryServiceRouter.Instance.GetFieldList("GetFieldList");
            // The details are sorted by FieldIndex so that the j-th table column pairs with the
            // j-th field in that order. The id is appended directly to the request name.
            List<FileTemplateDetails> FileDetails = RepositoryServiceRouter.Instance.GetFileTemplateDetails("GetFileTemplateDetailsById" + templateId).OrderBy(s => s.FieldIndex).ToList();
            // On a column count mismatch the user is warned and null is returned, so callers must
            // handle null.
            if (data.Columns.Count != FileDetails.Count())
            {
                MessageBox.Show(LocalResources.FileHaveDifferentDefaultColumn, InventoryLibraryConstants.ApplicationTitle, MessageBoxButton.OK, MessageBoxImage.Warning);
                return null;
            }
            foreach (var td in FileDetails)
            {
                // A field name missing from the available fields gets an empty
                // FileHeaderFieldName; with duplicate names, the first match wins.
                UploadData.Add(new UploadDataContract
                {
                    FieldName = td.FieldName,
                    FileHeaderName = td.FileHeaderName,
                    FileHeaderFieldName = AvailableFields.Where(s => s.FieldName == td.FieldName).Select(s => s.FileHeaderFieldName).DefaultIfEmpty("").FirstOrDefault(),
                    FieldIndex = td.FieldIndex,
                    IsRequired = td.IsRequired
                });
            }
            int i = 0;
            List<UploadDataContract> UploadRecords = new List<UploadDataContract>();
            foreach (DataRow row in data.Rows)
            {
                // RecordIndex starts at 1, so the first data row is record 1.
                i = i +1;     
                int j = 0;
                foreach (var n in UploadData)
                {
                    // Output is flat and row by row: 3 rows with 4 fields give 12 entries, all of
                    // row 1 first. An empty cell is DBNull, not null, so its Value becomes an
                    // empty string.
                    UploadRecords.Add(new UploadDataContract
                    {
                        FieldName = n.FieldName,
                        FileHeaderName = n.FileHeaderName,
                        FileHeaderFieldName = n.FileHeaderFieldName,
                        FieldIndex = n.FieldIndex,
                        IsRequired = n.IsRequired,
                        RecordIndex = i,
                        Value = row[j] != null ? Convert.ToString(row[j]) : null
                    });
                    // j is the table column position, not the template's FieldIndex value.
                    j = j +1;
                }
            }

            return UploadRecords;
        }

    }
}
