/*
 * Loads a saved voucher for a number, date and type into the view model's bound collections and
 * Header, then snapshots that state for editing. Receipt and Payment vouchers come from
 * general_ledger rows keyed by cashbook_no. The one line that stands for the contra side is folded
 * into Header and removed, and the remaining lines get their amount and, for sub-ledger heads, a
 * payment breakdown. Adjust vouchers are keyed by ref_no and only fill Adjustment and Header. At
 * the end the save, delete and print buttons are enabled, Old* copies are taken and IsEdit is set.
 */
using Business.Data;
using Common.Utilities;
using DevExpress.Mvvm;
using DevExpress.Xpf.Core;
using DevExpress.Xpf.Grid;
using System;
using System.Collections.Generic;
using System.Linq;
using Common;
using System.Data;
using System.Data.SqlClient;
using System.Windows.Forms;
using Common.Utilities;
using InventoryPlusPlugIn;
using DevExpress.Xpf.Dialogs;
using InventoryPlus.View;
using DevExpress.XtraReports.UI;

namespace InventoryPlus.ViewModel
{
    public partial class VoucherViewModel : BindableBase
    {
        /// <summary>
        /// Returns false only when a Receipt has no matching cashbook row. Every other path returns
        /// true, even when the ledger query finds no rows, so callers cannot use the result to tell
        /// whether anything was loaded.
        /// </summary>
        public bool loadVoucher(long Number, DateTime selectedDT, string type)
        {
            General_Ledger balance = null;
            // IsEdit stays false for the whole load and is set to true only at the end. The early
            // false return therefore leaves it false.
            IsEdit = false;

            if (type == "Receipt")
            {
                // The match needs a cashbook row with status CommanData.statusInActive, the same
                // voucher number, type, and date compared as a yyyyMMdd string. A count of zero or
                // less stops the load before any collection changes.
                if (RepositoryServiceRouter.Instance.RecordCount("select*from dbo.cashbook where statusid=" + CommanData.statusInActive + " and voucher_no=" + Number + " and convert(date,ref_date)='" + selectedDT.ToString("yyyyMMdd") + "' and receipt_type='" + type + "'") <= 0)
                {
                    logger.Info("Receipt voucher not found in cashbook");
                    return false;
                }
                logger.Info("Receipt voucher found in cashbook");
            }

            if ((type == "Receipt") || (type == "Payment"))
            {
                // The query joins Heads for has_subLedger and the invoice header for its branch id
                // and IsGlobal. Rows with StatusId 3 are excluded.
                Voucher = RepositoryServiceRouter.Instance.GetGeneral_Ledger("select g.*,h.has_subLedger,ih.branchid as bid,ih.IsGlobal from dbo.general_ledger g left join dbo.Heads h on g.ledger_id=h.headid left join dbo.invoicelefthead il on il.receiptno=g.ref_no left outer join dbo.invoiceheader ih on ih.invid=il.invid where g.StatusId!=3 and g.cashbook_no=" + Number + " and convert(date,g.ref_date)='" + selectedDT.ToString("yyyyMMdd") + "' and g.receipt_type='" + type + "'").ToObservableCollection();

                if (Voucher.Count > 0)
                {
                    Header.voucher_no = Number.ToString();
                    Header.ref_date = Voucher.FirstOrDefault().ref_date;
                    Header.ref_type = Voucher.FirstOrDefault().ref_type;
                    // Each of these takes the first non-empty value across all lines, or "" if
                    // none has one. For example, ref_no values "", "R12" and "R15" give "R12".
                    Header.ref_no = Voucher.Where(s => !string.IsNullOrEmpty(s.ref_no)).Select(s => s.ref_no).DefaultIfEmpty("").First();
                    Header.voucher_type = Voucher.Where(s => !string.IsNullOrEmpty(s.voucher_type)).Select(s => s.voucher_type).DefaultIfEmpty("").First();
                    Header.narration = Voucher.Where(s => !string.IsNullOrEmpty(s.narration)).Select(s => s.narration).DefaultIfEmpty("").First();
                    Header.BookType = Voucher.Where(s => !string.IsNullOrEmpty(s.BookType)).Select(s => s.BookType).DefaultIfEmpty("").First();
                    Header.master_voucher_type = Voucher.Where(s => !string.IsNullOrEmpty(s.master_voucher_type)).Select(s => s.master_voucher_type).DefaultIfEmpty("").First();

                    if (type == "Receipt")
                    {
                        // If any line passes IsLedgerForBranchHead, the header's DateStamp comes
                        // from the first line passing IsLedgerForCustomerHead. Otherwise it comes
                        // from the first debit line. Either way it is 0 when nothing matches.
                        if (Voucher.Where(IsLedgerForBranchHead).Count() > 0)
                        {
                            Header.DateStamp = Voucher.Where(IsLedgerForCustomerHead).Select(s => s.DateStamp).DefaultIfEmpty(0).First();
                        }
                        else
                        {
                            Header.DateStamp = Voucher.Where(s => s.debit_amt > 0).Select(s => s.DateStamp).DefaultIfEmpty(0).First();
                        }

                        // Receipt lines show their credit side as the amount. This runs before any
                        // line is removed, so the header line is also set.
                        Voucher.ToList().ForEach(s => s.amount = s.credit_amt);

                        // The loop walks a ToList snapshot so that Voucher.Remove does not disturb
                        // the enumeration. Only lines with a DateStamp above zero are visited.
                        foreach (var voucherLine in Voucher.Where(s => s.DateStamp > 0).ToList())
                        {
                            // The line whose DateStamp equals Header.DateStamp is the contra line
                            // already summarised in Header. Removing it leaves only the other side
                            // in the grid.
                            if (Header.DateStamp == voucherLine.DateStamp)
                            {
                                Voucher.Remove(voucherLine);
                            }
                            else if (voucherLine.DateStamp.HasValue)
                            {
                                // Here DateStamp is matched against HeadId in HeadsColl. Only
                                // heads flagged has_subLedger get a customer lookup and a payment
                                // breakdown.
                                if (HeadsColl.Where(s => s.HeadId == voucherLine.DateStamp).FirstOrDefault().has_subLedger.GetValueOrDefault(false))
                                {
                                    getCustomer(voucherLine.DateStamp ?? 0);

                                    // After getCustomer runs for this head, SelectedCustomer's
                                    // debit and credit are replaced with the balance summed across
                                    // all branches.
                                    balance = RepositoryServiceRouter.Instance.GetLedgerBalanceForAllBranches(SelectedCustomer);
                                    SelectedCustomer.debit_amt = balance.debit_amt;
                                    SelectedCustomer.credit_amt = balance.credit_amt;

                                    // The filters depend only on the voucher number, the header
                                    // date (or today when ref_date is null) and the type. Every
                                    // qualifying line therefore gets the same payment rows.
                                    voucherLine.PaymentCollection = RepositoryServiceRouter.Instance.GetInvoice_payment("select method.ledgerid as LedgerId,method.ledgerhead as LedgerHead,method.longmarketprice as PayAmount,method.strdatastamp as DateStamp,bindata.CommonString as UserName,method.methodid as MethodId from INVOICE_PAYMENT method inner join INVOICEHEADEROP inv on inv.invheaderid = method.invheaderid left join LEDGERS ledger on ledger.LEDGERID = method.LEDGERID left join AAUTHENTICATION bindata on bindata.UserId=ledger.BindUserId where Method.STATUSID != 3 and inv.isglobal = 1 and method.receiptno=" + Number + " and convert(date,ref_date)='" + (Header.ref_date ?? DateTime.Now).ToString("yyyyMMdd") + "' and receipt_type='" + type + "'").ToObservableCollection();
                                    if (voucherLine.PaymentCollection != null && voucherLine.PaymentCollection.Count > 0)
                                    {
                                        // Each payment's ContraLedger points at the shared Header
                                        // object, not a copy, so later changes to Header are seen
                                        // through the payments.
                                        voucherLine.PaymentCollection.ForEachParallel(pay => pay.ContraLedger = Header);
                                    }
                                }
                            }
                        }
                    }

                    if (type == "Payment")
                    {
                        // This mirrors the receipt rule with the sides swapped. A supplier-head
                        // line makes the company-head line the header. Otherwise the first credit
                        // line does.
                        if (Voucher.Where(IsLedgerForSupplierHead).Count() > 0)
                        {
                            Header.DateStamp = Voucher.Where(IsLedgerOnCompanyHead).Select(s => s.DateStamp).DefaultIfEmpty(0).First();
                        }
                        else
                        {
                            Header.DateStamp = Voucher.Where(s => s.credit_amt > 0).Select(s => s.DateStamp).DefaultIfEmpty(0).First();
                        }

                        // Payment lines show their debit side as the amount.
                        Voucher.ToList().ForEach(s => s.amount = s.debit_amt);

                        // Unlike the receipt loop, this one visits every line, including those
                        // with a null or zero DateStamp.
                        foreach (var voucherLine in Voucher.ToList())
                        {
                            if (Header.DateStamp == voucherLine.DateStamp)
                            {
                                Voucher.Remove(voucherLine);
                            }
                            else if (voucherLine.DateStamp.HasValue)
                            {
                                if (HeadsColl.Where(s => s.HeadId == voucherLine.DateStamp).FirstOrDefault().has_subLedger.GetValueOrDefault(false))
                                {
                                    getCustomer(voucherLine.DateStamp ?? 0);

                                    // Unlike the receipt path, no all-branch balance is copied
                                    // into SelectedCustomer before the payments are fetched.
                                    voucherLine.PaymentCollection = RepositoryServiceRouter.Instance.GetInvoice_payment("select method.ledgerid as LedgerId,method.ledgerhead as LedgerHead,method.longmarketprice as PayAmount,method.strdatastamp as DateStamp,bindata.CommonString as UserName,method.methodid as MethodId from INVOICE_PAYMENT method inner join INVOICEHEADEROP inv on inv.invheaderid = method.invheaderid left join LEDGERS ledger on ledger.LEDGERID = method.LEDGERID left join AAUTHENTICATION bindata on bindata.UserId=ledger.BindUserId where Method.STATUSID != 3 and inv.isglobal = 1 and method.receiptno=" + Number + " and convert(date,ref_date)='" + (Header.ref_date ?? DateTime.Now).ToString("yyyyMMdd") + "' and receipt_type='" + type + "'").ToObservableCollection();
                                    if (voucherLine.PaymentCollection != null && voucherLine.PaymentCollection.Count > 0)
                                    {
                                        voucherLine.PaymentCollection.ForEachParallel(pay => pay.ContraLedger = Header);
                                    }
                                }
                            }
                        }
                    }
                }

                // Notifications are raised even when no rows matched, so bound grids refresh to
                // the new, possibly empty, collection.
                OnPropertyChanged("Voucher");
                OnPropertyChanged("Header");
            }

            if (type == "Adjust")
            {
                // Adjust vouchers are looked up by ref_no rather than cashbook_no, and no cashbook
                // check is made first.
                Adjustment = RepositoryServiceRouter.Instance.GetGeneral_Ledger("select*from dbo.general_ledger where StatusId!=3 and ref_no=" + Number + " and convert(date,ref_date)='" + selectedDT.ToString("yyyyMMdd") + "' and receipt_type='" + type + "'").ToObservableCollection();
                OnPropertyChanged("Adjustment");

                if (Adjustment.Count > 0)
                {
                    Header.voucher_no = Number.ToString();
                    Header.ref_date = Adjustment.FirstOrDefault().ref_date;
                    Header.ref_no = Adjustment.FirstOrDefault().ref_no;
                    // These take the first row's value whether it is empty or not, unlike the
                    // Receipt and Payment branch, which skips empty values.
                    Header.voucher_type = Adjustment.Select(s => s.voucher_type).DefaultIfEmpty("").First();
                    Header.narration = Adjustment.Select(s => s.narration).DefaultIfEmpty("").First();
                    Header.BookType = Adjustment.Select(s => s.BookType).DefaultIfEmpty("").First();
                    Header.master_voucher_type = Adjustment.Select(s => s.master_voucher_type).DefaultIfEmpty("").First();
                    OnPropertyChanged("Header");
                }
            }

            // The buttons are enabled for every type that reaches here, including one where no
            // rows were found.
            isSaveBtnEnable = true;
            isDeleteVoucherBtnVisible = true;
            isPrintBtnEnable = true;

            // Old* hold DeepClone results of Header and of list copies of Adjustment and Voucher.
            // They are taken on every path, so the collection this call did not load is
            // snapshotted as it currently stands.
            OldHeader = Common.Utilities.Extensions.DeepClone(Header);
            OldAdjustment = Adjustment.ToList().DeepClone();
            OldVoucher = Voucher.ToList().DeepClone();
            IsEdit = true;

            return true;
        }
    }
}
