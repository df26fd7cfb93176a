/*
 * Builds the due-bill balance list for a set of account heads, using the sales or the purchase
 * bill query depending on IsSales. Each head's bills are fetched and kept only when the head has
 * an opening bill, and every bill of such a head gets its ledger rows loaded from Inv_ledger_vw.
 * The merged result goes into BillWise_PaymentColl, which is replaced on each call, then
 * relabelled, announced through a property-changed notification and returned. The thread culture
 * is switched for the call and put back at the end.
 */
using Business.Data;
using DevExpress.Mvvm;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Threading;
using Dapper;

namespace InventoryPlus.ViewModel
{
    public partial class GeneralLedgerViewModel : BindableBase
    {

        /// <summary>
        /// Heads are processed in the order of objHeads, and an empty list yields an empty
        /// collection. TranType and additionalWhareClause are passed unchanged to each per-head
        /// bill query.
        /// </summary>
        public List<Invoice_BillWise_payment> GetAllDueBillBalance(bool IsSales, DateTime fromDate, DateTime toDate, List<long> objHeads, string TranType, string additionalWhareClause)
        {
            // Saved so the culture applied on the next line can be undone before returning.
            string cultureName = Thread.CurrentThread.CurrentCulture.Name;
            UiHelper.ApplyCulture(ResourceTable.GetString(126167));

            // A new list is assigned rather than the old one being cleared, so a list returned by
            // an earlier call keeps its contents.
            BillWise_PaymentColl = new List<Invoice_BillWise_payment>();
            foreach (long id in objHeads)
            {
                // When no head has this id, head is null and is passed on to the bill query as is.
                Heads head = HeadsColl.Where(c => c.id == id).FirstOrDefault();
                List<Invoice_BillWise_payment> headBills = new List<Invoice_BillWise_payment>();

                // Sales and purchase bills come from two different static queries on
                // Invoice_BillWise_payment.
                if (IsSales == true)
                {
                    headBills = Invoice_BillWise_payment.GetAllDueBillBalance(BranchSqlHelper.Instance, head, TranType, additionalWhareClause).ToList();
                }
                else
                {
                    headBills = Invoice_BillWise_payment.getAllDueBillBalance(BranchSqlHelper.Instance, head, TranType, additionalWhareClause).ToList();
                }

                if (headBills.Count > 0)
                {
                    // A head contributes only if at least one of its bills is an opening bill. For
                    // example, bills [SalesInvoice, On Account] add nothing, while [Opening bill,
                    // SalesInvoice, On Account] add the first two.
                    if (headBills.Where(c => c.Tran_Type == "Opening bill").Count() > 0)
                    {
                        BillWise_PaymentColl.AddRange(headBills.Where(c => c.Tran_Type != "On Account").ToList());

                        // Every fetched bill is visited here, including On Account bills that were
                        // left out of the collection, so those also get ledger rows loaded.
                        foreach (var item in headBills)
                        {
                            #region GetTranBillWiseWithDetails
                            // The query keeps only rows for the current company, the bill's
                            // reference id and its Pid. It matches Tran_Type against both a fixed
                            // invoice type and the bill's own type, and it opens a connection
                            // through dbconn() once per bill.
                            if (IsSales == false)
                                item.LedgerColl = Dapper.SqlMapper.Query<Ledger>(
                                    InvPlusDbHelper.Instance.dbconn(),
                                    "Select id, Lgrdate, Invnoref, Invdate, Narration, Heads_Master1, " +
                                    "Heads_Dtl1, Dramt, Cramt, seqno  from Inv_ledger_vw where seqno=@CompanyId " +
                                    "and Heads_Cd2=@RefId and Tran_Type='PurchaseInvoice' " +
                                    "and Pid_Cd_May_Be_Null=@Pid and Tran_Type=@TranType",
                                    new { CompanyId = Convert.ToString(InvPlusDbHelper.Instance.CompanyId), RefId = Convert.ToString(item.iRefId), Pid = item.Pid, TranType = item.Tran_Type }).ToList();
                            else
                                item.LedgerColl = Dapper.SqlMapper.Query<Ledger>(
                                    InvPlusDbHelper.Instance.dbconn(),
                                    "Select id, Lgrdate, Invnoref, Invdate, Narration, Heads_Master1," +
                                    "Heads_Dtl1, Dramt, Cramt, seqno from Inv_ledger_vw where seqno=@CompanyId " +
                                    "and Heads_Cd2=@RefId and Tran_Type='SalesInvoice' " +
                                    "and Pid_Cd_May_Be_Null=@Pid and Tran_Type=@TranType",
                                    new { CompanyId = Convert.ToString(InvPlusDbHelper.Instance.CompanyId), RefId = Convert.ToString(item.iRefId), Pid = item.Pid, TranType = item.Tran_Type }).ToList();
                            #endregion

                            #region UpdateInvoice_BillwiseDetails
                            // Ledger rows labelled as opening bills are relabelled with the
                            // invoice type for the current side and take their debit and credit
                            // amounts from the owning bill.
                            if (item.LedgerColl != null)
                            {
                                if (item.LedgerColl.Count > 0)
                                {
                                    if (IsSales == true)
                                    {
                                        item.LedgerColl.Where(p => p.Tran_Type == "Opening bill").AsList().ForEach(o =>
                                        {
                                            o.Tran_Type = "SalesInvoice";
                                            o.Dramt = item.DrAmt;
                                            o.Cramt = item.Cramt;
                                        });
                                    }
                                    else
                                    {
                                        item.LedgerColl.Where(p => p.Tran_Type == "Opening bill").AsList().ForEach(o =>
                                        {
                                            o.Tran_Type = "PurchaseInvoice";
                                            o.Dramt = item.DrAmt;
                                            o.Cramt = item.Cramt;
                                        });
                                    }
                                }
                            }
                            #endregion
                        }
                    }
                }
            }
            // This runs after the loop because the inclusion test inside the loop looks for the
            // original opening-bill label. Every opening bill in the collection becomes
            // SalesInvoice here, whatever the value of IsSales.
            BillWise_PaymentColl.Where(p => p.Tran_Type == "Opening bill").AsList().ForEach(o =>
            {
                o.Tran_Type = "SalesInvoice";
            });
            BillWise_PaymentColl.Where(p => p.Tran_Type == "SalesInvoice").AsList().ForEach(o =>
            {
                o.Tran_Type = "SalesInvoice";
            });
            BillWise_PaymentColl.Where(p => p.Tran_Type == "PurchaseInvoice").AsList().ForEach(o =>
            {
                o.Tran_Type = "PurchaseInvoice";
            });
            BillWise_PaymentColl.Where(p => p.Tran_Type == "SalesReturn").AsList().ForEach(o =>
            {
                o.Tran_Type = "SalesReturn";
            });
            BillWise_PaymentColl.Where(p => p.Tran_Type == "PurchaseReturn").AsList().ForEach(o =>
            {
                o.Tran_Type = "PurchaseReturn";
            });

            // Notifies bound views that the collection has been replaced.
            RaisePropertyChanged(ResourceTable.GetString(125474));

            // The saved culture is reapplied only when the thread's culture actually differs from
            // it.
            if (cultureName != Thread.CurrentThread.CurrentCulture.Name)
            {
                UiHelper.ApplyCulture(cultureName);
            }
            return BillWise_PaymentColl;
        }
    }
}
