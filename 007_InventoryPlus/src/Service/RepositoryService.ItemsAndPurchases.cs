/*
 * Reads and writes inventory, estimation, work-order, purchase, ledger and configuration data
 * through Dapper, on connections taken from the shared InvPlusDbHelper instance. Most readers run
 * caller-supplied SQL text as is and map rows to the named type; a few first pass the text through
 * WholeQuery with a table name. The save methods open the connection, start a transaction, run an
 * optional delete query, insert a parent row and its child rows, run an optional follow-up query,
 * and commit. On any exception they roll back, log it and rethrow it as a FaultException coded
 * SaveItemException. SaveItems also refreshes the item cache and sends a cache-invalidation
 * message to the other branches.
 */
using Business.Data;
using Dapper;
using InventoryPlus.GeneralSettings;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.ServiceModel;
using System.Threading.Tasks;

namespace InventoryPlus.Service
{
    public partial class RepositoryService : IRepositoryService
    {
        /// <summary>
        /// The await sits inside the using block, so the connection stays undisposed until
        /// QueryAsync has finished reading the rows.
        /// </summary>
        public async Task<IEnumerable<Item_rates>> GetItemRatesAsyc(string selectQuery)
        {
            using (IDbConnection conn = InvPlusDbHelper.Instance.DBConnection)
            {
                return await conn.QueryAsync<Item_rates>(selectQuery, commandType: CommandType.Text);
            }
        }

        public async Task<IEnumerable<Items>> QueryItemsAsyc(string selectQuery)
        {
            using (IDbConnection conn = InvPlusDbHelper.Instance.DBConnection)
            {
                return await conn.QueryAsync<Items>(selectQuery, commandType: CommandType.Text);
            }
        }

        /// <summary>
        /// Dapper's Query buffers its results by default, so the list is already filled before the
        /// using block disposes the connection.
        /// </summary>
        public IEnumerable<Estimation_header> GetEstimation_header(string selectQuery)
        {
            using (IDbConnection conn = InvPlusDbHelper.Instance.DBConnection)
            {
                return conn.Query<Estimation_header>(selectQuery, commandType: CommandType.Text);
            }
        }

        public IEnumerable<Estimation_details> GetEstimation_details(string selectQuery)
        {
            using (IDbConnection conn = InvPlusDbHelper.Instance.DBConnection)
            {
                return conn.Query<Estimation_details>(selectQuery, commandType: CommandType.Text);
            }
        }

        public IEnumerable<Custom_field_master> GetCustom_field_master(string selectQuery)
        {
            using (IDbConnection conn = InvPlusDbHelper.Instance.DBConnection)
            {
                return conn.Query<Custom_field_master>(selectQuery, commandType: CommandType.Text);
            }
        }

        public IEnumerable<WorkOrder_header> GetWorkOrder_header(string selectQuery)
        {
            using (IDbConnection conn = InvPlusDbHelper.Instance.DBConnection)
            {
                return conn.Query<WorkOrder_header>(selectQuery, commandType: CommandType.Text);
            }
        }

        public IEnumerable<Stock_register> GetStock_register(string selectQuery)
        {
            using (IDbConnection conn = InvPlusDbHelper.Instance.DBConnection)
            {
                return conn.Query<Stock_register>(selectQuery, commandType: CommandType.Text);
            }
        }

        /// <summary>
        /// Unlike the readers that use a using block, this one and several below call Query on the
        /// helper's connection directly and never dispose it here.
        /// </summary>
        public IEnumerable<Discount_Items> GetDiscount_Items(string selectQuery)
        {
            return InvPlusDbHelper.Instance.DBConnection.Query<Discount_Items>(selectQuery, commandType: CommandType.Text);
        }

        public IEnumerable<Item_Bundle_Details> GetItem_Bundle_Details(string selectQuery)
        {
            return InvPlusDbHelper.Instance.DBConnection.Query<Item_Bundle_Details>(selectQuery, commandType: CommandType.Text);
        }

        /// <summary>
        /// The caller's text goes through WholeQuery together with the table name "defaults" before
        /// it is run.
        /// </summary>
        public IEnumerable<defaults> Getdefaults(string selectQuery)
        {
            using (IDbConnection conn = InvPlusDbHelper.Instance.DBConnection)
            {
                return conn.Query<defaults>(WholeQuery("defaults", selectQuery), commandType: CommandType.Text);
            }
        }
        public IEnumerable<company> Getcompany(string selectQuery)
        {
            return InvPlusDbHelper.Instance.DBConnection.Query<company>(selectQuery, commandType: CommandType.Text);
        }

        public IEnumerable<FileTemplate> GetFileTemplate(string selectQuery)
        {
            return InvPlusDbHelper.Instance.DBConnection.Query<FileTemplate>(WholeQuery("FileTemplate", selectQuery), commandType: CommandType.Text);
        }

        public IEnumerable<FileTemplateDetails> GetFileTemplateDetails(string selectQuery)
        {
            return InvPlusDbHelper.Instance.DBConnection.Query<FileTemplateDetails>(selectQuery, commandType: CommandType.Text);
        }

        public IEnumerable<InvoiceSummaryReport> GetInvoiceSummaryReport(string selectQuery)
        {
            return InvPlusDbHelper.Instance.DBConnection.Query<InvoiceSummaryReport>(selectQuery, commandType: CommandType.Text);
        }

        public IEnumerable<Purchase_header> GetPurchase_header(string selectQuery)
        {
            using (IDbConnection conn = InvPlusDbHelper.Instance.DBConnection)
            {
                return conn.Query<Purchase_header>(selectQuery, commandType: CommandType.Text);
            }
        }
        public IEnumerable<Purchase_invoice> GetPurchase_invoice(string selectQuery)
        {
            using (IDbConnection conn = InvPlusDbHelper.Instance.DBConnection)
            {
                return conn.Query<Purchase_invoice>(selectQuery, commandType: CommandType.Text);
            }
        }

        /// <summary>
        /// Returns true only after commit; every failure surfaces as a FaultException instead of
        /// false. The header row, each purchase_invoice row and both optional queries all run in
        /// the same transaction.
        /// </summary>
        public bool PurchaseSave(string deleteQuery, Purchase_header purchaseHeader, string postPurchaseQuery)
        {
            using (IDbConnection conn = InvPlusDbHelper.Instance.DBConnection)
            {
                conn.Open();
                using (IDbTransaction txn = conn.BeginTransaction())
                {
                    try
                    {
                        // An empty or null deleteQuery skips the delete step, so a new purchase
                        // can be saved without clearing earlier rows.
                        if (!string.IsNullOrEmpty(deleteQuery))
                        {
                            conn.Execute(deleteQuery.ToString().ToSqliteQuery(), transaction: txn);
                        }

                        conn.Insert(purchaseHeader, transaction: txn);

                        // The foreach requires purchase_invoice to be non-null; a null list throws
                        // here and the whole save is rolled back.
                        foreach (var invoice in purchaseHeader.purchase_invoice)
                        {
                            conn.Insert(invoice, transaction: txn);
                        }

                        if (!string.IsNullOrEmpty(postPurchaseQuery))
                        {
                            conn.Execute(postPurchaseQuery.ToString().ToSqliteQuery(), transaction: txn);
                        }

                        // Nothing is written permanently until this commit, so a failure in the
                        // post-purchase query also undoes the header and invoice inserts.
                        txn.Commit();
                        return true;
                    }
                    catch (Exception ex)
                    {
                        txn.Rollback();
                        logger.Error(ex);
                        throw new FaultException(ex.Message, new FaultCode("SaveItemException"));
                    }
                }
            }
        }
        /// <summary>
        /// Balance for one head in one branch, read through a BranchSqlHelper for that branch id.
        /// The helper is disposed before returning, but only when GetHeadBalance does not throw.
        /// </summary>
        public General_Ledger GetLedgerBalance(Heads head, Int64 branchId)
        {
            var dbProvider = new BranchSqlHelper(branchId);
            var retValue = dbProvider.GetHeadBalance(head);

            dbProvider.Dispose();
            return retValue;
        }

        /// <summary>
        /// Adds one head's balance across every branch returned by InfoService.GetAllBranches,
        /// opening and disposing one BranchSqlHelper per branch.
        /// </summary>
        public General_Ledger GetLedgerBalanceForAllBranches(Heads head)
        {
            List<General_Ledger> ObjForAll = new List<General_Ledger>();
            List<General_Ledger> lstResult = ObjForAll;

            foreach (Branch_Info branch in InfoService.GetAllBranches())
            {
                var dbProvider = new BranchSqlHelper(branch.id);
                General_Ledger gLedger = dbProvider.GetHeadBalance(head);

                // A record is added for each branch, and all of them are merged below by head_id.
                lstResult.Add(gLedger);
                dbProvider.Dispose();
            }

            // move all to single record
            lstResult = lstResult.GroupBy(x => x.head_id, (key, group) => new General_Ledger()
                    {
                        head_id = key,
                        inward_qty = group.Sum(p => p.inward_qty),
                        inward_amount = group.Sum(p => p.inward_amount),
                        outward_qty = group.Sum(p => p.outward_qty),
                        outward_amount = group.Sum(p => p.outward_amount),
                        effect = group.FirstOrDefault().effect
                    }).ToList();

            // With one head_id the grouping gives a single record. For example, three branches
            // with inward_qty 5, 2 and 3 give one record with inward_qty 10, and effect is taken
            // from the first branch's record. With no branches the list is empty and null is
            // returned; if several head_ids appear, only the last group is returned.
            return lstResult.LastOrDefault();
        }

        public IEnumerable<General_Ledger> GetGeneral_Ledger(string selectQuery)
        {
            using (IDbConnection conn = InvPlusDbHelper.Instance.DBConnection)
            {
                return conn.Query<General_Ledger>(selectQuery, commandType: CommandType.Text);
            }
        }

        public IEnumerable<Invoice_BillWise_payment> GetInvoice_payment(string selectQuery)
        {
            using (IDbConnection conn = InvPlusDbHelper.Instance.DBConnection)
            {
                return conn.Query<Invoice_BillWise_payment>(selectQuery, commandType: CommandType.Text);
            }
        }

        public IEnumerable<Item_Category> GetItem_Category(string selectQuery)
        {
            return InvPlusDbHelper.Instance.DBConnection.Query<Item_Category>(WholeQuery("Item_Category", selectQuery), commandType: CommandType.Text);
        }

        public IEnumerable<Branch_Info> GetBranch_Info(string selectQuery)
        {
            return InvPlusDbHelper.Instance.DBConnection.Query<Branch_Info>(selectQuery, commandType: CommandType.Text);
        }

        /// <summary>
        /// Returns Dapper's task directly without awaiting it, so this method does not dispose the
        /// connection.
        /// </summary>
        public Task<IEnumerable<Item_Bundle>> GetItem_BundleAsync(string selectQuery)
        {
            return InvPlusDbHelper.Instance.DBConnection.QueryAsync<Item_Bundle>(selectQuery, commandType: CommandType.Text);
        }

        /// <summary>
        /// Maps the first column of each row to long, for queries such as counts or id lists.
        /// </summary>
        public IEnumerable<long> QueryLong(string selectQuery)
        {
            using (IDbConnection conn = InvPlusDbHelper.Instance.DBConnection)
            {
                return conn.Query<long>(selectQuery, commandType: CommandType.Text);
            }
        }

        /// <summary>
        /// Inserts or updates an item with its rates, units of measure and purchase rows, and
        /// returns the item's id. The cache update and branch notification run only after a
        /// successful commit, because any failure rethrows from the catch before reaching them.
        /// </summary>
        public long SaveItems(bool IsEdit, string deleteQuery, Items productDetails, string postExecutionQuery)
        {
            using (IDbConnection conn = InvPlusDbHelper.Instance.DBConnection)
            {
                conn.Open();
                using (IDbTransaction txn = conn.BeginTransaction())
                {
                    try
                    {
                        // This delete, the child inserts and the post-execution query are called
                        // without the transaction argument, unlike the calls in PurchaseSave.
                        if (!string.IsNullOrEmpty(deleteQuery))
                        {
                            conn.Execute(deleteQuery.ToString().ToSqliteQuery());
                        }

                        if (!IsEdit)
                        {
                            // In single-branch mode a provisional id is worked out from item_rates
                            // within the configured id range. BranchItemIdRange is placed straight
                            // after BETWEEN, so it must supply both bounds as SQL text.
                            if (!PropertySettings.Instance.EnableMultipleBranch)
                            {
                                // The query returns each item_id plus one, highest first, and one
                                // more is then added. If the highest item_id is 100, the result is
                                // 101 + 1 = 102. With no rows in the range, DefaultIfEmpty(1)
                                // gives 1 + 1 = 2.
                                productDetails.id = conn.Query<Int64>("SELECT item_id + 1 FROM item_rates WHERE item_id BETWEEN " + InvPlusDbHelper.Instance.BranchItemIdRange + " ORDER BY item_id DESC", commandType: CommandType.Text).Select(s => s).DefaultIfEmpty(1).FirstOrDefault() + 1;
                            }

                            // The provisional id is copied onto every child before the insert. In
                            // multi-branch mode the id is not recomputed, so the children receive
                            // whatever id the item already carried.
                            productDetails.item_rates.ToList().ForEach(s =>
                            {
                                s.item_id = productDetails.id;
                            });
                            productDetails.item_uom.ToList().ForEach(s =>
                            {
                                s.item_id = productDetails.id;
                            });
                            productDetails.purchase_invoice.ToList().ForEach(s =>
                            {
                                s.item_id = productDetails.id;
                            });
                        }

                        if (IsEdit)
                        {
                            conn.Update(productDetails);
                        }
                        else
                        {
                            // The id returned by the insert replaces the provisional one, and the
                            // child loops below reassign item_id from it.
                            productDetails.id = conn.Insert<long, Items>(productDetails);
                        }

                        // Children are inserted only when IsModified is false, whether the save is
                        // an edit or a new item. A modified item saves just its own row here.
                        if (productDetails.item_rates != null && productDetails.item_rates.Count() > 0)
                        {

                            if (!productDetails.IsModified)
                            {

                                foreach (var rate in productDetails.item_rates)
                                {
                                    rate.item_id = productDetails.id;
                                    conn.Insert(rate);
                                }
                            }
                        }

                        // Unlike item_rates and purchase_invoice, item_uom is not checked for null
                        // before Count.
                        if (productDetails.item_uom.Count() > 0)
                        {

                            if (!productDetails.IsModified)
                            {
                                foreach (var rate in productDetails.item_uom)
                                {
                                    rate.item_id = productDetails.id;
                                    conn.Insert(rate);
                                }
                            }
                        }

                        if (productDetails.purchase_invoice != null && productDetails.purchase_invoice.Count() > 0)
                        {

                            if (!productDetails.IsModified)
                            {

                                foreach (var invoice in productDetails.purchase_invoice)
                                {
                                    invoice.item_id = productDetails.id;
                                    conn.Insert(invoice);
                                }
                            }
                        }

                        if (!string.IsNullOrEmpty(postExecutionQuery))
                        {
                            conn.Execute(postExecutionQuery.ToString().ToSqliteQuery());
                        }

                        txn.Commit();
                    }
                    catch (Exception ex)
                    {
                        txn.Rollback();
                        logger.Error(ex);
                        throw new FaultException(ex.Message, new FaultCode("SaveItemException"));
                    }
                }
            }
            // The edited or new item is pushed into the local inventory cache after the commit has
            // succeeded.
            if (IsEdit)
            {
                ServiceFactory.Inventory.UpdateItemInCache(productDetails, true);
            }
            else
            {
                ServiceFactory.Inventory.AddItemToCache(productDetails);
            }


            // The caller's address is read here, on the request thread, because
            // OperationContext.Current is tied to the current call and cannot be relied on inside
            // the background task below. Outside a service call the address stays an empty string.
            string IPaddress = "";
            if (OperationContext.Current != null)
            {
                IPaddress = GetRemoteEndpoint().Address;
            }

            // Sends the invalidation in the background, so the save returns without waiting for
            // the other branches.
            TaskHelper.RunTaskWithoutWait(() =>
            {
                try
                {
                    var tcp = TCPComm.Instance;
                    var message = new TCPMessage()
                    {
                        command = TCPCommand.INVALIDATECACHE,
                        allBranches = 1,
                        data = productDetails.id.ToString()
                    };
                    // The message asks all branches to invalidate the cached entry for this item
                    // id and is sent along with the caller's address. Any exception is swallowed,
                    // so a failed send never affects the returned id.
                    tcp.SendMessage(message, IPaddress);
                }
                catch
                {

                }
            });


            // For a new item this is the id returned by the insert, not the provisional value
            // computed earlier.
            return productDetails.id;
        }

        /// <summary>
        /// Returns true after commit; otherwise it rolls back and throws a FaultException with the
        /// same SaveItemException code used for items.
        /// </summary>
        public bool SaveNewItemBundle(Item_Bundle productDetails, string postExecutionQuery)
        {
            using (IDbConnection conn = InvPlusDbHelper.Instance.DBConnection)
            {
                conn.Open();
                using (IDbTransaction txn = conn.BeginTransaction())
                {
                    try
                    {
                        // The bundle's Id is read right after this insert to link the detail rows,
                        // so the insert must leave the new key in productDetails.Id.
                        conn.Insert(productDetails);

                        // save the details of the bundle
                        if (productDetails.item_bundle_details.Count() > 0)
                        {
                            foreach (var rate in productDetails.item_bundle_details)
                            {
                                // Each detail row is tied to its parent bundle before it is
                                // inserted.
                                rate.Item_Bundle_Id = productDetails.Id;
                                conn.Insert(rate);
                            }
                        }

                        // The optional follow-up query runs last and is committed together with
                        // the bundle and its details.
                        if (!string.IsNullOrEmpty(postExecutionQuery))
                        {
                            conn.Execute(postExecutionQuery.ToString().ToSqliteQuery());
                        }

                        txn.Commit();
                        return true;
                    }
                    catch (Exception ex)
                    {
                        txn.Rollback();
                        logger.Error(ex);
                        throw new FaultException(ex.Message, new FaultCode("SaveItemException"));
                    }
                }
            }
        }
    }
}
