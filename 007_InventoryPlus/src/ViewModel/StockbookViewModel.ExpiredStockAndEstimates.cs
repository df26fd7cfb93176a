/*
 * Builds report lists for a stock book view: expired-item stock with live balances, estimation
 * rows and summaries, and items absent from sales. Each query runs through Dapper on the shared
 * BusinessData connection, with table names built from its TablePrefix and the caller's condition
 * text appended after "where 1 = 1". GetExpiredItemStock and GetAllEstimationSummary store their
 * results in ExpiredItemColl and InvoiceSummaryColl and raise a property change, while the other
 * query methods return fresh lists. ConvertToInvoice turns expired-stock rows into purchase
 * invoice entries, and getStockListFromItem builds one ledger row from an item.
 */
using Business.Data;
using Common.Utilities;
using DevExpress.Mvvm;
using static InventoryPlus.Service.ServiceFactory;
using LocalResources;
using System;
using System.Collections.Generic;
using System.Linq;
namespace InventoryPlus.ViewModel
{
    public partial class StockbookViewModel : BindableBase
    {
        private static NLog.Logger Logger = NLog.LogManager.GetCurrentClassLogger();

        /// <summary>
        /// The condition is appended verbatim after "where 1 = 1", so it must be empty or start
        /// with "and". Rows are loaded, their current_balance is refreshed from the inventory
        /// service, rows without stock are dropped, and party balances are filled in.
        /// </summary>
        public List<Sales_Ledger> GetExpiredItemStock(string condition)
        {
            #region "Get Items and loop"
            Items tempItem = null;

            Sales_Ledger tempItmStock = null;
            ExpiredItemColl = new List<Sales_Ledger>();
            // Joins sales_ledger to the prefixed Med_Exp_Details table on itm_id, so an item
            // appears only if it has expiry details.
            ExpiredItemColl = Dapper.SqlMapper.Query<Sales_Ledger>(Service.ServiceFactory.BusinessData.Connection, "Select * from sales_ledger inner join " +
             Service.ServiceFactory.BusinessData.TablePrefix + "Med_Exp_Details on sales_ledger.itm_id = " + Service.ServiceFactory.BusinessData.TablePrefix + "Med_Exp_Details.itm_id where 1 = 1 " + condition).ToList();

            // Each distinct item is looked up once; items not found by GetAllItems(false) keep the
            // current_balance the query returned.
            foreach (var itmId in ExpiredItemColl.Select(x => x.itm_id).Distinct())
            {
                tempItem = InventoryPlus.Service.ServiceFactory.Inventory.GetAllItems(false).Where(it => it.itm_id == itmId).FirstOrDefault();
                if (tempItem != null)
                {
                    tempItem = tempItem.GetVoucher();

                    var stockColl = InventoryPlus.Service.ServiceFactory.Inventory.GetItemStockAll(tempItem);

                    foreach (var itmStock in stockColl)
                    {
                        // A stock entry matches on item, batch and expiry together, and only the
                        // first matching row gets its balance, so duplicate rows for the same
                        // batch and expiry keep their queried value.
                        tempItmStock = ExpiredItemColl.Where(it => it.itm_id == itmId && it.batch == itmStock.batch && it.expiry == itmStock.expiry).FirstOrDefault();
                        if (tempItmStock != null)
                            tempItmStock.current_balance = itmStock.itm_qty;
                    }
                }
            }
            // Rows with zero or negative balance are removed; for example, a batch whose stock
            // entry reports 0 is dropped.
            ExpiredItemColl = ExpiredItemColl.Where(x => x.current_balance > 0).ToList();
            // Only rows with a party id above zero are processed, in parallel; each call writes
            // only to its own row.
            ExpiredItemColl.Where(x => x.hdsid > 0).ForEachParallel(AssignPartyName);
            RaisePropertyChanged("GetExpiredItemStock");
            #endregion
            return ExpiredItemColl;
        }
        /// <summary>
        /// Rows are skipped when itm_qty equals issue_qty, with a null issue counted as 0. For
        /// example, qty 10 with issue 10 is skipped, while qty 10 with issue 4 is kept with
        /// trans_qty 10 and trans_issueqty 4.
        /// </summary>
        public List<Purchase_invoice> ConvertToInvoice(List<Sales_Ledger> lst)
        {
            List<Purchase_invoice> invLst = new List<Purchase_invoice>();
            foreach (var x in lst)
            {
                var quantity = x.itm_qty;
                int totalIssueQty = 0;
                if (x.issue_qty != null)
                    totalIssueQty = (int)x.issue_qty;
                if ((quantity - totalIssueQty) != 0)
                {
                    Purchase_invoice inv = new Purchase_invoice();
                    inv.branch_id = InventoryPlus.Library.Utility.Instance.GetSelectedBranchId();
                    inv.trans_type = string.Empty;
                    inv.trans_billno = x.bill_no;
                    inv.totalInputGstAmount = x.total_gst_amt;
                    inv.itm_location_id = x.locid;
                    inv.trans_rate = x.stk_rate;
                    inv.trans_batchexpiry = x.batch;
                    inv.trans_qty = x.itm_qty;
                    inv.trans_issueqty = x.issue_qty;
                    inv.trans_mrp = x.mrp_rate;
                    inv.trans_freerate = x.freerate;
                    inv.trans_amount = x.cost_amt;
                    // The free quantity takes the freerate value, or 0 when it is null.
                    inv.trans_freeqty = x.freerate.GetValueOrDefault();
                    inv.hsn_code = x.hsn_code;
                    inv.trans_batch = x.batch_no;

                    if (x.CrdLocID != null)
                        inv.crd_location_id = x.CrdLocID;
                    if (x.Mfg_Date.HasValue)
                        inv.date = x.Mfg_Date;
                    inv.reference_details = " Conversion Exp to Invoice";
                    try
                    {
                        // A batch holding "X|d" sets trans_batch to "X" in place of batch_no and
                        // parses d as the expiry. If parsing throws, the exception is swallowed
                        // before trans_batch is replaced, so batch_no stays and the row is still
                        // added.
                        if (!string.IsNullOrEmpty(x.batch))
                        {
                            if (x.batch.Contains("|"))
                            {
                                var temp = x.batch.Split('|');
                                if (temp.Count() > 0)
                                {
                                    if (!string.IsNullOrEmpty(temp[1]))
                                        inv.trans_expiry = Convert.ToDateTime(temp[1]);
                                }
                                inv.trans_batch = temp[0];
                            }
                        }
                    }
                    catch
                    {
                    }
                    invLst.Add(inv);

                }
            }
            return invLst;
        }
        /// <summary>
        /// When selectedLocation is -1, no price category is looked up and an empty rate name is
        /// passed to GetRate. PreQty falls back to 0 when the item has no stock value.
        /// </summary>
        public Sales_Ledger getStockListFromItem(Items Itm)
        {
            string rate; Items item;
            item = Itm;
            rate = string.Empty;
            if (selectedLocation != -1)
                rate = InventoryPlus.Library.Utility.Instance.PriceCategoryName(selectedLocation);
            Sales_Ledger ledger = new Sales_Ledger();
            ledger.itm_id = item.itm_id;
            ledger.BalType = item.Itm_Name + ", " + item.GetGstPolicy();
            ledger.PreQty = item.StockVal ?? 0;
            ledger.PreRate = item.PreRate;
            ledger.ExpTime = BranchSqlHelper.Instance.GetRate(item, rate);
            ledger.gst_standard = item.CalcTaxRate;
            ledger.pkgrate = item.PreRate.GetValueOrDefault();
            ledger.Med_Itm_MRP = Itm.MRP;

            // Takes the code of the unit whose id equals sttoGROUP, or an empty string when none
            // matches.
            ledger.Pkg_Unit = InventoryPlus.Service.ServiceFactory.Inventory.GetUnitType(false).Where(s => s.unit_id == item.sttoGROUP).Select(s => s.unit_code).DefaultIfEmpty("").First();

            ledger.ItemDetails = item;
            return ledger;
        }
        public List<Estimation_details> GetAllEstimation(string condition)
        {
            // The table prefix is inserted before the query text is built, and the condition
            // passes through Bill.CheckInclusionZero before being appended.
            InventoryPlus.Service.ServiceFactory.BusinessData.InsertTablePrefix();
            return Dapper.SqlMapper.Query<Estimation_details>(Service.ServiceFactory.BusinessData.Connection,
                "Select * from " + Service.ServiceFactory.BusinessData.TablePrefix + "estimation_details where 1 = 1 " +
                Bill.CheckInclusionZero(condition)).ToList();
        }
        public List<InvoiceSummaryReport> GetAllEstimationSummary(string condition)
        {
            #region "Get invoice list and loop"
            InvoiceSummaryColl = new List<InvoiceSummaryReport>();
            // Estimation detail rows are joined to their summary on estbillid = invid, so a detail
            // without a summary is not returned.
            var summaryList = Dapper.SqlMapper.Query<InvoiceSummaryReport>(Service.ServiceFactory.BusinessData.Connection, "Select * from " +
             Service.ServiceFactory.BusinessData.TablePrefix + "estimation_details inner join " + Service.ServiceFactory.BusinessData.TablePrefix + "Estimation_Summary on "
             + Service.ServiceFactory.BusinessData.TablePrefix + "estimation_details.estbillid =  " +
            Service.ServiceFactory.BusinessData.TablePrefix + "Estimation_Summary.invid where 1 = 1 " + Bill.CheckInclusionZero(condition)).ToList();
            if (summaryList != null && summaryList.Count > 0)
                InvoiceSummaryColl.AddRange(summaryList);

            foreach (var itm in InvoiceSummaryColl)
            {

                // Customer masters are fetched for each row; a row whose custid has no match keeps
                // its queried name and type fields.
                var tempItem = InventoryPlus.Service.ServiceFactory.BusinessData.GetCustomerMasters(false).Where(s => s.cusid == itm.custid).FirstOrDefault();
                if (tempItem != null)
                {
                    // The display name is the customer name followed by the address as formatted
                    // by CheckForStringPattern.
                    itm.cusname = tempItem.cusname + " " + Bill.Instance.CheckForStringPattern(tempItem.cusaddress);
                    itm.cptype = tempItem.cptype;
                    itm.paporcpname = tempItem.paporcpname;
                }

            }
            RaisePropertyChanged("GetAllEstimationSummary");
            #endregion
            return InvoiceSummaryColl;
        }
        /// <summary>
        /// WheregroupId is bound as a parameter wrapped in % for a LIKE match, so "5" also matches
        /// flags containing "15". salesWhare is inserted as raw SQL inside NOT IN and must be a
        /// valid list or subquery.
        /// </summary>
        public List<long> GetProductsNotIncludedInSales(string WheregroupId, string salesWhare)
        {
            return Dapper.SqlMapper.Query<long>(Service.ServiceFactory.BusinessData.Connection,
                "select distinct " + Service.ServiceFactory.BusinessData.TablePrefix + "items.itm_id as itm_id " +
                "from " + Service.ServiceFactory.BusinessData.TablePrefix + "items  where " +
                Service.ServiceFactory.BusinessData.TablePrefix + "items.itm_flags like @groupId and " +
                Service.ServiceFactory.BusinessData.TablePrefix + "items.itm_id not in (" + salesWhare + ")",
                new { groupId = "%" + WheregroupId + "%" }).ToList();
        }
        private void AssignPartyName(Sales_Ledger e)
        {
            // Copies the first matching party's hdsbalance into avgrate, or an empty string when
            // no party has this hdsid.
            e.avgrate = PartyColl.Where(c => c.hdsid == e.hdsid).Select(cs => cs.hdsbalance).DefaultIfEmpty("").FirstOrDefault();
        }


    }
}
