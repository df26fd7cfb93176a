/*
 * Deletes a voucher by building one batch of soft-delete SQL statements, running it once and
 * queuing the same text for sync, then reloading the view. It also loads two report layout
 * streams. Delete reads Header, Voucher and the OldHeader, OldVoucher and OldAdjustment snapshots
 * held on the view model. Each interpolated value goes through SqlLiteral, except the numeric
 * counter value. onLoad runs only after the batch has executed without an exception.
 */
using System;
using DevExpress.Mvvm;
using Business.Data;
using InventoryPlus.Library;
using Newtonsoft.Json;
using System.Text;
using static InventoryPlus.Library.Utility;

namespace InventoryPlus.ViewModel
{
    public partial class VoucherViewModel: BindableBase
    {
        /// <summary>
        /// The type argument picks the Settings counter and the sync module. Any value other than
        /// "Cash", "Receipt" or "Payment" still soft-deletes rows, but it changes no counter and
        /// queues no sync.
        /// </summary>
        public void Delete(string type)
        {
            logger.Info("Started execution.");
            try
            {
                StringBuilder builder = new StringBuilder();

                // When the audit trail setting is on, the old snapshots are stored as encrypted
                // JSON on the matching AuditTrial row for the current identity. A failure in
                // serializing or encrypting is swallowed, so the delete goes ahead without the
                // audit statement.
                if (InventoryPlus.GeneralSettings.PropertySettings.Instance.EnableAuditTrial)
                {
                    dynamic jObject = new { OldHeader, OldVoucher, OldAdjustment };
                    try
                    {
                        string jString = JsonConvert.SerializeObject(jObject);
                        builder.Append(@"
                        UPDATE AuditTrial 
                        SET Original_Data = '" + SqlLiteral(V1Crypto.Instance.Encrypt(jString)) + @"',
                        Original_Date = '" + SqlLiteral(DateTime.Now.ToString()) + @"'
                        WHERE DocumentNumber = '" + SqlLiteral(Header.Voucher_No) + @"'
                        AND DocumentType = '" + SqlLiteral(Header.Voucher_Type) + @"' AND DeletedLocal = 0 AND ID = '" + SqlLiteral(InventoryPlus.Library.Utility.Instance.CurrentIdentity.ID) + @"';");
                    }
                    catch (Exception) {}
                }

                // Rows are flagged with DeletedLocal = 1 instead of being removed. The
                // DeletedLocal = 0 filter leaves rows that were already deleted untouched.
                builder.Append(@"
                        UPDATE cashbook 
                        SET DeletedLocal = 1, updated_date = '"+ SqlLiteral(CurrentInstance.Millis) + @"'
                        WHERE Voucher_No = '" + SqlLiteral(Header.Voucher_No) + @"'
                        AND Voucher_Type = '" + SqlLiteral(Header.Voucher_Type) + @"' AND DeletedLocal = 0; 

                        UPDATE General_Ledger 
                        SET DeletedLocal = 1
                        WHERE Voucher_No = '" + SqlLiteral(Header.Voucher_No) + @"'
                        AND Voucher_Type = '" + SqlLiteral(Header.Voucher_Type) + @"' AND DeletedLocal = 0;");

                // Voucher items whose BillWisePayment is null add no statements.
                foreach (var item in Voucher)
                {
                    if (item.BillWisePayment != null)    
                    {
                        foreach (var common in item.BillWisePayment)    
                        {

                            // "New Reff" entries are matched on BillName. All other entries are
                            // matched on PaidAmount, which is compared as a quoted string.
                            if (common.BillWiseType == "New Reff")
                                builder.Append(@"
                                UPDATE Invoice_BillWise_payment 
                                SET DeletedLocal = 1, updated_date = '" + SqlLiteral(CurrentInstance.Millis) + @"'
                                WHERE BillNumber = '" + SqlLiteral(item.ID) + @"'
                                AND DocType = '" + SqlLiteral(common.DocType) + @"' AND DeletedLocal = 0
                                AND  BillWiseType = '" + SqlLiteral(common.BillWiseType) + @"' AND BillName = '" + SqlLiteral(common.BillName) + @"' AND DeletedLocal = 0; ");
                            else builder.Append(@"
                                UPDATE Invoice_BillWise_payment 
                                SET DeletedLocal = 1, updated_date = '" + SqlLiteral(CurrentInstance.Millis) + @"'
                                WHERE BillNumber = '" + SqlLiteral(item.ID) + @"'
                                AND DocType = '" + SqlLiteral(common.DocType) + @"' AND DeletedLocal = 0
                                AND  BillWiseType = '" + SqlLiteral(common.BillWiseType) + @"' AND PaidAmount = '" + SqlLiteral(common.PaidAmount) + @"' AND DeletedLocal = 0; ");
                        }
                    }
                }
                // int.Parse throws for a Voucher_No that is not numeric. The catch below then logs
                // and rethrows it, so no statement in the batch executes.
                int lastVoucher = int.Parse(Header.Voucher_No) + 1;
                string newVoucher = lastVoucher.ToString();

                if (type == "Cash")
                {
                    // The counter is rewritten only when the deleted number equals the stored
                    // counter minus one. For example, with Lastused_cash_voucher 11 and Voucher_No
                    // "10", the condition holds and the statement writes 11.
                    if ((DefaultSettings.Lastused_cash_voucher - 1).ToString() == Header.Voucher_No)
                        builder.Append(@"
                                    UPDATE Settings 
                                    SET Lastused_cash_voucher = " + newVoucher + @"
                                    WHERE DeletedLocal = 0;");
                }
                if (type == "Receipt")
                {
                    if ((DefaultSettings.Lastused_jv_voucher - 1).ToString() == Header.Voucher_No)
                        builder.Append(@"
                                    UPDATE Settings 
                                    SET Lastused_jv_voucher = " + newVoucher + @"
                                    WHERE DeletedLocal = 0;");
                }
                if (type == "Payment")
                {
                    if ((DefaultSettings.Lastused_payment_voucher - 1).ToString() == Header.Voucher_No)
                        builder.Append(@"
                                UPDATE Settings 
                                SET Lastused_payment_voucher = " + newVoucher + @"
                                WHERE DeletedLocal = 0;");
                }

                // The whole batch goes to the repository in a single call. The identical text is
                // then passed to the sync queue.
                RepositoryServiceRouter.Instance.Execute(builder.ToString());
                if (type == "Cash")
                    SyncService.Instance.QueueSync(Header.Voucher_No, Header.Voucher_Type, Constants.SyncModule.Cash, Constants.SyncOperations.Delete, builder.ToString());
                if (type == "Receipt")
                    SyncService.Instance.QueueSync(Header.Voucher_No, Header.Voucher_Type, Constants.SyncModule.JV, Constants.SyncOperations.Delete, builder.ToString());
                if (type == "Payment")
                    SyncService.Instance.QueueSync(Header.Voucher_No, Header.Voucher_Type, Constants.SyncModule.Payment, Constants.SyncOperations.Delete, builder.ToString());
            }
            catch (Exception ex)
            {
                // Because the exception is rethrown, onLoad and the closing log line are skipped
                // when anything fails.
                logger.Error(ex.GetFullMessage());
                throw ex;
            }
            onLoad(type);
            logger.Info("Ended execution.");
        }

        /// <summary>
        /// Doubling single quotes keeps a value inside its SQL string literal, so ab'c becomes
        /// ab''c. A null value becomes an empty string.
        /// </summary>
        private static string SqlLiteral(object value)
        {
            return value == null ? string.Empty : value.ToString().Replace("'", "''");
        }

        /// <summary>
        /// Fills the detail and summary report stream properties from the shared utility. Calling
        /// this again replaces both streams.
        /// </summary>
        public void BuildReportLayout()
        {
            DetailReportStream = InventoryPlus.Library.Utility.Instance.GetReportStream(8);
            SummaryReportStream = InventoryPlus.Library.Utility.Instance.GetReportStream(9);
        }
    }
}
