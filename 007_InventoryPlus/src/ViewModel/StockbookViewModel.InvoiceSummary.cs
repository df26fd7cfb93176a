/*
 * Builds an invoice summary report by joining resource strings, the database name, a period number
 * and the caller's condition into one query text, running it through Dapper, and then enriching
 * the returned rows in memory. The report type decides which of two query blocks are appended; one
 * type gets both blocks, with a joining fragment between them. After the query, some report types
 * fill party details on cash-ledger rows, every row gets its amount head by document type, and
 * then it is matched to its ledger head. The result replaces InvoiceSummaryColl, and a property
 * change is raised.
 */
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Threading.Tasks;
using Business.Data;
using DevExpress.Mvvm;
using InventoryPlus.Service;

namespace InventoryPlus.ViewModel
{
    public partial class StockbookViewModel : BindableBase
    {


        public List<InvoiceSummaryReport> GetAllInvoiceSummary(string condition, string ReportType)
        {
            // Emptied first, so an exception while the query is being built leaves no rows from an
            // earlier call in the collection.
            InvoiceSummaryColl = [];

            // The period number comes from the session's system date and is spliced as text into
            // several places in the query.
            int periodNumber = DateNumberCalculator.GetNumber(SessionState.Current.SystemDate);
            string periodText = periodNumber.ToString();
            string databaseName = StaticHolder133.GetDatabaseName(InvPlusDbHelper.Instance);
            StringBuilder sb = new();
            string purchaseCustomField = "";
            string saleCustomField = "";
            // The custom field fragments are filled only when either header collection has
            // entries. A null collection makes the lifted comparison false, so the fragments stay
            // empty strings.
            if (CustomfieldSalesHeaderColl?.Count > 0 || CustomfieldPurchaseHeaderColl?.Count > 0)
            {
                purchaseCustomField = ResourceTable.GetString(127503);
                saleCustomField = ResourceTable.GetString(127734);
            }
            // First query block, used by three report types.
            if (ReportType == ResourceTable.GetString(127382) || ReportType == ResourceTable.GetString(127386) || ReportType == ResourceTable.GetString(127384))
            {
                sb.Append(string.Concat(
                    ResourceTable.GetString(127390), databaseName,
                    ResourceTable.GetString(127165), periodText,
                    ResourceTable.GetString(69472), purchaseCustomField,
                    ResourceTable.GetString(69176), condition.Replace(ResourceTable.GetString(69067), ResourceTable.GetString(69067)),
                    ResourceTable.GetString(69071)));
            }
            // Only the report type that also takes the second block gets this fragment, placed
            // between the two blocks.
            if (ReportType == ResourceTable.GetString(127382))
            {
                sb.Append(ResourceTable.GetString(68635));
            }
            // Second query block, used by three report types, one of which is shared with the
            // first block.
            if (ReportType == ResourceTable.GetString(127382) || ReportType == ResourceTable.GetString(68637) || ReportType == ResourceTable.GetString(68707))
            {
                sb.Append(string.Concat(new string[]
                {
                    ResourceTable.GetString(68705), databaseName,
                    ResourceTable.GetString(68406), databaseName,
                    ResourceTable.GetString(68473), databaseName,
                    ResourceTable.GetString(68430), periodText,
                    ResourceTable.GetString(68440), databaseName,
                    ResourceTable.GetString(68498), databaseName,
                    ResourceTable.GetString(68430), periodText,
                    ResourceTable.GetString(68593), periodText,
                    ResourceTable.GetString(68101), periodText,
                    ResourceTable.GetString(68180), saleCustomField,
                    ResourceTable.GetString(67842), periodText,
                    ResourceTable.GetString(67918), periodText,
                    ResourceTable.GetString(67596), periodText,
                    ResourceTable.GetString(67746), periodText,
                    ResourceTable.GetString(67821), condition.Replace(ResourceTable.GetString(67266), ResourceTable.GetString(67266)),
                    ResourceTable.GetString(67270)
                }));
            }

            // Dapper maps result columns onto InvoiceSummaryReport by name, and the results are
            // copied into a new list that replaces the collection.
            InvoiceSummaryColl = [.. Dapper.SqlMapper.Query<InvoiceSummaryReport>(InvPlusDbHelper.Instance.CreateDbConnection(), sb.ToString())];

            if (ReportType == ResourceTable.GetString(127382) || ReportType == ResourceTable.GetString(68637) || ReportType == ResourceTable.GetString(68707))
            {
                if (InvoiceSummaryColl.Count > 0)
                {
                    // Cash ledger ids go into a set so that each row's ledger check is a
                    // constant-time lookup.
                    var cashLedgerIds = new HashSet<long>(ServiceFactory.Accounting.GetCashLedgers(false).Select(h => h.ledger_id));
                    // A row qualifies only if it has a revision number, a cash ledger, a company
                    // id above zero (null counts as zero) and one of two document types.
                    var cashSales = InvoiceSummaryColl.Where(s => !string.IsNullOrEmpty(s.RevisionNo)
                        && cashLedgerIds.Contains(s.LedgerId)
                        && s.CompanyId.GetValueOrDefault(0) > 0
                        && (s.Document_Type == ResourceTable.GetString(73363) || s.Document_Type == ResourceTable.GetString(73361))).ToList();

                    if (cashSales.Count > 0)
                    {
                        // Rows are changed in place. They are the same objects held in
                        // InvoiceSummaryColl, so the report sees the new party details.
                        foreach (var sales in cashSales.Where(IsInvoiceSummaryMatch))
                        {
                            Customer_Master customer = ServiceFactory.BusinessData.GetCustomerMasterById(sales.CompanyId.GetValueOrDefault(0));
                            sales.PartyName = customer.Customer_name + ResourceTable.GetString(66844);
                            sales.TallyHeadName = customer.Country_name;
                            sales.TallyCustomerName = customer.Gst_number;
                            sales.StateName = customer.State_name;
                        }
                    }
                }
            }
            // Rows are grouped by document type and the groups are handled in parallel. Each row
            // sits in exactly one group, so no two threads write to the same row.
            Parallel.ForEach(InvoiceSummaryColl.GroupBy(s => s.Document_Type).ToDictionary(g => g.Key, g => g.ToList()), kvp =>
            {
                string documentType = kvp.Key;
                if (documentType == ResourceTable.GetString(73243))
                {
                    // The helper is called once per row, and every row in the group gets its
                    // result.
                    kvp.Value.ForEach(s => s.TotalAmount = Common.CommonHelper.GetBillTotalHead());
                }
                else if (documentType == ResourceTable.GetString(73241))
                {
                    kvp.Value.ForEach(s => s.TotalAmount = ReportPrimaryGetter.GetSalesReturnRound());
                }
                else if (documentType == ResourceTable.GetString(73247))
                {
                    kvp.Value.ForEach(s => s.TotalAmount = ReportSecondaryGetter.GetPurchaseReturnRound());
                }
                else if (documentType == ResourceTable.GetString(73245))
                {
                    kvp.Value.ForEach(s =>
                    {
                        s.TotalAmount = AuditTrailPrefixProvider.GetHead();
                        // For this type, the reference shown is the invoice id as text.
                        s.Reference = s.InvoiceId.ToString();
                    });
                }
                else if (documentType == ResourceTable.GetString(73315))
                {
                    kvp.Value.ForEach(s =>
                    {
                        s.TotalAmount = AuditTrailSuffixProvider.GetHead();
                        s.Reference = s.InvoiceId.ToString();
                        // Round-off is negated, with null treated as zero. For example, 0.40
                        // becomes -0.40 and null becomes 0.
                        s.RoundOff = (s.RoundOff ?? 0) * (-1);
                    });
                }
            });
            // The array is sorted by ledger_id because the binary search below needs that order
            // and compares on the same key.
            var partyArray = ServiceFactory.Accounting.GetAllHeads(false).OrderBy(s => s.ledger_id).ToArray();

            Parallel.ForEach(InvoiceSummaryColl, currentItem =>
            {
                // A new probe head is created for each item because iterations run concurrently,
                // and sharing one probe would let threads overwrite each other's ledger_id.
                Heads searchHead = StaticHolder254.CreateHead();
                searchHead.ledger_id = currentItem.LedgerId;
                // For example, with ledger ids [3, 7, 12], searching for 7 returns 1, while
                // searching for 5 returns a negative value and the row is skipped.
                var index = System.Array.BinarySearch(partyArray, searchHead, Comparer<Heads>.Create((a, b) => a.ledger_id.CompareTo(b.ledger_id)));
                if (index >= 0)
                {
                    // Rows whose ledger has no matching head are left unchanged.
                    Common.CommonHelper.InvoiceSummaryHeadWise(currentItem, partyArray[index]);
                }
            });

            // Raised only after all parallel work has finished, so bindings read a fully populated
            // collection.
            RaisePropertyChanged(ResourceTable.GetString(66916));
            return InvoiceSummaryColl;
        }
    }

}
