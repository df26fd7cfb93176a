/*
 * Three StockbookViewModel operations read stock and invoice data through BranchSqlHelper and the
 * live database connection. GetMonthlyStock steps backward from today in daily or weekly windows,
 * collects stock report rows for one item into Items_StockReportsColl and runs ApplyStockUnits on
 * each row. AutoCorrectStock compares an item's sales for the current financial year with all its
 * sales and works only on items where the two sets differ. GetAllInvoice builds a purchase or
 * sales ledger query for a report type and maps each row to a Sales_Ledger with its item and
 * party. It then labels the rows by voucher type, one party invoice number at a time, and stores
 * the result in InvoiceColl.
 */
using Business.Data;
using Common;
using Common.Utilities;
using DevExpress.Mvvm;
using InventoryPlus.Service;
using InventoryPlus.Library;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;
using System.Threading.Tasks;
using Dapper;
using System.Transactions;

namespace InventoryPlus.ViewModel
{
    public partial class StockbookViewModel : BindableBase
    {
        public void GetMonthlyStock(Items Itm, bool MonthlyStock)
        {
            // The passed-in item is replaced by the one BranchSqlHelper returns for the same Id,
            // and every stock query below uses that replacement.
            Itm = BranchSqlHelper.Instance.GetFirstLevelItem(Itm.Id);
                {
                string locationCondition = "";
                // A selectedLocation of -1 leaves locationCondition empty, so the stock queries
                // get no location filter.
                if (selectedLocation != -1)
                {
                    locationCondition = Utility.Instance.LoadConditionValue(selectedLocation);
                }

                GlobalResources.Instance.ClearCurrentMonthStock();
                // MonthlyStock set to true gives one-day windows and false gives seven-day
                // windows.
                int daysPerStep = 1;
                if (MonthlyStock == false)
                {
                    daysPerStep = 7;
                }
                // The collection is replaced on each call, so rows from an earlier call are
                // dropped, not merged.
                Items_StockReportsColl = new List<Items_StockReports>();
                DateTime dtCurrentDate = DateTime.Now.Date;

                // The loop body runs only while EndofCalculation is at least one whole day later
                // than dtCurrentDate.
                while (EndofCalculation.Subtract(dtCurrentDate).Days > 0)
                {
                    // Each window runs from dtCurrentDate back to dtCurrentDate minus daysPerStep
                    // plus one day, both days included. For weekly steps from a Friday, that is
                    // the previous Saturday through that Friday, seven days. The next window then
                    // ends on that Saturday minus one day.
                    Items_StockReportsColl.AddRange(BranchSqlHelper.Instance.GetListofStocksByDate(Itm, dtCurrentDate, dtCurrentDate.AddDays(-daysPerStep).AddDays(+1), locationCondition));
                    dtCurrentDate = dtCurrentDate.AddDays(-daysPerStep);
                }

                foreach (var items_stockReports in Items_StockReportsColl)
                {
                    // Unit handling happens only after every window has been fetched, and the
                    // third argument is null for each row.
                    ApplyStockUnits(items_stockReports, Itm, null);
                }
            }
        }

        public void AutoCorrectStock(IEnumerable<long> itmColl)
        {
            // A null ItemsColl or an empty id list ends the call before any database work.
            if (ItemsColl == null || itmColl.Count() == 0)
                return;

            // Ids that are not in ItemsColl, or that BranchSqlHelper cannot resolve, are skipped
            // and the loop continues with the next id.
            using (var enm = itmColl.GetEnumerator())
            {
                while (enm.MoveNext())
                {
                    var id = enm.Current;
                    var itm = ItemsColl.Where(f => f.Id == id).FirstOrDefault();

                    if (itm == null)
                        continue;

                    itm = BranchSqlHelper.Instance.GetFirstLevelItem(itm.Id);

                    if (itm == null)
                        continue;

                    // This call passes the current financial number, so the result holds only this
                    // year's sales, which are taken as the ledger entries already present.
                    var stockLgerAvailable = BranchSqlHelper.Instance.GetMonthlySale(itm, null, FinancialYearService.GetFinancialNumber(), "", "", "");

                    // This call passes empty strings for every filter, so the result holds the
                    // item's sales without the financial-year restriction.
                    var lstSale = BranchSqlHelper.Instance.GetMonthlySale(itm, null, "", "", "", "");
                    if (lstSale == null)
                        continue;

                    // An item is skipped when it has no sales at all, or when both calls return
                    // the same number of rows.
                    if (lstSale.Count() == 0 || lstSale.Count() == stockLgerAvailable.Count()) continue;

                    // A sale counts as unmatched when no row in the yearly set has the same
                    // voucher master number, name and quantity. For example, a quantity of 5
                    // against a ledger quantity of 4 counts as a difference.
                    var diff = lstSale.Where(w => !stockLgerAvailable.Any(a => a.InventoryVoucherMasterNo == w.InventoryVoucherMasterNo && a.Name == w.Name && (a.Quantity == w.Quantity))).ToList();
                    if (diff.Count() == 0) continue;

                    using (var scopeForSaleLedger = new TransactionScope())
                    {
                        using (var con = InvPlusDbHelper.Instance.GetLiveConnection())
                        {
                            con.Open();
                            // Complete marks the ambient transaction to commit when the scope is
                            // disposed at the end of the using block.
                            scopeForSaleLedger.Complete();
                        }
                    }
                }
            }

        }

        public List<Sales_Ledger> GetAllInvoice(string condition, string ReportType)
        {
            StringBuilder query = new StringBuilder("");


            string customerNameColumns = string.Empty;

            // The two extra select-list lines are spliced in only when there are purchase or sales
            // custom field details.
            if (CustomfieldPurchaseDetailsColl != null && CustomfieldPurchaseDetailsColl.Count > 0 || CustomfieldSalesDetailsColl != null && CustomfieldSalesDetailsColl.Count > 0)
            {
                customerNameColumns = @"&CustomerName       " + "\n";
                customerNameColumns = customerNameColumns + "SLC.CustomerName      " + "\n";
            }

            // PurchaseReport and PurchaseOrderReport both filter on PINV vouchers, and only
            // PurchaseReturnReport switches to DN.
            if (ReportType == "PurchaseReport" || ReportType == "PurchaseReturnReport" || ReportType == "PurchaseOrderReport")
            {
                query.Append("            SELECT     PurchaseRate                      AS Rate,\n" +
                             "                       Quantity,\n" +
                             "                       SLC.ID,\n" +
                             "                       InventoryVoucherMasterNo          AS Master_ID,\n" +
                             "                       SLC.Created,\n" +
                             "                        SLC.Narration,\n" +
                             "                       PartyInvoiceDate                  AS InvoiceDate,\n" +
                             customerNameColumns +
                             "                       " + CompanyServices.Company().Name.QualifiedName() + @"         AS Particulars,
                                                   0                                 AS Amount,
                                                   PartyInvoiceNo                    AS Remarks
                             FROM            " + ConstantService.SalesLedgerComputed + @" AS SLC
                             LEFT OUTER JOIN " + ConstantService.Items + @" AS Master ON Master.ID = SLC.InventoryID
                             LEFT OUTER JOIN " + ConstantService.Custom_field_details + @" AS CFD ON CFD.Voucher = 83 AND CFD.Invoice_Master_ID = SLC.InventoryVoucherMasterNo
                              ");


                if (ReportType != "PurchaseReturnReport")
                    {
                    query.Append(" WHERE PartyInvoiceNo != '' AND VoucherType = 'PINV' ");
                }
                else
                {
                    query.Append(" WHERE PartyInvoiceNo != '' AND VoucherType = 'DN' ");
                }

                // condition is inserted between the WHERE filter and "AND SLC.LedgerFlag = 1", so
                // it must be empty or begin with a connective such as AND.
                query.Append(@"
                     " + condition + @"
                     AND SLC.LedgerFlag = 1
                     ORDER BY SLC.ID DESC ");

            }
            else if (ReportType == "SalesReport" || ReportType == "CreditNoteReport")
            {
                query.Append("            SELECT     SaleRate                       AS Rate,\n" +
                             "                       Quantity,\n" +
                             "                       SLC.ID,\n" +
                             "                       InventoryVoucherMasterNo       AS Master_ID,\n" +
                             "                       SLC.Created,\n" +
                             "                       SLC.Narration,\n" +
                             "                       PartyInvoiceDate               AS InvoiceDate,\n" +
                             customerNameColumns +
                             "                       " + CompanyServices.Company().Name.QualifiedName() + @"       AS Particulars,
                                                   0                              AS Amount,
                                                   PartyInvoiceNo                 AS Remarks
                             FROM            " + ConstantService.SalesLedgerComputed + @" AS SLC
                             LEFT OUTER JOIN " + ConstantService.Items + @" AS Master ON Master.ID = SLC.InventoryID
                             LEFT OUTER JOIN " + ConstantService.Custom_field_details + @" AS CFD ON CFD.Voucher = 82 AND CFD.Invoice_Master_ID = SLC.InventoryVoucherMasterNo
                              ");

                if (ReportType != "CreditNoteReport")
                {
                    query.Append(" WHERE VoucherType               =   'SINV'   AND PartyInvoiceNo != ''");
                }
                else
                {
                    query.Append(" WHERE VoucherType               =   'CN'     AND PartyInvoiceNo = ''");
                }

                query.Append(@"
                     " + condition + @"
                     AND SLC.LedgerFlag = 1
                     ORDER BY SLC.ID DESC ");
            }

            // Report types other than the five handled above leave the query with no SELECT, only
            // this terminator.
            query.Append(" ; ");

            InvoiceColl = new List<Sales_Ledger>();
            // The party heads are loaded once and keyed by ledger id, so the mapping lambda looks
            // each party up in memory. ToDictionary throws if two heads share a ledger id.
            var partyDict = ServiceFactory.Accounting.GetAllHeads(false).ToDictionary(h => h.Ledger_Id(), h => h);


            // No splitOn is given, so Dapper's default splits each row at the column named Id.
            // Rate and Quantity map to the Sales_Ledger, and SLC.ID onward maps to the Items
            // object. Passing false for buffered streams the rows, and ToList then reads them all.
            InvoiceColl = Dapper.SqlMapper.Query<Sales_Ledger, Items, Sales_Ledger>(InvPlusDbHelper.Instance.Connection,
              query.ToString(),
              (salesLedger, item) =>
              {
                  if (item != null)
                  {
                      try
                      {
                          // Only a positive item Id triggers the full item fetch. The company
                          // unit, unit name and Gross_Wt all come from that item's company and
                          // stock keeping unit.
                          if (item.Id > 0)
                          {
                              salesLedger.Item = ServiceFactory.Inventory.GetItemById(item.Id);
                              salesLedger.Unit_ID = CompanyServices.GetByCompany_Id(salesLedger.Item.Commpany_ID()).Unit_ID();
                              // A unit name already on the row is kept, and the item's stock
                              // keeping unit name is only a fallback.
                              salesLedger.UnitName = salesLedger.UnitName ?? ItemServices.GetStockKeepingUnitName(salesLedger.Item.StockKeepingUnit_ID()); 

                              salesLedger.Gross_Wt = CompanyServices.GetByCompany_Id((salesLedger.Item.Commpany_ID())).CMP_GSTN().TextUpper();


                          }

                          // The party is looked up for every row that has an item, even when the
                          // item Id is not positive.
                          if (partyDict.TryGetValue(salesLedger.Party_ID(), out var h))
                              salesLedger.Party = h;
                      }
                      catch (Exception ex)
                      {
                          // A failure while enriching one row is logged with the item Id, and the
                          // row is still returned without the rest of its enrichment.
                          Logger.Error(ex, "{@filter}", item?.Id);
                      }

                  }
                  return salesLedger;
              },
              null,
              null,
              false).ToList();


            // Hashset for Faster lookups
            var purchaseTypes = new HashSet<string>
                                 {
                                      "DN",
                                      "PO",
                                      "PINV"
                                 };

            // Rows without a party invoice number are grouped under an empty key. Each group is a
            // separate list, so a parallel worker only ever modifies its own group's rows.
            var groupedInvoices = InvoiceColl.GroupBy(s => s.ReportPartyInvoiceNo ?? "")
                                             .ToDictionary(g => g.Key, g => g.ToList());

            Parallel.ForEach(groupedInvoices, kvp =>
            {
                // The voucher type of the group's first row decides the handling for every row in
                // the group.
                string partyInvoiceNo = kvp.Key;
                var invoiceColl = kvp.Value;

                // Fetch VoucherType once per group
                string voucherType = invoiceColl.FirstOrDefault()?.VoucherType;

                // Set TotalAmount to Zero for relevant transaction types
                if (purchaseTypes.Contains(voucherType))
                {
                    invoiceColl.ForEach(s => s.TotalAmount = 0);
                }

                // Determine description and set TotalAmount based on conditions
                switch (voucherType)
                {
                    case "DN":
                        invoiceColl.ForEach(s => s.Description = LocalResources.Instance.SALE_RETURN());
                        break;
                    case "SN":
                        invoiceColl.ForEach(s => s.Description = LocalResources.Instance.CREDIT_NOTE());
                        break;
                    case "SINV":
                        // A single row without a due date makes the whole group a cash sale.
                        if (invoiceColl.Any(s => !s.Due_Date.HasValue))
                        {
                            invoiceColl.ForEach(s => s.Description = LocalResources.Instance.CASH_SALE());
                        }
                        else
                        {
                            invoiceColl.ForEach(s => s.Description = LocalResources.Instance.CREDIT_SALE());
                            // HeadId takes the day of the month of the due date, so a due date on
                            // the 15th gives 15. This must run before the next step clears
                            // Due_Date, or Value would throw.
                            invoiceColl.ForEach(s => s.HeadId = s.Due_Date.Value.Day);
                            invoiceColl.ForEach(s => s.Due_Date = null);
                        }
                        break;
                    case "RV":
                        invoiceColl.ForEach(s => s.Description = LocalResources.Instance.RECEIPT());
                        break;
                    case "PV":
                        invoiceColl.ForEach(s => s.Description = LocalResources.Instance.PAYMENT());
                        break;
                    case "CV":
                        invoiceColl.ForEach(s => s.Description = LocalResources.Instance.CONTRA());
                        break;
                    case "PQUO":
                        invoiceColl.ForEach(s => s.Description = LocalResources.Instance.PURCHASE_QUOTATION());
                        break;
                    case "SQUO":
                        invoiceColl.ForEach(s => s.Description = LocalResources.Instance.SALES_QUOTATION());
                        break;
                }
            });

            // Runs after all groups have their descriptions and amounts set, passing each row to
            // AssignUnitTypeNameToLedger.
            InvoiceColl.AsParallel().ForEach(AssignUnitTypeNameToLedger);

            // The returned list is the same instance stored in InvoiceColl.
            return InvoiceColl;
        }

    }
}
