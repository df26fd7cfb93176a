/*
 * Prints purchase bills and renumbers saved purchases. Print builds the report layout if needed,
 * binds the current bill details, and then either opens a preview window or sends the document to
 * a printer. When registered and more than one copy is set, it adds a second, watermarked print
 * run. InitializeView loads data, refreshes bindings and builds the layout, which Print reuses
 * through the shared reportDocument field. ReplacePurchaseNo rewrites a purchase number in the
 * master and detail tables, flags the transaction log for resync, and reloads the data.
 */
using System;
using System.Windows;
using System.Threading.Tasks;
using DevExpress.Mvvm;
using DevExpress.Xpf.Accordion;
using DevExpress.Xpf.Core;
using DevExpress.Xpf.Core.Native;
using DevExpress.Xpf.Printing;
using DevExpress.Xpf.Ribbon;
using DevExpress.XtraPrinting;
using DevExpress.XtraReports.UI;
using InventoryPlus.GeneralSettings;
using InventoryPlus.Library;
using InventoryPlus.Views;
using Dapper;
using Business.Data;
using DevExpress.Xpo.DB;
using FluentScheduler;

namespace InventoryPlus.ViewModel
{
    public partial class PurchaseViewModel : BindableBase
    {
        private async Task Print()
        {
            logger.Info("====Print Start====");
            // Try at least once here
            if (reportDocument == null)
            {
                // A layout built here is kept in reportDocument. A failure while building is not
                // caught by the try below, so it reaches the caller.
                await BuildReportLayoutAsync();
            }

            try
            {
                // When purchase printing is turned off in settings, nothing is printed, but the
                // start and end are still logged.
                if (PropertySettings.Instance.PurchasePrint)
                {
                    var billDetails = getBillDetails();

                    reportDocument.DataSource = billDetails;

                    if (PropertySettings.Instance.PurchasePrintPreview)
                    {
                        DxPreview dxPreview = DxPreview.GetInstance();
                        reportDocument.CreateDocument(); // Refresh the report.
                        dxPreview.PreviewControl.DocumentSource = reportDocument; // Bind the printing format with the data (datasource) => Enables the preview..
                        dxPreview.ShowInTaskbar = true;
                        dxPreview.Show();
                    }
                    else
                    {
                        reportDocument.ShowPrintMarginsWarning = false;
                        reportDocument.CreateDocument();

                        var printerName =
                            Utility.Instance.GetDefaultPrinter(PropertySettings.Instance.PurchasePrinterName);
                        // This first print produces a single run; the copy handling applies only
                        // to the second run below.
                        reportDocument.Print(printerName);

                        // Check the multiple copies...
                        if (Utility.Instance.IsRegistered && Print_Copies > 1)
                        {
                            // The copy handlers are removed after this print, so later prints of
                            // the kept report do not run them again.
                            BeforePrintEventHandler applyWatermark = (o, i) =>
                            {
                                XtraReport report = o as XtraReport;
                                // The sender can be either the report or its printing system, so
                                // both are tried before the watermark is applied.
                                DevExpress.XtraPrinting.PrintingSystemBase printingSystem = report != null ? report.PrintingSystem : o as DevExpress.XtraPrinting.PrintingSystemBase;

                                Utility.Instance.ApplyWatermark(printingSystem, 240, PropertySettings.Instance.PurchasePrinterName);

                            };
                            reportDocument.BeforePrint += applyWatermark;
                            reportDocument.ShowPrintMarginsWarning = false;
                            // The document is generated again so that the newly attached
                            // BeforePrint handler runs and the watermark appears on the printed
                            // pages.
                            reportDocument.CreateDocument();
                            reportDocument.ShowPrintMarginsWarning = false;

                            // PrintWithCopies runs when this second print job starts.
                            reportDocument.PrintingSystem.StartPrint += new PrintDocumentEventHandler(PrintWithCopies);

                            printerName =
                                Utility.Instance.GetDefaultPrinter(PropertySettings.Instance.PurchasePrinterName);
                            try
                            {
                                reportDocument.Print(printerName);
                            }
                            finally
                            {
                                // Removal sits in finally so the handlers are detached even when
                                // printing throws.
                                reportDocument.BeforePrint -= applyWatermark;
                                reportDocument.PrintingSystem.StartPrint -= new PrintDocumentEventHandler(PrintWithCopies);
                            }
                        }
                    }

                }

            }
            catch (Exception e)
            {
                // Any print error is logged and swallowed, so the caller carries on.
                logger.Error(e, e.Message);
            }

            logger.Info("====Print End====");
        }

        private async void InitializeView()
        {
            logger.Info("====InitializeView Start====");

            onLoad();
            RefreshItemBinding();
            // Because the method is async void, callers cannot await it, and it can return before
            // the layout build finishes. Print builds the layout itself if reportDocument is still
            // null.
            await BuildReportLayoutAsync();

            logger.Info("====InitializeView End====");
        }

        private async Task ReplacePurchaseNo(string newPurchaseNo, string oldPurchaseNo, long Head_Id, string type = "Purchase")
        {
            // Update the Sync Column
            var sql = $@"
                   UPDATE SYSTEM_TRANSACTION_LOG
                SET
                    SYNC_IGNORE_COLUMNS = CONCAT(IFNULL(SYNC_IGNORE_COLUMNS, ''), '|', :TableName, '>', :FirstTable, '=', :SecondTable), Sync_Status=0
                WHERE (Head_ID = :HeadId) AND TransactionOn=:type and Head_Table=:TableName and PSTORE_ID=:store;
                UPDATE PURCHASE_MASTER 
                SET PURCHASE_NO =
                    CASE 
                        WHEN PURCHASE_NO IS NULL OR PURCHASE_NO = '' THEN :sid
                        ELSE CONCAT(PURCHASE_NO, '|', :sid)
                    END
                , Audit_Processed_User=:user
                WHERE (PURCHASE_ID = :HeadId) AND PURCHASE_NO=:id AND PSTORE_ID=:store;
                UPDATE PURCHASE_DETAILS SET PURCHASE_NO=:sid, Audit_Processed_User=:user WHERE (PURCHASE_ID=:HeadId) AND PURCHASE_NO=:id and PSTORE_ID=:store;

                  ";
            // The log update appends a segment such as |PURCHASE_MASTER>PURCHASE_NO=PRIMARY_ID to
            // SYNC_IGNORE_COLUMNS and sets Sync_Status to 0 so the row syncs again. For a master
            // row numbered P1 renamed to P2, PURCHASE_NO becomes P1|P2, while detail rows get P2
            // outright. Every statement is limited to the current default store.
            AppDB.objDBConnection.Execute(sql, new { TableName = "PURCHASE_MASTER", FirstTable = "PURCHASE_NO", SecondTable = "PRIMARY_ID", sid = newPurchaseNo, id = Utility.EscapeString(oldPurchaseNo), HeadId = Head_Id, type= type,user=Utility.Instance.UserUUID, store= PropertySettings.Instance.EnableDefaultStore });

            // Reloading afterwards makes the view show the new numbers.
            onLoad();
        }

    }
}
