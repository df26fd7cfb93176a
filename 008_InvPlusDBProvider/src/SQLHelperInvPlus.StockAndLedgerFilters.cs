/*
 * Holds the filter and update logic used when building stock reports and ledger extracts, each
 * piece as a small nested class whose fields are filled in before its methods are called as
 * predicates or per-row actions. The stock filters match report rows by item, unit or as-of date,
 * and the customer filter matches customers to a tax report. The ledger context runs a query for a
 * single ledger and, for special heads, overwrites its totals from a whole-financial-year extract.
 * The head updater copies head details onto ledger rows and picks a book type. The date and head
 * checks read the current branch's financial year and special-head list.
 */
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Linq;
using System.Text;
using Business.Data;
using Dapper;
using IDBProvider;
using NLog;

namespace InvPlusDBProvider
{
    public partial class SQLHelperInvPlus : ISqlHelper
    {
        /// <summary>
        /// Item and AsOfDate must be set before use; SetReportItem copies the item's name onto each
        /// report row.
        /// </summary>
        private sealed class StockReportFilter
        {
            public Items Item;
            public DateTime AsOfDate;
            public Func<Items_StockReports, bool> Predicate;

            internal void SetReportItem(Items_StockReports report)
            {
                report.Name = Item.Item_Name;
            }

            internal bool MatchesReportDate(Items_StockReports report)
            {
                string status = report.ItemGroupName;
                // CompareTo must return exactly zero, so any difference in the time of day counts
                // as a different date.
                bool sameDate = AsOfDate.CompareTo(BranchContext.Current.FinancialYear.StartDate) == 0;
                // The row passes only if its ItemGroupName equals one of two string-table entries,
                // chosen by whether AsOfDate is the financial year start.
                return status == (sameDate ? StringTable.Get(27814) : StringTable.Get(27835));
            }
        }

        /// <summary>
        /// One UnitId serves two checks: the uom part of a stock key and the Unit_Id of a unit
        /// type.
        /// </summary>
        private sealed class UnitIdFilter
        {
            public long UnitId;

            internal bool MatchesKey(StockKey<long, string> key)
            {
                return key.uom == UnitId;
            }

            internal bool MatchesUnitType(Unit_type unitType)
            {
                return unitType.Unit_Id == UnitId;
            }
        }

        private sealed class StockReportKeyFilter
        {
            public long ItemId;

            /// <summary>
            /// Both methods match report rows by ItemId in the same way.
            /// </summary>
            internal bool MatchesItemId(Items_StockReports report)
            {
                return report.ItemId == ItemId;
            }

            internal bool MatchesItemIdSecond(Items_StockReports report)
            {
                return report.ItemId == ItemId;
            }
        }

        /// <summary>
        /// Owner and Sql must be set before LoadLedger, and Head and CurrentLedger before
        /// ApplyLedgerTotals.
        /// </summary>
        private sealed class LedgerExtractContext
        {
            public General_Ledger Ledger;
            public SQLHelperInvPlus Owner;
            public StringBuilder Sql;
            public Heads Head;
            public General_Ledger CurrentLedger;

            internal void LoadLedger()
            {
                // The buffered argument depends on whether a stored integer is nonzero;
                // FirstOrDefault leaves Ledger null when the query returns no rows.
                Ledger = SqlMapper.Query<General_Ledger>(Owner.DbInstnace.DbConnection, Sql.ToString(), null, null, EmbeddedResources.GetInt(1) != 0, null, null).FirstOrDefault();
            }

            internal void ApplyLedgerTotals()
            {
                string[] specialHeadIds = BranchContext.Current.SpecialHeadIds;
                long headId = Head.HeadId;
                // The head id is compared as a string against the branch's special-head list;
                // other heads return without changing CurrentLedger.
                bool isSpecialHead = specialHeadIds.Contains(headId.ToString());
                if (!isSpecialHead)
                {
                    return;
                }

                List<General_Ledger> extract = Owner.getSpecialLedgerExtract(Head, BranchContext.Current.FinancialYear.StartDate, BranchContext.Current.FinancialYear.EndDate);
                // Debit and Credit are replaced, not added to, by sums over the extract, so an
                // empty extract sets both to zero.
                CurrentLedger.Debit = extract.Sum(ledger => DelegateCache.Instance.GetLedgerDebit(ledger));
                CurrentLedger.Credit = extract.Sum(ledger => DelegateCache.Instance.GetLedgerCredit(ledger));
            }
        }

        private sealed class HeadLedgerUpdater
        {
            public Heads Head;

            /// <summary>
            /// Null Debit and Credit become zero, so later sums and displays never see null
            /// amounts.
            /// </summary>
            internal void ApplyLedgerUpdate(General_Ledger ledger)
            {
                ledger.Party_Account_Name = Head.Head_Name;
                ledger.head_id = new long?(Head.HeadId);
                decimal? amount = ledger.Debit;
                ledger.Debit = new decimal?(amount.GetValueOrDefault());
                amount = ledger.Credit;
                ledger.Credit = new decimal?(amount.GetValueOrDefault());
            }

            /// <summary>
            /// Unlike ApplyLedgerUpdate, this uses the head's PrintName, links the Head object and
            /// also sets BookType.
            /// </summary>
            internal void ApplyLedgerFields(General_Ledger ledger)
            {
                ledger.Head = Head;
                ledger.Party_Account_Name = Head.PrintName;
                ledger.head_id = new long?(Head.HeadId);
                decimal? amount = ledger.Debit;
                ledger.Debit = new decimal?(amount.GetValueOrDefault());
                amount = ledger.Credit;
                ledger.Credit = new decimal?(amount.GetValueOrDefault());
                string entryCode = ledger.VOUCHER_TYPE;

                // The book type is chosen from the voucher type's length and one of its
                // characters; a code that matches no branch leaves BookType as it was.
                if (entryCode != null)
                {
                    int length = entryCode.Length;
                    if (length == EmbeddedResources.GetInt(1))
                    {
                        char code = entryCode[EmbeddedResources.GetInt(0)];
                        if (code == EmbeddedResources.GetInt(53))
                        {
                            ledger.BookType = SingletonHolder402.com();
                        }
                        else if (code == EmbeddedResources.GetInt(54))
                        {
                            ledger.BookType = SingletonHolder405.cos();
                        }
                        else if (code == EmbeddedResources.GetInt(51))
                        {
                            ledger.BookType = SingletonHolder403.coo();
                        }
                        else if (code == EmbeddedResources.GetInt(51) + 2)
                        {
                            ledger.BookType = SingletonHolder404.coq();
                        }
                        else if (code == EmbeddedResources.GetInt(51) + 3)
                        {
                            ledger.BookType = SingletonHolder401.cok();
                        }
                    }
                    else if (length == EmbeddedResources.GetInt(4))
                    {
                        char code = entryCode[EmbeddedResources.GetInt(1)];
                        if (code == EmbeddedResources.GetInt(51))
                        {
                            // For this length, a matching character is not enough: the whole
                            // voucher type must also equal a string-table entry.
                            if (entryCode == StringTable.Get(27813))
                            {
                                ledger.BookType = SingletonHolder398.coe();
                            }
                        }
                        else if (code == EmbeddedResources.GetInt(52))
                        {
                            if (entryCode == StringTable.Get(27808))
                            {
                                ledger.BookType = SingletonHolder400.coi();
                            }
                        }
                    }
                }

                // This check runs last, so a matching table name overrides any book type set from
                // the voucher type and also sets head_name.
                if (ledger.TableName == StringTable.Get(27823))
                {
                    ledger.BookType = SingletonHolder407.cow();
                    ledger.head_name = SingletonHolder408.coy();
                }
            }
        }

        private sealed class CustomerTaxFilter
        {
            public clsTaxReport TaxReport;

            internal bool MatchesCustomerTax(Customer_Master customer)
            {
                long customerId = customer.CustomerID;
                long? taxCustomerId = TaxReport.CustomerId;
                // Without the HasValue test, a null tax customer id would default to 0 and match a
                // customer with id 0; with it, a null id matches no customer.
                return customerId == taxCustomerId.GetValueOrDefault() & taxCustomerId.HasValue;
            }
        }

        private sealed partial class CustomerBalanceContext
        {
        }
    }
}
