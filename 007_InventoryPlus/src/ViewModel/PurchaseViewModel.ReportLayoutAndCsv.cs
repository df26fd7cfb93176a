/*
 * Loads the purchase bill print layout and turns a CSV file into purchase invoices.
 * BuildReportLayout opens the layout stream off the UI thread, creates the report for the current
 * bill format, loads the layout into reportDocument, and logs any failure instead of throwing.
 * ImportTransactionsFromCsv reads every row into UploadDataContract records and passes them, with
 * PlacesOfSupply and the chosen template id, to the purchase engine on a worker thread.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using DevExpress.Xpf.Grid;
using DevExpress.Mvvm;
using InventoryPlus.Library;
using Business.Data;
using NLog;
using System.Threading.Tasks;
using System.Data.SqlClient;
using DevExpress.Xpf.Core;
using System.Windows;
using DevExpress.Export;
using DevExpress.XtraPrinting;
using DevExpress.Data.Filtering;
using DevExpress.Xpf.Ribbon;
using System.IO;
using System.Windows.Threading;
using System.Net.Http;
using Newtonsoft.Json;
using DevExpress.Xpf.WindowsUI.Navigation;
using DevExpress.Utils;
using CsvHelper;
using CsvHelper.Configuration;

namespace InventoryPlus.ViewModel
{
    public partial class PurchaseViewModel : BindableBase
    {
        private async Task BuildReportLayout()
        {
            try
            {
                // A format of zero is treated as unset and replaced by format 1 before the layout
                // is opened.
                if (PurchaseBill_Format == 0) PurchaseBill_Format = 1;


                // The stream is disposed once this block ends, so LoadLayout must read it fully
                // inside the block.
                using (Stream layoutStream = await Task.Run(() => OpenPurchaseBillFormat()))
                {
                    reportDocument = Utility.Instance.CreateReportForPrint(PurchaseBill_Format);
                    reportDocument.LoadLayout(layoutStream);
                }
            }
            catch (Exception ex)
            {
                logger.Error(ex); 
            }
        }

        #region CSVImport
        private async Task<List<Purchase_invoice>> ImportTransactionsFromCsv(string filePath, long selectedTemplateId)
        {
            List<UploadDataContract> records;
            // Invariant culture makes numbers and dates parse the same on any regional setting.
            var csvConfig = new CsvConfiguration(System.Globalization.CultureInfo.InvariantCulture)
            {
                BadDataFound = null,
                ReadingExceptionOccurred = args => true,
            };
            using (var reader = new StreamReader(filePath))
            using (var csv = new CsvHelper.CsvReader(reader, csvConfig))
            {
                // The first row is read as the header, so GetRecords maps columns by header name.
                csv.Read();
                csv.ReadHeader();
                // ToList reads every record before the reader and file are closed, because
                // GetRecords yields rows lazily.
                records = csv.GetRecords<UploadDataContract>().ToList();
            }
                return await Task.Run(() => InvEngine.PurchaseInvEngine.Process_UploadData(records, PlacesOfSupply, selectedTemplateId));
        }
        #endregion
    }
}
