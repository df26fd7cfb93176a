/*
 * Persists the current sales header through the repository router as one batch of statement text,
 * assembled from ResourceTable fragments joined with header, company and database values. Save
 * runs one of two flows: saveType 1 executes a batch from BuildSaveStatements and reads back an
 * id, and saveType 4 assembles and executes a batch of follow-up statements for an existing
 * header. Both flows share the SelectedSalesHeader, OldSelectedSalesHeader and SalesType state of
 * the partial class. After a successful execution they queue the same text with SyncService, reset
 * SalesType and await Refresh. A failed execution is logged and rethrown, so nothing is queued for
 * sync or refreshed.
 */
#region using directives

using Business.Data;
using static Business.Data.Constants;

using Common.Utilities;

using InventoryPlus.Library;


using System;
using System.Linq;
using System.Text;
using System.Threading.Tasks;
using Constants = Business.Data.Constants;

#endregion //using directives

namespace InventoryPlus.ViewModel
{
    partial class SalesViewModel
    {
        /// <summary>
        /// Returns the scalar id produced by the saveType 1 batch, or null for saveType 4 and for
        /// any other value, which only writes the two trace entries.
        /// </summary>
        internal async Task<long?> Save(int saveType)
        {
            logger.Trace(ResourceTable.GetString(90182));

            // Flow 1 gets its statement text from BuildSaveStatements and executes it once, so the
            // result of that call decides what gets written.
            if (saveType == 1)
            {
                // Starts as the header's current key and is replaced by the executed scalar, so
                // the value returned below is the scalar, even when IsEdit is true.
                long id = SelectedSalesHeader.Sales_Header_PKey;
                StringBuilder trans = new StringBuilder();
                bool printBill = false;
                // BuildSaveStatements receives the new builder and returns the one that is used,
                // so its return value, not the argument, holds the final text.
                trans = BuildSaveStatements(trans);
                try
                {
                    // The company suffix is appended after every statement from
                    // BuildSaveStatements, so the whole batch runs under the current company's id;
                    // flow 4 ends its batch with the same suffix.
                    id = RepositoryServiceRouter.Instance.ExecuteScalar(trans.ToString() + ResourceTable.GetString(90190) + SessionManager.Current.CompanyId.ToString());
                    // The audit row is written only for edits, as a separate Execute after the
                    // main batch has already run.
                    if (IsEdit)
                    {
                        // When SalesType equals resource 90203, the operation becomes
                        // SALES_RETURN_AUDIT; otherwise it stays AUDIT_TRIAL_EDIT_ROW.
                        if (InventoryPlus.GeneralSettings.PropertySettings.Instance.EnableAuditTrial)
                        {
                            string operation = Constants.AUDIT_TRIAL_EDIT_ROW;
                            if (SalesType == ResourceTable.GetString(90203))
                            {
                                operation = Constants.SALES_RETURN_AUDIT;
                            }
                            // Any exception from the audit write is swallowed, so an audit failure
                            // never rethrows and never stops the bill from printing or the sync
                            // from being queued.
                            try
                            {
                                RepositoryServiceRouter.Instance.Execute(string.Concat(
                                    ResourceTable.GetString(90201), "2",
                                    ResourceTable.GetString(98084), SessionManager.Current.CompanyId.ToString(),
                                    ResourceTable.GetString(98090), SelectedSalesHeader.Sales_Header_PKey.ToString(),
                                    ResourceTable.GetString(98095), SelectedSalesHeader.Transaction_Date.ToString(),
                                    ResourceTable.GetString(98095), operation,
                                    ResourceTable.GetString(98098), "2",
                                    ResourceTable.GetString(98103), DateTime.Now.ToShortDateString(),
                                    ResourceTable.GetString(98107), InventoryPlus.Library.Utility.Instance.CurrentIdentity.UserId.ToString(),
                                    ResourceTable.GetString(98111)));
                            }
                            catch
                            {
                                // if error occured. do nothing
                            }
                        }
                    }
                    // Set only after ExecuteScalar and the optional audit have returned without
                    // throwing; the outer catch rethrows, so printing is reached only on success.
                    printBill = true;
                    // A new header takes the scalar as its key, so the sync entry queued below
                    // uses the stored key; an edited header keeps the key it had.
                    if (!IsEdit)
                    {
                        SelectedSalesHeader.Sales_Header_PKey = id;
                    }
                }
                catch (Exception e)
                {
                    // The parsed error is logged before the exception is rethrown, so callers
                    // still see the failure and the sync, print and refresh steps are skipped.
                    logger.Error(ErrorParser.ParseError(e));
                    throw e;
                }

                // The module is chosen by comparing SalesType with resource 90203: equal queues
                // SyncModule.Sales, anything else SyncModule.SalesReturn, both with Create and the
                // exact text that was executed.
                if (String.Equals(SalesType, ResourceTable.GetString(90203)))
                {
                    SyncService.Instance.QueueSync(SelectedSalesHeader.Sales_Header_PKey.ToString(), SelectedSalesHeader.Transaction_Date, SyncModule.Sales, SyncOperations.Create, trans.ToString());
                }
                else
                {
                    SyncService.Instance.QueueSync(SelectedSalesHeader.Sales_Header_PKey.ToString(), SelectedSalesHeader.Transaction_Date, SyncModule.SalesReturn, SyncOperations.Create, trans.ToString());
                }

                // Printing happens after the sync is queued and before SalesType is reset.
                if (printBill)
                {
                    PrintBill();
                }

                // SalesType is reset to resource 90203 before Refresh, so any screen state rebuilt
                // by Refresh sees that type.
                SalesType = ResourceTable.GetString(90203);

                await Refresh();

                // Flow 1 returns here, so the closing trace at the end of the method is written
                // only for the other saveType values.
                return id;
            }
            else if (saveType == 4)
            {
                // Flow 4 collects every statement in this builder and executes them all in one
                // call at the end of the try block.
                StringBuilder trans = new StringBuilder();
                try
                {
                    #region SalesLedger
                    RepositoryServiceRouter.Instance.GetSales_Ledger(string.Concat(
                        ResourceTable.GetString(98054), SessionManager.Current.CompanyId.ToString(),
                        ResourceTable.GetString(98161), OldSelectedSalesHeader.Sales_Header_PKey.ToString(),
                        ResourceTable.GetString(98115), OldSelectedSalesHeader.Sales_Type,
                        ResourceTable.GetString(98127))).ToList();

                    // This check uses the header's own Sales_Type rather than SalesType, so it
                    // follows the stored type of the record.
                    if (String.Equals(SelectedSalesHeader.Sales_Type, ResourceTable.GetString(90203)))
                    {
                        // The statements that follow are added only when the count query built
                        // from resource 98125 and the header key finds at least one row.
                        if (RepositoryServiceRouter.Instance.RecordCount(ResourceTable.GetString(98125) + SelectedSalesHeader.Sales_Header_PKey.ToString()) > 0)
                        {
                            trans.Append(string.Concat(
                                ResourceTable.GetString(98185), SelectedSalesHeader.Sales_Header_PKey.ToString(),
                                ResourceTable.GetString(97793), InvPlusDbHelper.Instance.DatabaseName,
                                ResourceTable.GetString(97803), InvPlusDbHelper.Instance.DatabaseName,
                                ResourceTable.GetString(98127), OldSelectedSalesHeader.Transaction_Date.ToString(),
                                ResourceTable.GetString(97809)));

                            // The estimation header is looked up by company, sales key and the
                            // current transaction date; only the first match is used.
                            Estimation_header estimationHeader = RepositoryServiceRouter.Instance.GetEstimation_header(string.Concat(
                                ResourceTable.GetString(97812), SessionManager.Current.CompanyId.ToString(),
                                ResourceTable.GetString(97866), SelectedSalesHeader.Sales_Header_PKey.ToString(),
                                ResourceTable.GetString(97793), InvPlusDbHelper.Instance.DatabaseName,
                                ResourceTable.GetString(97886), InvPlusDbHelper.Instance.DatabaseName,
                                ResourceTable.GetString(98127), SelectedSalesHeader.Transaction_Date.ToString(),
                                ResourceTable.GetString(97966))).FirstOrDefault();
                            // When no estimation header is found, only the statement appended just
                            // above stays in the batch.
                            if (estimationHeader != null)
                            {
                                trans.Append(string.Concat(
                                    ResourceTable.GetString(97971), estimationHeader.Estimation_header_PKey.ToString(),
                                    ResourceTable.GetString(98022), estimationHeader.Transaction_date.DBDateTimeString(),
                                    ResourceTable.GetString(98035), SelectedSalesHeader.Sales_Header_PKey.ToString(),
                                    ResourceTable.GetString(97793), InvPlusDbHelper.Instance.DatabaseName,
                                    ResourceTable.GetString(97803), SelectedSalesHeader.Transaction_Date.DBDateString(),
                                    ResourceTable.GetString(97581)));
                            }
                        }
                    }

                    // The work order statements are added under the same Sales_Type test as the
                    // estimation block, so one header can add both groups.
                    if (String.Equals(SelectedSalesHeader.Sales_Type, ResourceTable.GetString(90203)))
                    {
                        // The lookup below runs only when the count query built from resource
                        // 97586 returns more than zero.
                        if (RepositoryServiceRouter.Instance.RecordCount(ResourceTable.GetString(97586) + SelectedSalesHeader.Sales_Header_PKey.ToString()) > 0)
                        {
                            WorkOrder_header wh;
                            wh = RepositoryServiceRouter.Instance.GetWorkOrder_header(string.Concat(
                                ResourceTable.GetString(97647), SessionManager.Current.CompanyId.ToString(),
                                ResourceTable.GetString(97793), InvPlusDbHelper.Instance.AccountsDatabaseName,
                                ResourceTable.GetString(97630), SelectedSalesHeader.Sales_Header_PKey.ToString(),
                                ResourceTable.GetString(97714), "4")).FirstOrDefault();

                            // Three statements keyed by the work order's key and transaction date
                            // are appended, and the first two also carry the literal "4".
                            trans.Append(string.Concat(
                                ResourceTable.GetString(97664), InvPlusDbHelper.Instance.ConnectionDatabaseName,
                                ResourceTable.GetString(97775), wh.WorkOrder_header_PKey.ToString(),
                                ResourceTable.GetString(97793), InvPlusDbHelper.Instance.DatabaseName,
                                ResourceTable.GetString(97283), InvPlusDbHelper.Instance.DatabaseName,
                                ResourceTable.GetString(98127), wh.Transaction_Date.ToString(),
                                ResourceTable.GetString(97290), "4",
                                ResourceTable.GetString(97310)));

                            trans.Append(string.Concat(
                                ResourceTable.GetString(97379), wh.WorkOrder_header_PKey.ToString(),
                                ResourceTable.GetString(97793), InvPlusDbHelper.Instance.DatabaseName,
                                ResourceTable.GetString(97283), InvPlusDbHelper.Instance.DatabaseName,
                                ResourceTable.GetString(98127), wh.Transaction_Date.ToString(),
                                ResourceTable.GetString(97445), "4",
                                ResourceTable.GetString(97424)));

                            // This statement uses the DB date helpers for the work order date and
                            // the sales date, where the two statements above use plain ToString.
                            trans.Append(string.Concat(
                                ResourceTable.GetString(97430), wh.WorkOrder_header_PKey.ToString(),
                                ResourceTable.GetString(98022), wh.Transaction_Date.DBDateTimeString(),
                                ResourceTable.GetString(98035), SelectedSalesHeader.Sales_Header_PKey.ToString(),
                                ResourceTable.GetString(97793), InvPlusDbHelper.Instance.DatabaseName,
                                ResourceTable.GetString(97803), SelectedSalesHeader.Transaction_Date.DBDateString(),
                                ResourceTable.GetString(97581)));
                        }
                    }
                    #endregion

                    // Unlike flow 1, the audit statement is appended to the batch, so it runs in
                    // the same Execute call as the other statements.
                    if (InventoryPlus.GeneralSettings.PropertySettings.Instance.EnableAuditTrial)
                    {
                        var operation = Constants.AUDIT_TRIAL_EDIT_ROW;
                        if (SalesType == ResourceTable.GetString(90203))
                        {
                            operation = Constants.SALES_RETURN_AUDIT;
                        }
                        // The catch covers only building the text; for example, a null
                        // Transaction_No makes Trim throw, and the audit statement is then left
                        // out while the rest of the batch still runs.
                        try
                        {
                            trans.Append(string.Concat(
                                ResourceTable.GetString(90201), "2",
                                ResourceTable.GetString(97481), SelectedSalesHeader.Sales_Header_PKey.ToString(),
                                ResourceTable.GetString(98095), SelectedSalesHeader.Transaction_Date.ToString(),
                                ResourceTable.GetString(98095), operation,
                                ResourceTable.GetString(98098), "3",
                                ResourceTable.GetString(98103), DateTime.Now.ToShortDateString(),
                                ResourceTable.GetString(98107), InventoryPlus.Library.Utility.Instance.CurrentIdentity.UserId.ToString(),
                                ResourceTable.GetString(97499), EscapeSqlText(OldSelectedSalesHeader.Transaction_No.Trim()),
                                ResourceTable.GetString(97501)));
                        }
                        catch
                        {
                            // if error occured. do nothing
                        }
                    }

                    // Each statement here combines the current header's key with
                    // OldSelectedSalesHeader's transaction date and Sales_Type, so it matches rows
                    // by the values the header had before this change.
                    trans.Append(string.Concat(
                        ResourceTable.GetString(97057), SelectedSalesHeader.Sales_Header_PKey.ToString(),
                        ResourceTable.GetString(97793), InvPlusDbHelper.Instance.DatabaseName,
                        ResourceTable.GetString(97803), InvPlusDbHelper.Instance.DatabaseName,
                        ResourceTable.GetString(98127), OldSelectedSalesHeader.Transaction_Date.ToString(),
                        ResourceTable.GetString(97125), OldSelectedSalesHeader.Sales_Type,
                        ResourceTable.GetString(97142)));

                    trans.Append(string.Concat(
                        ResourceTable.GetString(96535), SelectedSalesHeader.Sales_Header_PKey.ToString(),
                        ResourceTable.GetString(97793), InvPlusDbHelper.Instance.DatabaseName,
                        ResourceTable.GetString(97803), InvPlusDbHelper.Instance.DatabaseName,
                        ResourceTable.GetString(98127), OldSelectedSalesHeader.Transaction_Date.ToString(),
                        ResourceTable.GetString(97125), OldSelectedSalesHeader.Sales_Type,
                        ResourceTable.GetString(97142)));

                    trans.Append(string.Concat(
                        ResourceTable.GetString(96978), SelectedSalesHeader.Sales_Header_PKey.ToString(),
                        ResourceTable.GetString(97793), InvPlusDbHelper.Instance.DatabaseName,
                        ResourceTable.GetString(97803), InvPlusDbHelper.Instance.DatabaseName,
                        ResourceTable.GetString(98127), OldSelectedSalesHeader.Transaction_Date.ToString(),
                        ResourceTable.GetString(97125), OldSelectedSalesHeader.Sales_Type,
                        ResourceTable.GetString(97142)));

                    trans.Append(string.Concat(
                        ResourceTable.GetString(97169), SelectedSalesHeader.Sales_Header_PKey.ToString(),
                        ResourceTable.GetString(97793), InvPlusDbHelper.Instance.DatabaseName,
                        ResourceTable.GetString(97803), InvPlusDbHelper.Instance.DatabaseName,
                        ResourceTable.GetString(98127), OldSelectedSalesHeader.Transaction_Date.ToString(),
                        ResourceTable.GetString(97243), OldSelectedSalesHeader.Sales_Type,
                        ResourceTable.GetString(97142)));

                    // This statement and the next share the resource 96815 prefix and the literal
                    // "3", and differ only in the fragment before "3" (97004 versus 96883).
                    trans.Append(string.Concat(
                        ResourceTable.GetString(96815), SelectedSalesHeader.Sales_Header_PKey.ToString(),
                        ResourceTable.GetString(97793), InvPlusDbHelper.Instance.DatabaseName,
                        ResourceTable.GetString(97283), InvPlusDbHelper.Instance.DatabaseName,
                        ResourceTable.GetString(98127), OldSelectedSalesHeader.Transaction_Date.ToString(),
                        ResourceTable.GetString(97004), "3",
                        ResourceTable.GetString(97581)));

                    trans.Append(string.Concat(
                        ResourceTable.GetString(96815), SelectedSalesHeader.Sales_Header_PKey.ToString(),
                        ResourceTable.GetString(97793), InvPlusDbHelper.Instance.DatabaseName,
                        ResourceTable.GetString(97283), InvPlusDbHelper.Instance.DatabaseName,
                        ResourceTable.GetString(98127), OldSelectedSalesHeader.Transaction_Date.ToString(),
                        ResourceTable.GetString(96883), "3",
                        ResourceTable.GetString(97581)));

                    // This statement uses its own join fragments (96915, 96916) around the
                    // database names instead of the 97793/97803 pair used by its neighbours.
                    trans.Append(string.Concat(
                        ResourceTable.GetString(96849), SelectedSalesHeader.Sales_Header_PKey.ToString(),
                        ResourceTable.GetString(96915), InvPlusDbHelper.Instance.DatabaseName,
                        ResourceTable.GetString(96916), InvPlusDbHelper.Instance.DatabaseName,
                        ResourceTable.GetString(98127), OldSelectedSalesHeader.Transaction_Date.ToString(),
                        ResourceTable.GetString(96925), OldSelectedSalesHeader.Sales_Type,
                        ResourceTable.GetString(97142)));

                    // The last statement in this group takes the key and the old date but no type.
                    trans.Append(string.Concat(
                        ResourceTable.GetString(97147), SelectedSalesHeader.Sales_Header_PKey.ToString(),
                        ResourceTable.GetString(97793), InvPlusDbHelper.Instance.DatabaseName,
                        ResourceTable.GetString(97803), InvPlusDbHelper.Instance.DatabaseName,
                        ResourceTable.GetString(98127), OldSelectedSalesHeader.Transaction_Date.ToString(),
                        ResourceTable.GetString(97501)));

                    // isSale is true when SalesType equals resource 90203, the same comparison
                    // used for the sync module below.
                    bool isSale = String.Equals(SalesType, ResourceTable.GetString(90203));
                    // For example, with key 41 and Next_Sales_Id 42 the statement with 42 is
                    // appended; with key 40 nothing is added.
                    if (isSale && SelectedSalesHeader.Sales_Header_PKey + 1 == DefaultSettings.Next_Sales_Id)
                    {
                        trans.Append(ResourceTable.GetString(96603) + DefaultSettings.Next_Sales_Id.ToString() + ResourceTable.GetString(96739));
                    }

                    // Applies only when SalesType equals resource 96760 and the header key equals
                    // Last_Sales_Ledger_Id exactly.
                    if (String.Equals(SalesType, ResourceTable.GetString(96760)) && SelectedSalesHeader.Sales_Header_PKey == DefaultSettings.Last_Sales_Ledger_Id)
                    {
                        trans.Append(ResourceTable.GetString(96766) + DefaultSettings.Last_Sales_Ledger_Id.ToString() + ResourceTable.GetString(96739));
                    }

                    // Coupon handling runs only when Coupon_Code is non-null and non-empty.
                    if (SelectedSalesHeader.Coupon_Code != null && SelectedSalesHeader.Coupon_Code.Length > 0)
                    {
                        // Only the first coupon in DiscountColl accepted by IsCouponForSalesHeader
                        // is used; with no match, coupon is null and both coupon blocks are
                        // skipped.
                        Discount_Coupon coupon = DiscountColl.Where(IsCouponForSalesHeader).FirstOrDefault();
                        if (String.Equals(SalesType, ResourceTable.GetString(90203)))
                        {
                            // For the 90203 type, any coupon whose Coupon_Type is not 3 gets a
                            // statement built with its code, with quotes doubled by EscapeSqlText.
                            if (coupon != null && coupon.Coupon_Type != 3)
                            {
                                trans.Append(string.Concat(
                                    ResourceTable.GetString(96267), InvPlusDbHelper.Instance.AccountsDatabaseName,
                                    ResourceTable.GetString(96368), EscapeSqlText(SelectedSalesHeader.Coupon_Code.Trim()),
                                    ResourceTable.GetString(96336)));
                            }
                        }

                        // A Coupon_Type of 3 adjusts the customer's Loyalty_Balance by the
                        // coupon's calculated discount for either sales type.
                        if (coupon != null && coupon.Coupon_Type == 3)
                        {
                            decimal loyalty_balance = 0;
                            // A null Net_Amount is passed as zero. For example, with balance 100
                            // and discount 30 the result is 70 for the 90203 type and 130 for any
                            // other type.
                            if (String.Equals(SalesType, ResourceTable.GetString(90203)))
                            {
                                loyalty_balance = SelectedCustomer.Loyalty_Balance - InventoryPlus.Library.Utility.Instance.CalculateDiscount(coupon, SelectedSalesHeader.Net_Amount ?? decimal.Zero);
                            }
                            else
                            {
                                loyalty_balance = SelectedCustomer.Loyalty_Balance + InventoryPlus.Library.Utility.Instance.CalculateDiscount(coupon, SelectedSalesHeader.Net_Amount ?? decimal.Zero);
                            }
                            // The result is kept non-negative: with balance 100 and discount 120,
                            // the 90203 branch gives -20, which is stored as 0.
                            if (loyalty_balance < decimal.Zero)
                            {
                                loyalty_balance = 0;
                            }

                            // Matching customers in the customer view model's collection get the
                            // new balance before the batch runs, and the catch below does not
                            // restore their old value.
                            ViewModelFactory.GetCustomerMasterViewModel().CustomerColl
                                .Where(IsSelectedCustomerHead)
                                .ForEachParallel(s => s.Loyalty_Balance = loyalty_balance);

                            // The same clamped balance is written for the selected customer's
                            // Heads_PKey, so the stored value matches the in-memory one.
                            trans.Append(string.Concat(
                                ResourceTable.GetString(96340), loyalty_balance.ToString(),
                                ResourceTable.GetString(96441), SelectedCustomer.Heads_PKey.ToString(),
                                ResourceTable.GetString(96393)));
                        }
                    }

                    // The whole flow 4 batch runs here in one Execute with the company suffix; no
                    // id is read back, so this flow returns null.
                    RepositoryServiceRouter.Instance.Execute(trans.ToString() + ResourceTable.GetString(90190) + SessionManager.Current.CompanyId.ToString());
                }
                catch (Exception e)
                {
                    logger.Error(ErrorParser.ParseError(e));

                    throw e;
                }

                // As in flow 1, the module depends on SalesType equalling resource 90203, but the
                // operation here is Update.
                if (String.Equals(SalesType, ResourceTable.GetString(90203)))
                {
                    SyncService.Instance.QueueSync(SelectedSalesHeader.Sales_Header_PKey.ToString(), SelectedSalesHeader.Transaction_Date, SyncModule.Sales, SyncOperations.Update, trans.ToString());
                }
                else
                {
                    SyncService.Instance.QueueSync(SelectedSalesHeader.Sales_Header_PKey.ToString(), SelectedSalesHeader.Transaction_Date, SyncModule.SalesReturn, SyncOperations.Update, trans.ToString());
                }

                // Resetting SalesType before Refresh mirrors flow 1, so both flows leave the view
                // model with the same type.
                SalesType = ResourceTable.GetString(90203);

                await Refresh();
            }

            // Reached by flow 4 and by any saveType other than 1 or 4; flow 1 returns earlier.
            logger.Trace(ResourceTable.GetString(96397));
            return null;
        }

        /// <summary>
        /// Doubles each single quote so a value can sit inside a quoted literal in the built text;
        /// for example O'Neil becomes O''Neil, and null returns null.
        /// </summary>
        private static string EscapeSqlText(string value)
        {
            return value == null ? null : value.Replace("'", "''");
        }
    }
}
