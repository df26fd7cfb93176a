/*
 * Builds and outputs a voucher report: Print fills a VRA_Print object from the voucher lines,
 * loads a report layout, binds the report to it, then previews or prints it according to
 * DefaultSettings. Type "CPV" prints the Adjustment lines with the summary layout, and any other
 * type prints the Voucher lines with the detail layout, looking up ledger balances for them. A
 * PrintState object carries the report, type, head and amount, and its SendReceipts runs
 * afterwards on its own STA thread. Three private predicates test a ledger row's amount and
 * whether its head belongs to the current company.
 */
using Business.Data;
using DevExpress.Mvvm;
using DevExpress.XtraReports.UI;
using InventoryPlus.Library;
using NLog;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Threading;

namespace InventoryPlus.ViewModel
{
    public partial class VoucherViewModel : BindableBase
    {
        private static Logger logger = LogManager.GetCurrentClassLogger();

        /// <summary>
        /// Mutates the voucher lines it prints (Undo, Inv_Date, and outside "CPV" also Debit,
        /// Credit and Head_Rate_1), so callers see changed rows afterwards. Print returns once the
        /// receipt thread has started and does not wait for it to finish.
        /// </summary>
        public void Print(string type)
        {
            PrintState state = new PrintState();
            state.Owner = this;
            state.type = type;
            logger.Info(ResourceTable.GetString(78659));
            // With these DefaultPrinterSettingsUsing flags off, the printer's defaults do not
            // override the margins, paper kind and orientation of the layout loaded later.
            state.rptVoucher = new XtraReport();
            state.rptVoucher.ShowPrintMarginsWarning = false;
            state.rptVoucher.DefaultPrinterSettingsUsing.UseMargins = false;
            state.rptVoucher.DefaultPrinterSettingsUsing.UsePaperKind = false;
            state.rptVoucher.DefaultPrinterSettingsUsing.UseLandscape = false;
            string mainHead = "";
            state.head = new Heads();
            state.amount = "";

            if (state.type == "CPV")
            {
                foreach (var itm in Adjustment)
                {
                    // DefaultIfEmpty("") yields an empty name rather than null when no head
                    // matches Head_Id.
                    string headName = HeadsColl
                        .Where(s => s.Id == itm.Head_Id)
                        .Select(s => s.Head_Name)
                        .DefaultIfEmpty("")
                        .FirstOrDefault();
                    // Undo carries the text the report prints: the head name, then " (" and the
                    // remarks when the printable remarks are non-empty.
                    itm.Undo = headName +
                               (Library.Utility.GetStringForPrinting(itm.Remarks).Length > 0
                                   ? (" (" + itm.Remarks)
                                   : "");
                    // Takes the calendar day from Cheque_Date, else Inv_Date, else now, and keeps
                    // Inv_Date's time of day. For example, a cheque day with an invoice time of
                    // 14:30 gives that cheque day at 14:30. If both are null, the current date and
                    // time are used.
                    itm.Inv_Date =
                        (itm.Cheque_Date ?? itm.Inv_Date ?? DateTime.Now).Date
                        .Add((itm.Inv_Date ?? DateTime.Now).TimeOfDay);
                }

                VRA_Print printVRA = Library.Utility.CreateVRAObject();
                printVRA.FillCompanyInformations(CompanyInfo);
                printVRA.FillVoucher(Adjustment.ToList());
                // The amount in words is taken from the sum of Credit over the adjustment lines,
                // while the printed amount below sums Debit over Voucher.
                printVRA.Title(SecurityStuffs.GetUserName(SecurityStuffs.GetUserId()) +
                               ResourceTable.GetString(78669) +
                               NumberToWordsConverter.DecimalToCurrencyWords(
                                   Adjustment.Sum(s => s.Credit).GetValueOrDefault()));
                printVRA.FillVoucherType(Header);
                // The summary stream is used when no report is selected or the selected report's
                // ID is 13. Any other ID loads that report's own stream.
                Stream printStream1 = SummaryReportStream;
                if (SelectedReport != null)
                {
                    if (Library.Utility.GetReportID(SelectedReport) != 13)
                    {
                        printStream1 = Library.Utility.Instance.GetReportStream(Library.Utility.GetReportID(SelectedReport));
                    }
                }

                state.rptVoucher.LoadLayout(printStream1);
                state.rptVoucher.DataSource = new List<VRA_Print> { printVRA };
                state.head = HeadsColl.Where(state.IsAdjustmentHead).FirstOrDefault();
                state.amount = Voucher.Sum(s => s.Debit).GetValueOrDefault().ToString(Library.Utility.Currency);
            }
            else
            {
                // FirstOrDefault followed by Head_Name throws if no head matches IsHeaderHead. The
                // same holds for head in the loop below when a line's Head_Id has no match in HeadsColl.
                mainHead = HeadsColl.Where(state.IsHeaderHead).FirstOrDefault().Head_Name;

                foreach (var itm in Voucher)
                {
                    var head = HeadsColl
                        .Where(s => s.Id == itm.Head_Id)
                        .FirstOrDefault();
                    itm.Undo = Library.Utility.GetStringForPrinting(head.Head_Name) +
                               (Library.Utility.GetStringForPrinting(itm.Remarks).Length > 0
                                   ? (" (" + itm.Remarks)
                                   : "");
                    // A missing Debit is set to zero here, and Debit is then used as a filter:
                    // only lines with Debit > 0 reach the report below, and the printed total sums
                    // the same Debit, so each line's own Debit decides whether it prints and what
                    // total is printed.
                    itm.Debit = itm.Debit ?? Utility.DecimalZero;

                    // Overwrites Head_Rate_1 with the head's opening balance and Credit with its
                    // ledger balance across all branches. After this loop, Credit on these lines
                    // no longer holds the entered credit.
                    var ledgerBalance = RepositoryServiceRouter.Instance.GetLedgerBalanceForAllBranches(head);
                    itm.Head_Rate_1 = ledgerBalance.OpeningBalance;
                    itm.Credit = ledgerBalance.LedgerBalance;
                    itm.Inv_Date =
                        (itm.Cheque_Date ?? itm.Inv_Date ?? DateTime.Now).Date
                        .Add((itm.Inv_Date ?? DateTime.Now).TimeOfDay);
                }

                var printVRA = Library.Utility.CreateVRAObject();
                printVRA.FillCompanyInformations(CompanyInfo);
                printVRA.FillVoucher(Voucher.Where(s => s.Debit > 0).ToList());
                printVRA.CreateAging(mainHead);
                printVRA.Title(SecurityStuffs.GetUserName(SecurityStuffs.GetUserId()) +
                          ResourceTable.GetString(78669) +
                          NumberToWordsConverter.DecimalToCurrencyWords(
                              Voucher.Sum(s => s.Debit).GetValueOrDefault()));
                printVRA.FillVoucherType(Header);
                // The Count check guards the Voucher[0] access. Only the first line's bill-wise
                // payments with a positive debit go into the adjustment section.
                if (Voucher.Count() > 0 && Voucher[0].Inv_BillWise_payment != null)
                {
                    printVRA.FillAdjustment(Voucher[0].Inv_BillWise_payment
                        .Where(s => s.debit > 0)
                        .ToList());
                }

                // Same choice as the summary branch, but the detail stream is kept for no
                // selection or report ID 12.
                Stream printStream2 = DetailReportStream;
                if (SelectedReport != null)
                {
                    if (Library.Utility.GetReportID(SelectedReport) != 12)
                    {
                        printStream2 = Library.Utility.Instance.GetReportStream(Library.Utility.GetReportID(SelectedReport));
                    }
                }

                Library.Utility.CreateFolderIfNotExists(typeof(VRA_Print));
                state.rptVoucher.LoadLayout(printStream2);
                state.rptVoucher.DataSource = new List<VRA_Print> { printVRA };
                state.head = HeadsColl.Where(state.HasNonZeroVoucherHead).FirstOrDefault();
                state.amount = Voucher.Sum(s => s.Debit).GetValueOrDefault().ToString(Library.Utility.Currency);
            }

            // Preview takes precedence: when it is enabled, the report is shown and not sent to
            // the printer. When neither setting is on, nothing is output, but receipts are still
            // sent below.
            if (DefaultSettings.Voucher_Preview.GetValueOrDefault())
            {
                Views.DxPreview preview = Views.DxPreview.GetInstance();
                Library.Utility.RegeneratePageNumbers(state.rptVoucher);
                preview.PreviewControl.DocumentSource = state.rptVoucher;
                preview.Value = true;
                preview.Show();
            }
            else if (DefaultSettings.Voucher_Print.GetValueOrDefault())
            {
                Library.Utility.RegeneratePageNumbers(state.rptVoucher);
                state.rptVoucher.Print();
            }

            // SendReceipts is an instance method of state, so it sees the report, head and amount
            // set above.
            Thread receiptThread = new Thread(state.SendReceipts);
            // The apartment state must be set before Start, since it cannot be changed once the
            // thread runs.
            receiptThread.SetApartmentState(ApartmentState.STA);
            receiptThread.Start();
            logger.Info(ResourceTable.GetString(78673));
        }

        /// <summary>
        /// Returns true only when Credit is positive and the head with the row's Head_Id belongs to
        /// the current company. When no head matches, DefaultIfEmpty(0) makes the comparison use
        /// company id 0.
        /// </summary>
        private bool IsLedgerForBranchHead(General_Ledger s)
        {
            if (s.Credit > 0)
            {
                return HeadsBy
                    .Where(h => h.Id == Convert.ToInt64(s.Head_Id))
                    .Select(sh => sh.company_Id)
                    .DefaultIfEmpty(0)
                    .First() == SecurityStuffs.GetCompanyId();
            }

            return false;
        }

        /// <summary>
        /// Applies the same test as IsLedgerForBranchHead: a positive Credit and a head owned by
        /// the current company.
        /// </summary>
        private bool IsLedgerForCustomerHead(General_Ledger s)
        {
            if (s.Credit > 0)
            {
                return HeadsBy
                    .Where(h => h.Id == Convert.ToInt64(s.Head_Id))
                    .Select(sh => sh.company_Id)
                    .DefaultIfEmpty(0)
                    .First() == SecurityStuffs.GetCompanyId();
            }

            return false;
        }

        /// <summary>
        /// Differs from the other two predicates in testing Amount rather than Credit. A row with
        /// zero or negative Amount is rejected before any head lookup.
        /// </summary>
        private bool IsLedgerForSupplierHead(General_Ledger s)
        {
            if (s.Amount > 0)
            {
                return HeadsBy
                    .Where(h => h.Id == Convert.ToInt64(s.Head_Id))
                    .Select(sh => sh.company_Id)
                    .DefaultIfEmpty(0)
                    .First() == SecurityStuffs.GetCompanyId();
            }

            return false;
        }
    }
}
