/*
 * Fills the shared dashboard data object and an eight-day invoice table from the inventory
 * database, then supplies small single-field holder classes whose methods act as predicates or
 * loaders. PostSalesPayments reads one multi-result batch in a fixed order and writes each figure
 * onto Parent.data. BuildInvoiceSummary runs its own query and turns the daily totals into rows.
 * Both check Parent.cancellationToken first and skip all database work once it is cancelled.
 */
using Business.Data;
using Dapper;
using DevExpress.Mvvm.UI.Interactivity;
using DevExpress.Xpf.Dialogs;
using DevExpress.Xpf.Grid;
using DevExpress.Xpf.LayoutControl;
using DevExpress.Xpf.Ribbon;
using InventoryPlus.Models;
using InventoryPlus.ViewModel;
using ModelBase;
using Newtonsoft.Json;
using NLog;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Linq;
using System.Reflection;
using System.Windows;
using System.Windows.Media.TextFormatting;
using System.Xml.Serialization;
using static LocalResources.TranslateMessages;
namespace InventoryPlus.ViewModel

{
    public partial class MainViewModel : DevExpress.Mvvm.BindableBase
    {
        #region Old App details Calculations

        private sealed partial class ReportBuilder2
        {
            /// <summary>
            /// Returns the same Parent.data instance it fills. On cancellation that instance is
            /// returned untouched and no query is run.
            /// </summary>
            internal object PostSalesPayments()
            {
                if (Parent.cancellationToken.IsCancellationRequested)
                    return Parent.data;

                // Result sets are consumed strictly in sequence, so every Read below must match
                // the order of the SELECTs in query. Reordering one read shifts every later figure
                // onto the wrong field.
                using (SqlMapper.GridReader resultSets = InvPlusDbHelper.Instance.invDB.QueryMultiple(query.ToString()))
                {
                    List<Sales_payment> Cash_Balance = resultSets.Read<Sales_payment>().ToList();
                    decimal Chk_Balance = resultSets.Read<decimal>().Sum();
                    // A nonzero total from the second set is added as one extra payment stamped
                    // with the current time. With a zero total, Cash_Balance holds only the rows
                    // from the first set.
                    if (Chk_Balance != 0m)
                    {
                        Cash_Balance.Add(new Sales_payment
                        {
                            dateAdded = DateTime.Now,
                            paid = Chk_Balance
                        });
                    }
                    Parent.data.Cash_Balance = Cash_Balance;

                    List<string> APilist = resultSets.Read<string>().ToList();
                    // Only the number of rows in this set is kept; the strings themselves are
                    // discarded.
                    Parent.data.No_Sales_Days = APilist.Count;

                    // A NULL or empty result becomes 0 here instead of staying null.
                    Parent.data.Balance = resultSets.Read<decimal?>().FirstOrDefault().GetValueOrDefault();
                    Parent.data.Balance1 = resultSets.Read<decimal?>().FirstOrDefault().GetValueOrDefault();

                    Parent.data.Invoice_Count = resultSets.Read<long>().FirstOrDefault();
                    Parent.data.Invoice_Retail_Amount = resultSets.Read<decimal>().FirstOrDefault();

                    decimal Sales = resultSets.Read<decimal>().FirstOrDefault();
                    decimal Cost = resultSets.Read<decimal>().FirstOrDefault();
                    // For example, a Sales value of 1500 and a Cost value of 900 store 600.
                    Parent.data.Gross_Profit = Sales - Cost;

                    Parent.data.Repair_Count = resultSets.Read<long>().FirstOrDefault();
                    Parent.data.Repair_Retail_Amount = resultSets.Read<decimal>().FirstOrDefault();
                    Parent.data.Fee = resultSets.Read<decimal>().FirstOrDefault();
                }
                return Parent.data;
            }

            /// <summary>
            /// Returns null when cancelled or when any step throws.
            /// </summary>
            internal DataTable BuildInvoiceSummary()
            {
                if (Parent.cancellationToken.IsCancellationRequested)
                    return null;
                decimal value;
                try
                {
                    DataTable table = new DataTable();
                    table.Columns.AddRange(new DataColumn[] { new DataColumn("Cash_Balance", typeof(int)),
                                                         new DataColumn("Bank_Balance", typeof(int)),
                                                         new DataColumn("Balance", typeof(decimal)) });

                    // The query keeps only days within the seven days before loginDate up to
                    // loginDate, and no later than dateString. Totals are grouped per calendar
                    // day.
                    string sql = @"Select Convert(date,InvoiceDate) as InvoiceDate, ISNULL(SUM(Total),0) as InvoiceTotal
                                   From Invoice
                                   Where Convert(date,InvoiceDate) between @fromDate and @toDate
                                   and Convert(date,InvoiceDate) <= CONVERT(date, @dateString)
                                   Group by Convert(date,InvoiceDate)";

                    IEnumerable<InvoiceSummaryReport> invoices = InvPlusDbHelper.Instance.invDB.Query<InvoiceSummaryReport>(sql,
                        new { fromDate = loginDate.Date.AddDays(-7), toDate = loginDate.Date, dateString });

                    // ToDictionary throws on a repeated key, but grouping by date gives one row
                    // per day. A row with a NULL InvoiceDate throws here and is caught below.
                    Dictionary<DateTime, decimal> totals = invoices.ToDictionary(p => p.InvoiceDate.Value.Date, p => p.InvoiceTotal.GetValueOrDefault(0m));

                    table.MinimumCapacity = 8;
                    // Adds eight rows, oldest first. dayOffset 7 is seven days before loginDate,
                    // and 0 is loginDate itself.
                    for (int dayOffset = 7; dayOffset >= 0; dayOffset--)
                    {
                        DateTime day = loginDate.Date.AddDays(dayOffset * -1);
                        decimal amount = totals.TryGetValue(day.Date, out value) ? value : 0m;
                        // Each row holds month, day and amount in the three columns declared
                        // above. A day with no invoices gets 0.
                        table.Rows.Add(new object[] { day.Month, day.Day, amount });
                    }

                    return table;
                }
                catch (Exception ex)
                {
                    // Any exception is logged and the method returns null.
                    NLogger.Error(logger, ex, "");
                }
                return null;
            }
        }

        #endregion

        /// <summary>
        /// The caller sets head before calling GetLedgerBalance.
        /// </summary>
        private sealed class HeadLedgerLoader
        {
            public Heads head;

            internal General_Ledger GetLedgerBalance()
            {
                return RepositoryServiceRouter.Instance.GetLedgerBalanceForAllBranches(head);
            }
        }

        private sealed class RecentCompanyFileFilter
        {
            public string file;

            /// <summary>
            /// The comparison ignores case because both sides are lowercased. It throws if either
            /// path is null.
            /// </summary>
            internal bool MatchesFile(RecentCompannies s)
            {
                return s.filePath.ToLower() == file.ToLower();
            }
        }

        private sealed class RecentCompanyFileMatcher
        {
            public string file;

            internal bool MatchesFileName(RecentCompannies s)
            {
                return s.filePath.ToLower() == file.ToLower();
            }
        }

        private sealed class RecentCompanyPathFilter
        {
            public string file;

            /// <summary>
            /// Only file is lowercased, so a match needs s.filePath to already be entirely
            /// lowercase.
            /// </summary>
            internal bool MatchesCompanyName(RecentCompannies s)
            {
                return string.Equals(s.filePath, file.ToLower());
            }

            internal bool MatchesCompanyPath(RecentCompannies s)
            {
                return string.Equals(s.filePath, file.ToLower());
            }
        }

        private sealed partial class AssemblyContext
        {
            /// <summary>
            /// Set by the code that creates an AssemblyContext; nothing in this class assigns these
            /// fields.
            /// </summary>
            public Assembly mainAssembly;
            public MainViewModel OwnerViewModel;
        }
    }
}
