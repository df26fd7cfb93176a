/*
 * Builds SQL text for special ledger heads and runs the tax report and bill-wise balance queries
 * on the shared Dapper connection. getSpecialLedgerString compares a head's id with head ids held
 * in BranchContext.Current and returns a "Union Select … from SpecialHeads" clause that can only
 * follow another select. getTaxReports fills a report template for a date range, maps the rows to
 * clsTaxReport, then runs a second query on Customers to set the GST type of rows that carry tax.
 * getCustomerTranBalance and getVendorTranBalance fill bill-wise balance templates, map the rows,
 * and for the "Statement" type adjust those rows in place.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Common.Utilities;
using Dapper;
using Heads = Business.Data.Heads;
using Business.Data;

namespace InvPlusDBProvider
{
    public partial class SQLHelperInvPlus : IDBProvider.ISqlHelper
    {
        #region getSpecialLedgerString
        /// <summary>
        /// The checks are separate ifs, not else-ifs, so a head id equal to more than one context
        /// id picks up the subqueries of every matching block. Each subquery ends in " Union All"
        /// so the joined text can be trimmed in one step later.
        /// </summary>
        public string getSpecialLedgerString(Heads head)
        {
            string sWhare = "";
            if (head.HeadId == BranchContext.Current.LossAndProfitHeadId)
            {
                // The IN list repeats the same branch id, so it matches that one branch only.
                sWhare = string.Concat(sWhare, " Select LedgerHeadId From SpecialHeads Where (GROUPName='BalanceSheet') And BranchID In (", ResolvedBranchId, ",", ResolvedBranchId, ") Union All");
                sWhare = string.Concat(sWhare, " Select LedgerHeadId From SpecialHeads Where Flag='PL' And BranchID In (", ResolvedBranchId, ", ", ResolvedBranchId, ")  Union All");
            }
            if (head.HeadId == BranchContext.Current.SalesLedgersHeadId)
            {
                sWhare = string.Concat(sWhare, " Select LedgerHeadId From SpecialHeads Where Flag='PC' And BranchID In (", ResolvedBranchId, ", ", ResolvedBranchId, ")  Union All");
                sWhare = string.Concat(sWhare, " Select LedgerHeadId From SpecialHeads Where IfNull(IsConsideredForTax,0)=1 And BranchID In (", ResolvedBranchId, ",", ResolvedBranchId, ") Union All");
            }
            if (head.HeadId == BranchContext.Current.SalesHeadId)
            {
                // The four-element IN lists here still hold a single branch id, repeated four
                // times.
                sWhare = string.Concat(new object[] { sWhare, " Select LedgerHeadId From SpecialHeads Where Flag='PC' And BranchID In (", ResolvedBranchId, ",", ResolvedBranchId, ",", ResolvedBranchId, ",", ResolvedBranchId, ") Union All" });
                sWhare = string.Concat(new object[] { sWhare, " Select LedgerHeadId From SpecialHeads Where (GROUPName='BalanceSheet') And BranchID In (", ResolvedBranchId, ",", ResolvedBranchId, ",", ResolvedBranchId, ",", ResolvedBranchId, ") Union All" });
                sWhare = string.Concat(new object[] { sWhare, " Select LedgerHeadId From SpecialHeads Where IfNull(IsConsideredForTax,0)=1 And Flag='PC' And BranchID In (", ResolvedBranchId, ",", ResolvedBranchId, ",", ResolvedBranchId, ",", ResolvedBranchId, ") Union All" });
                sWhare = string.Concat(new object[] { sWhare, " Select LedgerHeadId From SpecialHeads Where Flag='S' And BranchID In (", ResolvedBranchId, ",", ResolvedBranchId, ",", ResolvedBranchId, ",", ResolvedBranchId, ")  Union All" });
            }
            if (head.HeadId == BranchContext.Current.PurchaseLedgersHeadId)
            {
                // Purchase blocks filter with BranchID equal to the branch instead of an IN list;
                // the rows selected are the same.
                sWhare = string.Concat(sWhare, " Select LedgerHeadId From SpecialHeads Where Flag='P' And BranchID=", ResolvedBranchId, " Union All");
                sWhare = string.Concat(sWhare, " Select LedgerHeadId From SpecialHeads Where IfNull(IsConsideredForTax,0)=1 And BranchID=", ResolvedBranchId, "  Union All");
                sWhare = string.Concat(sWhare, " Select LedgerHeadId From SpecialHeads Where (GROUPName='BalanceSheet') And BranchID=", ResolvedBranchId, " Union All");
                sWhare = string.Concat(sWhare, " Select LedgerHeadId From SpecialHeads Where Flag='PR' And BranchID=", ResolvedBranchId, "  Union All");
            }
            if (head.HeadId == BranchContext.Current.PurchaseHeadId)
            {
                sWhare = string.Concat(sWhare, " Select LedgerHeadId From SpecialHeads Where Flag='P' And BranchID=", ResolvedBranchId, " Union All");
                sWhare = string.Concat(sWhare, " Select LedgerHeadId From SpecialHeads Where (GROUPName='BalanceSheet') And BranchID=", ResolvedBranchId, " Union All");
                sWhare = string.Concat(sWhare, " Select LedgerHeadId From SpecialHeads Where IfNull(IsConsideredForTax,0)=1 And Flag='P' And BranchID=", ResolvedBranchId, " Union All");
                sWhare = string.Concat(sWhare, " Select LedgerHeadId From SpecialHeads Where Flag='PR' And BranchID=", ResolvedBranchId, "  Union All");
            }
            if (head.HeadId == BranchContext.Current.TaxLedgersHeadId)
            {
                // Tax ledgers also filter on the current financial year, and they accept rows
                // whose ParentBranchID is the branch as well as rows whose own BranchID is.
                sWhare = string.Concat(new object[] { sWhare, " Select LedgerHeadId From SpecialHeads Where IfNull(IsConsideredForTax,0)=1 And ((FinancialYearID=", BranchContext.Current.FinancialYear.YearId, " And BranchID=", ResolvedBranchId, ") Or (FinancialYearID=", BranchContext.Current.FinancialYear.YearId, " And ParentBranchID=", ResolvedBranchId, ")) Union All" });
                sWhare = string.Concat(new object[] { sWhare, " Select LedgerHeadId From SpecialHeads Where (GROUPName='BalanceSheet') And ((FinancialYearID=", BranchContext.Current.FinancialYear.YearId, " And BranchID=", ResolvedBranchId, ") Or (FinancialYearID=", BranchContext.Current.FinancialYear.YearId, " And ParentBranchID=", ResolvedBranchId, ")) Union All" });
            }
            if (sWhare.Length > 0)
            {
                // Drops the last 10 characters, which are always " Union All" (a space, "Union", a
                // space, "All"). A fragment ending in "  Union All" with two spaces keeps one
                // trailing space, which SQL ignores.
                sWhare = sWhare.Substring(0, sWhare.Length - 10);
            }
            // When no block matched, sWhare is still empty, so the method returns "" and adds no
            // union to the caller's query.
            if (!string.IsNullOrEmpty(sWhare))
            {
                // The inner Union All can list the same ledger id more than once; the IN test
                // ignores duplicates. The outer Union also drops rows that repeat rows of the
                // preceding select.
                sWhare = string.Concat("  Union Select  LedgerName,  LedgerHeadId,   LedgerGroup,   ValSign,isDebit,EmpID,Flag,IfNUll(LedgerRemark,'') LedgerRemark,SpecialHeadNature,AddedBy,EntryDate,LupDate, ModifiedBy,IfNull(IsConsideredForTax,0) IsConsideredForTax  from SpecialHeads Where LedgerHeadID In (", sWhare, ") ");
            }
            return sWhare;
        }
        #endregion

        /// <summary>
        /// With groupByHSNCode set, the template gets a Group By on LedgerID and TransactionType
        /// plus an order on Number. Otherwise an empty string is passed and no grouping text is
        /// added.
        /// </summary>
        public System.Collections.Generic.List<Business.Data.clsTaxReport> getTaxReports(DateTime fromDate, DateTime toDate, bool groupByHSNCode)
        {
            string GroupBy = "";
            if (groupByHSNCode)
            {

                GroupBy = "   Group By  LedgerID,TransactionType Order By Number";

            }
            string ledgers = "";
            List<clsTaxReport> Result;
            // Dates are turned into SQLite date text before they go into the template. Rows come
            // back as dynamic, so each property below is read by column name.
            var groupInvoicerecord = DbInstnace.DbConnection.Query<dynamic>(SQLTaxReport.replaceParameters(fromDate.to_SQLiteDate(), toDate.to_SQLiteDate(), GroupBy));
            // TransactionType fills both GroupNature and TranType. Number goes to notes and
            // ERPPrefix to invoiceNo. RoundUp is fixed at 0 and Sac at "".
            Result = groupInvoicerecord.Select(x => new clsTaxReport()
            {
                Billamount = x.BillAmt,
                BookType = x.VchType,
                Cashorcredit = x.CashOrCredit,
                Cgst = x.CgstAmt,
                Date = x.VchDate,
                FromDate = fromDate,
                GroupName = x.LedgerGroup,
                GroupNature = x.TransactionType,
                Igst = x.IgstAmt,
                LastUpdated = x.LastUpdated,
                MKT = x.MKT,
                notes = x.Number,
                PartyName = x.PartyName,
                RoundUp = 0,
                Sac = "",
                Sgst = x.SgstAmt,
                Tax = x.Tax,
                TaxRate = x.Rate,
                toDate = toDate,
                VchNo = x.VchNo,
                TranType = x.TransactionType,
                LedgerId = x.LedgerID,
                invoiceNo = x.ERPPrefix
            }).ToList();

            // A Cashorcredit value of exactly one space is shown as "Cash"; an empty string or
            // null is left as it is.
            Result.Where(x => x.Cashorcredit == " ").ForEachParallel(x =>
            {
                x.Cashorcredit = "Cash";
            });
            // Collects the distinct ledger ids of rows with nonzero tax as a comma list, e.g. rows
            // for ledgers 5, 9, 5 give "5,9". An empty list skips the customer lookup, and
            // CustomerGSTType is then never set.
            ledgers = String.Join(",", Result.Where(x => x.Tax != 0).Select(x => x.LedgerId).Distinct());

            if (ledgers.Length > 0)
            {
                // The id list goes straight into the IN clause and is matched against CustomerID.
                var CustomerDetails = DbInstnace.DbConnection.Query<Customer_Master>("Select * from Customers Where   CustomerID In(" + ledgers + ") ").ToList();
                foreach (var tax in Result.Where(x => x.Tax != 0))
                {
                    // When no customer has this ledger id, Cus is null and the null-conditional
                    // call below gives null.
                    var Cus = CustomerDetails.FirstOrDefault(x => x.CustomerID == tax.LedgerId);


                    // The GST type is the customer object's ToString text, replaced by "" when
                    // is_Empty reports it empty.
                    string custGstType = Cus?.ToString();
                    tax.CustomerGSTType = (custGstType.is_Empty(true) ? "" : custGstType);

                }

            }

            return Result;
        }
        /// <summary>
        /// The party is formatted by StringFormatting and passed into the template with the type
        /// and the extra where clause. Nullable amount and group columns go through ValueOrdefault;
        /// the adjustment amounts start at 0 and Crdr starts at "".
        /// </summary>
        public System.Collections.Generic.List<Business.Data.Invoice_BillWise_payment> getCustomerTranBalance(Heads objParty, string type, string additionalWhareClause)
        {
            List<Invoice_BillWise_payment> balReport = default;
            balReport = DbInstnace.DbConnection.Query<dynamic>(SQLCustomerBillwiseBalance.replaceParameters(objParty.StringFormatting(), type, additionalWhareClause)).Select(row => new Invoice_BillWise_payment
            {
                PartyID = row.PartyID,
                PartyName = row.PartyName,
                PartyGroupID = row.PartyGroupID.ValueOrdefault(),
                OrguinalBillamount = row.OrgBillAmount.ValueOrdefault(),
                GroupName = row.Group_Name,
                Billwiseid = row.BillWiseID,
                BillNo = row.BillNo,
                BillDate = row.BillDate,
                Billamount = row.BillAmount.ValueOrdefault(),
                Balance = row.BillBalance,
                Accountbalnce = row.AccountBalance,
                Overallbalnce = row.overallbalance,
                DocType = row.DocType,
                AdjAmtCr = 0,
                AdjAmtDr = 0,
                Crdr = ""
            }).ToList();
            // Only the "Statement" type is post-processed. Any other type returns the mapped rows
            // unchanged.
            if (type == "Statement")
            {
                balReport.ForEachParallel(row =>
                {
                    // An opening-balance row with a balance of zero or below shows 0. Crdr is
                    // still "" at this point, because the Dr mark is set only further down, so it
                    // does not reach NetBalance.
                    if (row.BillNo == "Being Opening Balance" && row.Balance <= 0)
                    {
                        row.NetBalance = string.Concat(0, row.Crdr.empty_Or_ADMIN_IfBlank(true));
                    }
                    else
                    {
                        // For example, a bill with Balance 250 gets "250" followed by whatever
                        // empty_Or_ADMIN_IfBlank returns for its Crdr.
                        row.NetBalance = string.Concat(row.Balance, row.Crdr.empty_Or_ADMIN_IfBlank(true));
                    }
                });

                // Only rows whose BillNo equals this exact literal have their four amounts
                // negated. NetBalance was already built above, so it keeps the balance before
                // negation.
                balReport.Where(x => x.BillNo == "ADMIN_val_IfBlank(false)").ForEachParallel(x =>
                {
                    x.Billamount = -x.Billamount;
                    x.Balance = -x.Balance;
                    x.Accountbalnce = -x.Accountbalnce;
                    x.Overallbalnce = -x.Overallbalnce;
                });
                // A positive party balance marks the opening-balance row "Dr". A zero or negative
                // balance leaves Crdr as "".
                if (objParty.BalanceAmount > 0)
                {
                    balReport.Where(x => x.BillNo == "Being Opening Balance").ForEachParallel(row => row.Crdr = "Dr");
                }
            }

            return balReport;

        }
        /// <summary>
        /// Mirrors the customer method with the vendor template. Only the Dr/Cr marking at the end
        /// differs.
        /// </summary>
        public System.Collections.Generic.List<Business.Data.Invoice_BillWise_payment> getVendorTranBalance(Business.Data.Heads objParty, string type, string additionalWhareClause)
        {
            List<Invoice_BillWise_payment> balReport = default;
            balReport = DbInstnace.DbConnection.Query<dynamic>(SQLVendorBillwiseBalance.replaceParameters(objParty.StringFormatting(), type, additionalWhareClause)).Select(row => new Invoice_BillWise_payment
            {
                PartyID = row.PartyID,
                PartyName = row.PartyName,
                PartyGroupID = row.PartyGroupID.ValueOrdefault(),
                OrguinalBillamount = row.OrgBillAmount.ValueOrdefault(),
                GroupName = row.Group_Name,
                Billwiseid = row.BillWiseID,
                BillNo = row.BillNo,
                BillDate = row.BillDate,
                Billamount = row.BillAmount.ValueOrdefault(),
                Balance = row.BillBalance,
                Accountbalnce = row.AccountBalance,
                Overallbalnce = row.overallbalance,
                DocType = row.DocType,
                AdjAmtCr = 0,
                AdjAmtDr = 0,
                Crdr = ""
            }).ToList();
            if (type == "Statement")
            {
                balReport.ForEachParallel(row =>
                {
                    if (row.BillNo == "Being Opening Balance" && row.Balance <= 0)
                    {
                        row.NetBalance = string.Concat(0, row.Crdr.empty_Or_ADMIN_IfBlank(true));
                    }
                    else
                    {
                        row.NetBalance = string.Concat(row.Balance, row.Crdr.empty_Or_ADMIN_IfBlank(true));
                    }
                });

                balReport.Where(x => x.BillNo == "ADMIN_val_IfBlank(false)").ForEachParallel(x =>
                {
                    x.Billamount = -x.Billamount;
                    x.Balance = -x.Balance;
                    x.Accountbalnce = -x.Accountbalnce;
                    x.Overallbalnce = -x.Overallbalnce;
                });
                // For vendors, a positive balance marks the opening row "Cr" and a negative one
                // "Dr". A zero balance leaves Crdr as "".
                if (objParty.BalanceAmount > 0)
                {
                    balReport.Where(x => x.BillNo == "Being Opening Balance").ForEachParallel(row => row.Crdr = "Cr");
                }
                else if (objParty.BalanceAmount < 0)
                {
                    balReport.Where(x => x.BillNo == "Being Opening Balance").ForEachParallel(row => row.Crdr = "Dr");
                }
            }
            return balReport;
        }
    }
}
