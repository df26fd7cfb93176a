/*
 * Applies one incoming sync record to the local database. The numeric module code chooses the
 * work, and operations separates a removal (3) from any other value, which adds or replaces.
 * Blocks that handle branch-owned data match a branch name case-insensitively against
 * GlobalProperty.Instance.BranchInfo. When no branch matches, they pass the file at path to
 * SyncConflicts and return. Replacements delete the existing rows by key and insert the
 * deserialized object and its child rows inside a TransactionScope, while removals flag master
 * rows or delete document rows without one. Document blocks also move a per-branch numbering
 * counter, and some modules instead run a SQL script decrypted from MetaData with its [branchId]
 * placeholder filled in.
 */
using Business.Data;
using Common.Utilities;
using Dapper;
using InventoryPlus.Library;
using Newtonsoft.Json;
using System;
using System.Data;
using System.Linq;
using System.Transactions;

namespace InventoryPlus.Sync
{
    partial class DBSyncObject
    {

        /// <summary>
        /// Every module test below is a separate if, not else-if, so control walks the whole list.
        /// Each module value belongs to one group, and operations either is or is not 3, so one
        /// block does the work for a given call. A return inside any block ends the whole method. A
        /// module value with no block here writes nothing.
        /// </summary>
        public void UploadData(string Id,DateTime? date, SyncObject syncObject,int module,int operations,string path)
        {
            // Modules 17, 18 and 19 run the decrypted MetaData script and then raise one counter
            // column in defaults, both inside one transaction. The operations value is not
            // consulted for these modules.
            if (module == 17 || module == 18 || module == 19)
            {
                // The connection is created and opened inside the scope so that it can enlist in
                // the ambient transaction. If scope.Complete is not reached, disposing the scope
                // rolls back both the script and the counter update.
                using (var scope = new TransactionScope()) // transaction scope  
                {
                    using (IDbConnection cn = DBHelper.Instance.GetNewConnection())
                    {
                        cn.Open();
                        try
                        {
                            // Compares syncObject.FromBranch with each branch name, ignoring case
                            // under the current culture. DefaultIfEmpty(0) makes an unknown name
                            // yield 0 rather than an empty sequence. If two branches share a name,
                            // the first match wins.
                            var branchId = Business.Data.Common.GlobalProperty.Instance.BranchInfo.Where(s => string.Equals(s.name, syncObject.FromBranch, StringComparison.CurrentCultureIgnoreCase)).Select(s => s.Branch_Id).DefaultIfEmpty(0).FirstOrDefault();
                            // A zero Id means the sender's branch name is not known locally. The
                            // record's file goes to SyncConflicts and nothing is executed.
                            // Returning before Complete lets the scope dispose without committing
                            // anything.
                            if (branchId == 0)
                            {
                                SyncConflicts(path);
                                return;
                            }
                            // The decrypted script carries the literal placeholder [branchId]. It
                            // is replaced with the local numeric Id, so the script's rows and
                            // filters use this database's Id for the sending branch.
                            cn.Execute(EncryptionHelper.DecryptSimple(syncObject.MetaData).ToString().Replace("[branchId]", branchId.ToString()));
                            if (module == 17)
                            {
                                // Sets receiptno to Id only while it is at or below Id, so a
                                // counter that is already ahead is not pulled back. With receiptno
                                // 10 and Id 12 it becomes 12; with receiptno 15 and Id 12 it stays
                                // 15. Id goes as a Dapper parameter, while branchId is
                                // concatenated as a number.
                                cn.Execute("update defaults set receiptno = @Id where receiptno<=@Id and Branch_Id=" + branchId, new { Id });
                            }
                            if (module == 18)
                            {
                                // Same forward-only rule as the receiptno update, applied to
                                // paymentno for module 18.
                                cn.Execute("update defaults set paymentno = @Id where paymentno<=@Id and Branch_Id=" + branchId, new { Id });
                            }
                            if (module == 19)
                            {
                                // Same forward-only rule again, applied to adjno for module 19.
                                cn.Execute("update defaults set adjno = @Id where adjno<=@Id and Branch_Id=" + branchId, new { Id });
                            }
                            // Commits the script and the counter change together. An exception
                            // skips this line and undoes both.
                            scope.Complete();
                        }
                        catch (Exception ex)
                        {
                            throw ex;
                        }

                    }
                }
            }

            // Modules 15 and 16 rewrite the decrypted script so that it uses the incoming bill
            // number Id instead of reading and incrementing the local counter, and then run it. No
            // TransactionScope is opened here. Operations is not consulted.
            if (module == 15 || module == 16)
            {
                using (IDbConnection cn = DBHelper.Instance.GetNewConnection())
                {
                    cn.Open();
                    try
                    {
                        var branchId = Business.Data.Common.GlobalProperty.Instance.BranchInfo.Where(s => string.Equals(s.name, syncObject.FromBranch, StringComparison.CurrentCultureIgnoreCase)).Select(s => s.Branch_Id).DefaultIfEmpty(0).FirstOrDefault();
                        if (branchId == 0)
                        {
                            SyncConflicts(path);
                            return;
                        }
                        // Each Replace below is an exact, case- and space-sensitive match. If the
                        // script's wording differs by a single space, the pattern is not found and
                        // that statement runs as written, still reading and incrementing the local
                        // counter.
                        var dataString = EncryptionHelper.DecryptSimple(syncObject.MetaData);
                        if (module == 15)
                        {
                            // Replaces the subquery that would read the local salesbill_no with
                            // the literal value of Id. Convert.ToInt64 throws on a non-numeric Id,
                            // and that happens before anything is executed.
                            dataString = dataString.Replace(" (select max(salesbill_no) from defaults where  Branch_Id=[branchId])", Convert.ToInt64(Id).ToString());
                            // Turns the blind increment into a forward-only assignment. For Id 42
                            // the statement becomes: update defaults set salesbill_no = 43 where
                            // salesbill_no<=42 and Branch_Id=[branchId]. A counter already past 42
                            // is left alone. The placeholder stays in the new text and is filled
                            // by the general replacement below. This search text has two spaces
                            // before where.
                            dataString = dataString.Replace("update defaults set salesbill_no = salesbill_no+1  where Branch_Id=[branchId]; ", "update defaults set salesbill_no = " + (Convert.ToInt64(Id) + 1) + "  where salesbill_no<=" + Convert.ToInt64(Id) + " and Branch_Id=[branchId]; ");
                        }
                        if (module == 16)
                        {
                            // Same substitution for creditbill_no: the subquery reading the local
                            // counter becomes the literal Id.
                            dataString = dataString.Replace(" (select max(creditbill_no) from defaults where  Branch_Id=[branchId])", Convert.ToInt64(Id).ToString());
                            // Forward-only assignment for creditbill_no, worked the same way as
                            // for salesbill_no. This search text has a single space before where,
                            // so it must match the module 16 script exactly as that script is
                            // written.
                            dataString = dataString.Replace("update defaults set creditbill_no = creditbill_no+1 where Branch_Id=[branchId]; ", "update defaults set creditbill_no = " + (Convert.ToInt64(Id) + 1) + "  where creditbill_no<=" + Convert.ToInt64(Id) + " and Branch_Id=[branchId]; ");
                        }
                        // This must run after the module-specific replacements, because their
                        // search patterns contain the literal [branchId]. Filling the placeholder
                        // first would make those patterns miss.
                        dataString = dataString.Replace("[branchId]", branchId.ToString());
                        // The whole rewritten script is sent as one command on this connection.
                        cn.Execute(dataString);

                    }
                    catch (Exception ex)
                    {
                        throw ex;
                    }

                }
            }
            // Modules 1 and 2 both write to the Heads table. Any operations value other than 3
            // replaces the row with the incoming copy.
            if (module == 1 || module == 2)
            {
                if (operations != 3)
                {
                    using (TransactionScope scope = new TransactionScope())
                    {
                        using (IDbConnection cn = DBHelper.Instance.GetNewConnection())
                        {
                            cn.Open();
                            try
                            {
                                // syncObject.data is turned into text with Convert.ToString and
                                // deserialized into the typed entity that is then inserted.
                                Heads data = JsonConvert.DeserializeObject<Heads>(Convert.ToString(syncObject.data));
                                // Deleting by Head_Id first makes the following insert act as an
                                // upsert, so an add and an edit from the sender end the same way.
                                // Because both statements run in the scope, a failed insert also
                                // undoes the delete.
                                cn.Execute("delete from Heads where Head_Id=" + data.Head_Id);
                                cn.Insert<long, Heads>(data);
                                scope.Complete();
                            }
                            catch (Exception ex)
                            {
                                throw ex;
                            }

                        }
                    }
                }
            }

            // A removal for modules 1 and 2 keeps the Heads row and flags it with is_deleted
            // instead of deleting it. It is a single statement and runs without a scope.
            if (module == 1 || module == 2)
            {
                if (operations == 3)
                {
                    using (IDbConnection cn = DBHelper.Instance.GetNewConnection())
                    {
                        cn.Open();
                        try
                        {

                            // ConvertDateTimeString is followed by a quoted value and a closing
                            // parenthesis, so it must supply the opening of a conversion call.
                            // DateTime.Now is this machine's local clock, not a time from the
                            // sender. Id is matched against Head_Id as a parameter.
                            cn.Execute("update Heads set is_deleted=1,modifiedOn=" + DBHelper.Instance.ConvertDateTimeString + "'" + DateTime.Now.ConvertToDbString() + "') where Head_Id=@Id", new { Id });

                        }
                        catch (Exception ex)
                        {
                            throw ex;
                        }

                    }
                }
            }

            // Module 3 replaces a Users row together with its UsersRole rows.
            if (module == 3)
            {
                if (operations != 3)
                {
                    using (TransactionScope scope = new TransactionScope())
                    {
                        using (IDbConnection cn = DBHelper.Instance.GetNewConnection())
                        {
                            cn.Open();
                            try
                            {
                                Users data = JsonConvert.DeserializeObject<Users>(Convert.ToString(syncObject.data));
                                // The user row and all of its role rows are deleted by the user's
                                // Id before reinsertion, so roles the sender removed do not
                                // survive.
                                cn.Execute("delete from Users where Id=" + data.Id);
                                cn.Execute("delete from UsersRole where UsersId=" + data.Id);
                                cn.Insert<long, Users>(data);
                                // If Roles is null, the foreach throws, Complete is skipped, and
                                // both deletes roll back.
                                foreach (UsersRole item in data.Roles)
                                {
                                    // Role rows are inserted as they arrive. Their UsersId is not
                                    // set from data.Id here, so the payload's own values link them
                                    // to the user.
                                    cn.Insert(item);
                                }
                                scope.Complete();
                            }
                            catch (Exception ex)
                            {
                                throw ex;
                            }

                        }
                    }
                }
            }

            // A removal for module 3 flags the user row rather than deleting it. Its UsersRole
            // rows are not touched.
            if (module == 3)
            {
                if (operations == 3)
                {
                    using (IDbConnection cn = DBHelper.Instance.GetNewConnection())
                    {
                        cn.Open();
                        try
                        {

                            // Query is used for this update, and the returned rows are discarded,
                            // so only the update's side effect matters. The key column here is ID,
                            // matched against the Id parameter.
                            cn.Query("UPDATE [Users] SET is_deleted=1,modifiedOn=" + DBHelper.Instance.ConvertDateTimeString + "'" + DateTime.Now.ConvertToDbString() + "') WHERE ID=@Id", new { Id });
                         
                        }
                        catch (Exception ex)
                        {
                            throw ex;
                        }

                    }
                }

            }

            // Module 4 replaces a Locations row by Id, following the same delete-then-insert
            // pattern in one scope.
            if (module == 4)
            {
                if (operations != 3)
                {
                    using (TransactionScope scope = new TransactionScope())
                    {
                        using (IDbConnection cn = DBHelper.Instance.GetNewConnection())
                        {
                            cn.Open();
                            try
                            {
                                Locations data = JsonConvert.DeserializeObject<Locations>(Convert.ToString(syncObject.data));
                                // Clears any existing Locations row with the payload's Id, so the
                                // insert cannot collide with an earlier copy.
                                cn.Execute("delete from Locations where Id=" + data.Id);
                                cn.Insert<long, Locations>(data);
                                scope.Complete();
                            }
                            catch (Exception ex)
                            {
                                throw ex;
                            }

                        }
                    }
                }
            }

            // A removal for module 4 flags the Locations row with is_deleted and stamps modifiedOn
            // with the local time.
            if (module == 4)
            {
                if (operations == 3)
                {
                    using (IDbConnection cn = DBHelper.Instance.GetNewConnection())
                    {
                        cn.Open();
                        try
                        {

                            cn.Execute("update Locations set is_deleted=1 ,modifiedOn=" + DBHelper.Instance.ConvertDateTimeString + "'" + DateTime.Now.ConvertToDbString() + "') where Id=@Id", new { Id });

                        }
                        catch (Exception ex)
                        {
                            throw ex;
                        }

                    }
                }
            }


            // Module 5 replaces an Item_Category row by Id inside one scope.
            if (module == 5)
            {
                if (operations != 3)
                {
                    using (TransactionScope scope = new TransactionScope())
                    {
                        using (IDbConnection cn = DBHelper.Instance.GetNewConnection())
                        {
                            cn.Open();
                            try
                            {
                                Item_Category data = JsonConvert.DeserializeObject<Item_Category>(Convert.ToString(syncObject.data));
                                cn.Execute("delete from Item_Category where Id=" + data.Id);
                                cn.Insert<long, Item_Category>(data);
                                scope.Complete();
                            }
                            catch (Exception ex)
                            {
                                throw ex;
                            }

                        }
                    }
                }
            }

            // A removal for module 5 flags the Item_Category row and sets modifiedOn with the same
            // conversion fragment used for the other master tables.
            if (module == 5)
            {
                if (operations == 3)
                {
                    using (IDbConnection cn = DBHelper.Instance.GetNewConnection())
                    {
                        cn.Open();
                        try
                        {

                            cn.Execute("update Item_Category set is_deleted=1,modifiedOn=" + DBHelper.Instance.ConvertDateTimeString + "'" + DateTime.Now.ConvertToDbString() + "') where Id=@Id", new { Id });

                        }
                        catch (Exception ex)
                        {
                            throw ex;
                        }

                    }
                }
            }


            // Module 6 replaces an Item_groups row by Id inside one scope.
            if (module == 6)
            {
                if (operations != 3)
                {
                    using (TransactionScope scope = new TransactionScope())
                    {
                        using (IDbConnection cn = DBHelper.Instance.GetNewConnection())
                        {
                            cn.Open();
                            try
                            {
                                Item_groups data = JsonConvert.DeserializeObject<Item_groups>(Convert.ToString(syncObject.data));
                                cn.Execute("delete from Item_groups where Id=" + data.Id);
                                cn.Insert<long, Item_groups>(data);
                                scope.Complete();
                            }
                            catch (Exception ex)
                            {
                                throw ex;
                            }

                        }
                    }
                }
            }

            // A removal for module 6 flags the Item_groups row as deleted.
            if (module == 6)
            {
                if (operations == 3)
                {
                    using (IDbConnection cn = DBHelper.Instance.GetNewConnection())
                    {
                        cn.Open();
                        try
                        {

                            cn.Execute("update Item_groups set is_deleted=1,modifiedOn=" + DBHelper.Instance.ConvertDateTimeString + "'" + DateTime.Now.ConvertToDbString() + "') where Id=@Id", new { Id });

                        }
                        catch (Exception ex)
                        {
                           throw ex;
                        }

                    }
                }
            }

            // Module 7 replaces a Unit_type row by Id. The deserialized value is held in units
            // rather than data, but the flow is the same.
            if (module == 7)
            {
                if (operations != 3)
                {
                    using (TransactionScope scope = new TransactionScope())
                    {
                        using (IDbConnection cn = DBHelper.Instance.GetNewConnection())
                        {
                            cn.Open();
                            try
                            {
                                Unit_type units = JsonConvert.DeserializeObject<Unit_type>(Convert.ToString(syncObject.data));
                                cn.Execute("delete from Unit_type where Id=" + units.Id);
                                cn.Insert<long, Unit_type>(units);
                                scope.Complete();
                            }
                            catch (Exception ex)
                            {
                                throw ex;
                            }

                        }
                    }
                }
            }

            // A removal for module 7 flags the Unit_type row as deleted.
            if (module == 7)
            {
                if (operations == 3)
                {
                    using (IDbConnection cn = DBHelper.Instance.GetNewConnection())
                    {
                        cn.Open();
                        try
                        {

                            cn.Execute("update Unit_type set is_deleted=1,modifiedOn=" + DBHelper.Instance.ConvertDateTimeString + "'" + DateTime.Now.ConvertToDbString() + "') where Id=@Id", new { Id });

                        }
                        catch (Exception ex)
                        {
                            throw ex;
                        }

                    }
                }
            }

            // Module 10 replaces a Brokerage row by Id inside one scope.
            if (module == 10)
            {
                if (operations != 3)
                {
                    using (TransactionScope scope = new TransactionScope())
                    {
                        using (IDbConnection cn = DBHelper.Instance.GetNewConnection())
                        {
                            cn.Open();
                            try
                            {
                                Brokerage data = JsonConvert.DeserializeObject<Brokerage>(Convert.ToString(syncObject.data));
                                cn.Execute("delete from Brokerage where Id=" + data.Id);
                                cn.Insert<long, Brokerage>(data);
                                scope.Complete();
                            }
                            catch (Exception ex)
                            {
                                throw ex;
                            }

                        }
                    }
                }
            }

            // A removal for module 10 flags the Brokerage row as deleted.
            if (module == 10)
            {
                if (operations == 3)
                {
                    using (IDbConnection cn = DBHelper.Instance.GetNewConnection())
                    {
                        cn.Open();
                        try
                        {

                            cn.Execute("update Brokerage set is_deleted=1,modifiedOn=" + DBHelper.Instance.ConvertDateTimeString + "'" + DateTime.Now.ConvertToDbString() + "') where Id=@Id", new { Id });

                        }
                        catch (Exception ex)
                        {
                            throw ex;
                        }

                    }
                }
            }

            // Module 11 replaces a Tax_Informations row by Id inside one scope.
            if (module == 11)
            {
                if (operations != 3)
                {
                    using (TransactionScope scope = new TransactionScope())
                    {
                        using (IDbConnection cn = DBHelper.Instance.GetNewConnection())
                        {
                            cn.Open();
                            try
                            {
                                Tax_Informations data = JsonConvert.DeserializeObject<Tax_Informations>(Convert.ToString(syncObject.data));
                                cn.Execute("delete from Tax_Informations where Id=" + data.Id);
                                cn.Insert<long, Tax_Informations>(data);
                                scope.Complete();
                            }
                            catch (Exception ex)
                            {
                                throw ex;
                            }

                        }
                    }
                }
            }

            // A removal for module 11 flags the Tax_Informations row as deleted.
            if (module == 11)
            {
                if (operations == 3)
                {
                    using (IDbConnection cn = DBHelper.Instance.GetNewConnection())
                    {
                        cn.Open();
                        try
                        {

                            cn.Execute("update Tax_Informations set is_deleted=1,modifiedOn=" + DBHelper.Instance.ConvertDateTimeString + "'" + DateTime.Now.ConvertToDbString() + "') where Id=@Id", new { Id });

                        }
                        catch (Exception ex)
                        {
                            throw ex;
                        }

                    }
                }
            }

            // Module 12 replaces a Discount_Coupon row along with its Discount_Items. No block
            // below handles operations 3 for module 12, so a removal for it writes nothing in this
            // method.
            if (module == 12)
            {
                if (operations != 3)
                {
                    using (TransactionScope scope = new TransactionScope())
                    {
                        using (IDbConnection cn = DBHelper.Instance.GetNewConnection())
                        {
                            cn.Open();
                            try
                            {
                                Discount_Coupon data = JsonConvert.DeserializeObject<Discount_Coupon>(Convert.ToString(syncObject.data));
                                cn.Execute("delete from Discount_Coupon where Id=" + data.Id);
                                // Child items are removed by coupon_Id before reinsertion, so the
                                // coupon ends with exactly the item list carried in the payload.
                                cn.Execute("delete from Discount_Items where coupon_Id=" + data.Id);
                                cn.Insert<long, Discount_Coupon>(data);
                                // A null DiscountItems makes the foreach throw, and the scope then
                                // rolls back both deletes.
                                foreach (Discount_Items item in data.DiscountItems)
                                {
                                    cn.Insert(item);
                                }
                                scope.Complete();
                            }
                            catch (Exception ex)
                            {
                                throw ex;
                            }

                        }
                    }
                }
            }

            // Module 9 replaces an item with its unit-of-measure rows, its rate rows and the
            // sending branch's opening stock.
            if (module == 9)
            {
                if (operations != 3)
                {
                    using (TransactionScope scope = new TransactionScope()) // transaction scope  
                    {
                        using (IDbConnection cn = DBHelper.Instance.GetNewConnection())
                        {
                            cn.Open();
                            try
                            {
                                var branchNameFrom = syncObject.FromBranch;
                                // Unlike most branch lookups in this method, an unknown sender is
                                // not sent to SyncConflicts here. branchId stays 0 and the item
                                // master is still replaced.
                                var branchId = Business.Data.Common.GlobalProperty.Instance.BranchInfo.Where(s => string.Equals(s.name, branchNameFrom, StringComparison.CurrentCultureIgnoreCase)).Select(s => s.Branch_Id).DefaultIfEmpty(0).FirstOrDefault();
                                
                                Items data = JsonConvert.DeserializeObject<Items>(Convert.ToString(syncObject.data));

                                // Items, Item_uom and Item_rates rows for the item are cleared
                                // without a branch filter. Only opening-stock rows (type 'O') are
                                // limited to the sending branch. With branchId 0, that last delete
                                // matches Branch_Id 0.
                                cn.Execute("delete from Items where Id=" + data.Id);
                                cn.Execute("delete from Item_uom where Item_Id=" + data.Id);
                                cn.Execute("delete from Item_rates where Item_Id=" + data.Id);
                                cn.Execute("delete from Purchase_invoice where Item_Id=" + data.Id + " and type='O' and Branch_Id=" + branchId);
                                cn.Insert<long, Items>(data);

                                // itemRates is checked for null and for being empty. itemUom, just
                                // below, is not checked, so a null itemUom throws and rolls
                                // everything back.
                                if (data.itemRates != null && data.itemRates.Count > 0)
                                {
                                    foreach (Item_rates item in data.itemRates)
                                    {
                                        cn.Insert(item);
                                    }
                                }
                                foreach (Item_uom item in data.itemUom)
                                {
                                    cn.Insert(item);
                                }
                                if (data.Opening_Stock != null && data.Opening_Stock.Count > 0)
                                {
                                    foreach (Purchase_invoice item in data.Opening_Stock)
                                    {
                                        // Each opening-stock row is reassigned to the local branch
                                        // Id. When the sender is unknown (branchId 0), the
                                        // positive check skips every row, so the item is written
                                        // without opening stock.
                                        item.Branch_Id = branchId;
                                        if (item.Branch_Id > 0)
                                        {
                                            // Each opening-stock row gets a fresh Id from
                                            // GetUniqueIntegerId before the insert, so the
                                            // sender's Id for that row is not reused locally.
                                            item.Id= Library.Utility.Instance.GetUniqueIntegerId();
                                            cn.Insert<long, Purchase_invoice>(item);
                                        }
                                    }
                                }
                                // Commits the item, its child rows and its opening stock together.
                                scope.Complete();
                            }
                            catch (Exception ex)
                            {
                                throw ex;
                            }

                        }
                    }
                }
            }

            // A removal for module 9 runs two statements without a scope. If the second fails, the
            // first stays applied.
            if (module == 9)
            {
                if (operations == 3)
                {
                    using (IDbConnection cn = DBHelper.Instance.GetNewConnection())
                    {
                        cn.Open();
                        try
                        {
                            // Deletes every opening-stock row of the item, with no branch filter,
                            // before the Items row is flagged as deleted.
                            cn.Execute("delete from Purchase_invoice where Item_Id=@Id and type='O' ", new { Id });
                            cn.Execute("update Items set is_deleted=1,modifiedOn=" + DBHelper.Instance.ConvertDateTimeString + "'" + DateTime.Now.ConvertToDbString() + "') where Id=@Id", new { Id });

                        }
                        catch (Exception ex)
                        {
                            throw ex;
                        }

                    }
                }
            }

            // Module 21 replaces a stock document stored with ledger_type 5 and advances
            // MaterialIN_No in WorkOrder_Settings.
            if (module == 21)
            {
                if (operations != 3)
                {
                    using (TransactionScope scope = new TransactionScope()) // transaction scope  
                    {
                        using (IDbConnection cn = DBHelper.Instance.GetNewConnection())
                        {
                            cn.Open();
                            try
                            {
                                // Here data is a wrapper object. The header comes from its
                                // Stockregisterheader member, and the branch names come from
                                // branchName and branchNameFrom, read through dynamic member
                                // access.
                                Stock_register_header data = JsonConvert.DeserializeObject<Stock_register_header>(Convert.ToString(syncObject.data.Stockregisterheader));
                                string branchName = syncObject.data.branchName;
                                string branchNameFrom = syncObject.data.branchNameFrom;
                                // branchIdFrom is resolved from data.branchName and branchIdTo
                                // from data.branchNameFrom. If either one is unknown, the file
                                // goes to SyncConflicts.
                                var branchIdFrom = Business.Data.Common.GlobalProperty.Instance.BranchInfo.Where(s => string.Equals(s.name, branchName, StringComparison.CurrentCultureIgnoreCase)).Select(s => s.Branch_Id).DefaultIfEmpty(0).FirstOrDefault();
                                var branchIdTo = Business.Data.Common.GlobalProperty.Instance.BranchInfo.Where(s => string.Equals(s.name, branchNameFrom, StringComparison.CurrentCultureIgnoreCase)).Select(s => s.Branch_Id).DefaultIfEmpty(0).FirstOrDefault();
                                if (branchIdFrom == 0 || branchIdTo == 0)
                                {
                                    SyncConflicts(path);
                                    return;
                                }
                                // After the zero check, only positive Ids reach the writes. With a
                                // negative Id nothing is written, yet Complete still runs.
                                if (branchIdFrom > 0)
                                {
                                    data.Branch_Id = branchIdFrom;
                                    // Removes the earlier copy of the document, keyed by branch,
                                    // ref_no, ref_dt and ledger_type 5. The date is written in the
                                    // form from ConvertToDbStringDateOnly, and both sides of the
                                    // comparison are wrapped by ConvertDateTimeString.
                                    cn.Execute("delete from  Stock_register_header where Branch_Id=" + data.Branch_Id + " and ref_no=" + data.ref_no + " and " + DBHelper.Instance.ConvertDateTimeString + "ref_dt)=" + DBHelper.Instance.ConvertDateTimeString + "'" + data.ref_dt.ConvertToDbStringDateOnly() + "') and ledger_type=5");
                                    // Removes the ledger lines with the same key, so the header
                                    // and its lines are replaced as one set.
                                    cn.Execute("delete from  Stock_register where  Branch_Id=" + data.Branch_Id + " and ref_no=" + data.ref_no + " and " + DBHelper.Instance.ConvertDateTimeString + "ref_dt)=" + DBHelper.Instance.ConvertDateTimeString + "'" + data.ref_dt.ConvertToDbStringDateOnly() + "') and ledger_type=5");

                                    // Only the header records the other branch, in
                                    // transfer_Branch_Id. The ledger lines carry branchIdFrom
                                    // alone.
                                    data.transfer_Branch_Id = branchIdTo;
                                    cn.Insert<long, Stock_register_header>(data);
                                    // Each Stock_Register_Ledger line is stamped with branchIdFrom
                                    // and inserted as a Stock_register row. Its remaining fields
                                    // come from the payload.
                                    foreach (Stock_Register_Ledger item in data.StockRegisters)
                                    {
                                        item.Branch_Id = branchIdFrom;
                                        cn.Insert<long, Stock_register>(item);
                                    }

                                    // Reads the branch's MaterialIN_No, with NullString applied
                                    // and a fallback of 1, as a single max value. ToArray()[0]
                                    // takes that one value.
                                    var newValue = cn.Query<long>("select max(" + DBHelper.Instance.NullString + "(MaterialIN_No,1)) from WorkOrder_Settings where Branch_Id=" + branchIdFrom).ToArray()[0];
                                   // The counter only moves forward. With MaterialIN_No at 7,
                                   // ref_no 7 sets it to 8 and ref_no 9 sets it to 10, while
                                   // ref_no 5 leaves it at 7. The counter therefore ends one past
                                   // the highest ref_no seen.
                                   if (data.ref_no >= newValue)
                                    {
                                        cn.Execute("update WorkOrder_Settings set MaterialIN_No= " + ((data.ref_no + 1).ToString()) + " where Branch_Id=" + branchIdFrom);
                                    }
                                }
                                scope.Complete();
                            }
                            catch (Exception ex)
                            {
                                throw ex;
                            }

                        }
                    }
                }
            }

            // A removal for module 21 deletes the document's rows and steps MaterialIN_No back,
            // without a scope.
            if (module == 21)
            {
                if (operations == 3)
                {
                    using (IDbConnection cn = DBHelper.Instance.GetNewConnection())
                    {
                        cn.Open();
                        try
                        {
                            // The removal payload carries the document number in Id, its date in
                            // date and the branch in branchName. Each Convert call throws on a
                            // value it cannot parse, before any write happens.
                            long refNo = Convert.ToInt64(syncObject.data.Id);
                            DateTime refDate = Convert.ToDateTime(syncObject.data.date);
                            string branchName = Convert.ToString(syncObject.data.branchName);
                            var branchIdFrom = Business.Data.Common.GlobalProperty.Instance.BranchInfo.Where(s => string.Equals(s.name, branchName, StringComparison.CurrentCultureIgnoreCase)).Select(s => s.Branch_Id).DefaultIfEmpty(0).FirstOrDefault();
                            if (branchIdFrom == 0)
                            {
                                SyncConflicts(path);
                                return;
                            }
                            if (branchIdFrom > 0)
                            {
                                // This delete matches dates through ConvertDateString, while the
                                // replace path uses ConvertDateTimeString. The date literal is
                                // again the date-only form.
                                cn.Execute("delete from  Stock_register_header where Branch_Id=" + branchIdFrom + " and ref_no=" + refNo + " and " + DBHelper.Instance.ConvertDateString + "ref_dt)=" +DBHelper.Instance.ConvertDateString+"'"+ refDate.ConvertToDbStringDateOnly() + "') and ledger_type=5");
                                cn.Execute("delete from  Stock_register where  Branch_Id=" + branchIdFrom + " and ref_no=" + refNo + " and " + DBHelper.Instance.ConvertDateString + "ref_dt)=" + DBHelper.Instance.ConvertDateString + "'" + refDate.ConvertToDbStringDateOnly() + "') and ledger_type=5");
                                // Steps the counter back only while it still equals refNo. With
                                // MaterialIN_No 8 and refNo 8 it becomes 7; any other value is
                                // left alone. This filter uses GlobalProperty.Instance.BranchId
                                // rather than branchIdFrom.
                                cn.Execute("update WorkOrder_Settings set MaterialIN_No= MaterialIN_No-1 where Branch_Id=" + Business.Data.Common.GlobalProperty.Instance.BranchId + " and MaterialIN_No=" + refNo);
                            }

                        }
                        catch (Exception ex)
                        {
                            throw ex;
                        }

                    }
                }
            }

            // Module 20 replaces a stock document stored with ledger_type 6 and advances
            // MaterialOUT_No.
            if (module == 20)
            {
                if (operations != 3)
                {
                    using (TransactionScope scope = new TransactionScope()) // transaction scope  
                    {
                        using (IDbConnection cn = DBHelper.Instance.GetNewConnection())
                        {
                            cn.Open();
                            try
                            {
                                Stock_register_header data = JsonConvert.DeserializeObject<Stock_register_header>(Convert.ToString(syncObject.data.Stockregisterheader));
                                var branchNameFrom = syncObject.FromBranch;
                                // The source branch comes from syncObject.FromBranch and the
                                // target branch from data.branchNameTo. Both must resolve to a
                                // known branch or the record goes to SyncConflicts.
                                string branchNameTo = syncObject.data.branchNameTo;
                                var branchIdFrom = Business.Data.Common.GlobalProperty.Instance.BranchInfo.Where(s => string.Equals(s.name, branchNameFrom, StringComparison.CurrentCultureIgnoreCase)).Select(s => s.Branch_Id).DefaultIfEmpty(0).FirstOrDefault();

                                var branchIdTo = Business.Data.Common.GlobalProperty.Instance.BranchInfo.Where(s => string.Equals(s.name, branchNameTo, StringComparison.CurrentCultureIgnoreCase)).Select(s => s.Branch_Id).DefaultIfEmpty(0).FirstOrDefault();
                                if (branchIdFrom == 0 || branchIdTo == 0)
                                {
                                    SyncConflicts(path);
                                    return;
                                }
                                if (branchIdFrom > 0)
                                {
                                    data.Branch_Id = branchIdFrom;
                                    // Clears the earlier header for this branch, ref_no, date and
                                    // ledger_type 6.
                                    cn.Execute("delete from  Stock_register_header where Branch_Id=" + data.Branch_Id + " and ref_no=" + data.ref_no + " and " + DBHelper.Instance.ConvertDateTimeString + "ref_dt)=" + DBHelper.Instance.ConvertDateTimeString + "'" + data.ref_dt.ConvertToDbStringDateOnly() + "') and ledger_type=6");
                                    cn.Execute("delete from  Stock_register where  Branch_Id=" + data.Branch_Id + " and ref_no=" + data.ref_no + " and " + DBHelper.Instance.ConvertDateTimeString + "ref_dt)=" + DBHelper.Instance.ConvertDateTimeString + "'" + data.ref_dt.ConvertToDbStringDateOnly() + "') and ledger_type=6");

                                    // The target branch is kept only on the header, in
                                    // transfer_Branch_Id.
                                    data.transfer_Branch_Id = branchIdTo;
                                    cn.Insert<long, Stock_register_header>(data);
                                    foreach (Stock_Register_Ledger item in data.StockRegisters)
                                    {
                                        item.Branch_Id = branchIdFrom;
                                        cn.Insert<long, Stock_register>(item);
                                    }

                                    // Reads MaterialOUT_No for the source branch, with NullString
                                    // applied and a fallback of 1.
                                    var newValue = cn.Query<long>("select max(" + DBHelper.Instance.NullString + "(MaterialOUT_No,1)) from WorkOrder_Settings where Branch_Id=" + branchIdFrom).ToArray()[0];
                                    // Forward-only bump. With MaterialOUT_No 4, ref_no 4 sets it
                                    // to 5, while ref_no 2 leaves it at 4.
                                    if (data.ref_no >= newValue)
                                    {
                                        cn.Execute("update WorkOrder_Settings set MaterialOUT_No= " + ((data.ref_no +1).ToString()) + " where Branch_Id=" + branchIdFrom);
                                    }
                                }
                                scope.Complete();
                            }
                            catch (Exception ex)
                            {
                                throw ex;
                            }

                        }
                    }
                }
            }

            // A removal for module 20 deletes the ledger_type 6 rows and steps MaterialOUT_No
            // back. Here the branch comes from syncObject.FromBranch.
            if (module == 20)
            {
                if (operations == 3)
                {
                    using (IDbConnection cn = DBHelper.Instance.GetNewConnection())
                    {
                        cn.Open();
                        try
                        {
                            long refNo = Convert.ToInt64(syncObject.data.Id);
                            DateTime refDate = Convert.ToDateTime(syncObject.data.date);
                            var branchIdFrom = Business.Data.Common.GlobalProperty.Instance.BranchInfo.Where(s => string.Equals(s.name, syncObject.FromBranch, StringComparison.CurrentCultureIgnoreCase)).Select(s => s.Branch_Id).DefaultIfEmpty(0).FirstOrDefault();
                            if (branchIdFrom == 0)
                            {
                                SyncConflicts(path);
                                return;
                            }
                            if (branchIdFrom > 0)
                            {
                                cn.Execute("delete from  Stock_register_header where Branch_Id=" + branchIdFrom + " and ref_no=" + refNo + " and " + DBHelper.Instance.ConvertDateString + "ref_dt)=" + DBHelper.Instance.ConvertDateString + "'" + refDate.ConvertToDbStringDateOnly() + "') and ledger_type=6");
                                cn.Execute("delete from  Stock_register where  Branch_Id=" + branchIdFrom + " and ref_no=" + refNo + " and " + DBHelper.Instance.ConvertDateString + "ref_dt)=" + DBHelper.Instance.ConvertDateString + "'" + refDate.ConvertToDbStringDateOnly() + "') and ledger_type=6");
                                // Decrements MaterialOUT_No only while it still equals refNo,
                                // filtered on branchIdFrom. For example, 12 becomes 11 when refNo
                                // is 12.
                                cn.Execute("update WorkOrder_Settings set MaterialOUT_No= MaterialOUT_No-1 where Branch_Id=" + branchIdFrom + " and MaterialOUT_No=" + refNo);
                            }

                        }
                        catch (Exception ex)
                        {
                            throw ex;
                        }

                    }
                }
            }



            // Module 23 replaces a stock document stored with ledger_type 1 and advances
            // stockJournal_no in defaults.
            if (module == 23)
            {
                if (operations != 3)
                {
                    using (TransactionScope scope = new TransactionScope()) // transaction scope  
                    {
                        using (IDbConnection cn = DBHelper.Instance.GetNewConnection())
                        {
                            cn.Open();
                            try
                            {
                                // Here the payload is the header itself rather than a wrapper, and
                                // no transfer branch is set.
                                Stock_register_header data = JsonConvert.DeserializeObject<Stock_register_header>(Convert.ToString(syncObject.data));
                                var branchNameFrom = syncObject.FromBranch;
                                var branchIdFrom = Business.Data.Common.GlobalProperty.Instance.BranchInfo.Where(s => string.Equals(s.name, branchNameFrom, StringComparison.CurrentCultureIgnoreCase)).Select(s => s.Branch_Id).DefaultIfEmpty(0).FirstOrDefault();

                                if (branchIdFrom == 0)
                                {
                                    SyncConflicts(path);
                                    return;
                                }
                                if (branchIdFrom > 0)
                                {
                                    data.Branch_Id = branchIdFrom;
                                    // Clears the earlier header and its ledger lines for this
                                    // branch, ref_no, date and ledger_type 1 before reinsertion.
                                    cn.Execute("delete from  Stock_register_header where Branch_Id=" + data.Branch_Id + " and ref_no=" + data.ref_no + " and " + DBHelper.Instance.ConvertDateTimeString + "ref_dt)=" + DBHelper.Instance.ConvertDateTimeString + "'" + data.ref_dt.ConvertToDbStringDateOnly() + "') and ledger_type=1");
                                    cn.Execute("delete from  Stock_register where  Branch_Id=" + data.Branch_Id + " and ref_no=" + data.ref_no + " and " + DBHelper.Instance.ConvertDateTimeString + "ref_dt)=" + DBHelper.Instance.ConvertDateTimeString + "'" + data.ref_dt.ConvertToDbStringDateOnly() + "') and ledger_type=1");

                                    cn.Insert<long, Stock_register_header>(data);
                                    foreach (Stock_Register_Ledger item in data.StockRegisters)
                                    {
                                        item.Branch_Id = branchIdFrom;
                                        cn.Insert<long, Stock_register>(item);
                                    }

                                    // Reads stockJournal_no from defaults for the branch, with
                                    // NullString applied and a fallback of 1.
                                    var newValue = cn.Query<long>("select max(" + DBHelper.Instance.NullString + "(stockJournal_no,1)) from defaults where Branch_Id=" + branchIdFrom).ToArray()[0];
                                    // Forward-only bump. With stockJournal_no 20, ref_no 20 sets
                                    // it to 21, while ref_no 18 leaves it at 20.
                                    if (data.ref_no >= newValue)
                                    {
                                        cn.Execute("update defaults set stockJournal_no= " + ((data.ref_no+ 1).ToString()) + " where Branch_Id=" + branchIdFrom);
                                    }
                                }
                                scope.Complete();
                            }
                            catch (Exception ex)
                            {
                               throw ex;
                            }

                        }
                    }
                }
            }

            // A removal for module 23 deletes the ledger_type 1 rows. It steps stockJournal_no
            // back only while the counter equals refNo.
            if (module == 23)
            {
                if (operations == 3)
                {
                    using (IDbConnection cn = DBHelper.Instance.GetNewConnection())
                    {
                        cn.Open();
                        try
                        {

                            long refNo = Convert.ToInt64(syncObject.data.Id);
                            DateTime refDate = Convert.ToDateTime(syncObject.data.date);
                            var branchIdFrom = Business.Data.Common.GlobalProperty.Instance.BranchInfo.Where(s => string.Equals(s.name, syncObject.FromBranch, StringComparison.CurrentCultureIgnoreCase)).Select(s => s.Branch_Id).DefaultIfEmpty(0).FirstOrDefault();
                            if (branchIdFrom == 0)
                            {
                                SyncConflicts(path);
                                return;
                            }
                            if (branchIdFrom > 0)
                            {
                                cn.Execute("delete from  Stock_register_header where Branch_Id=" + branchIdFrom + " and ref_no=" + refNo + " and " + DBHelper.Instance.ConvertDateString + "ref_dt)=" + DBHelper.Instance.ConvertDateString + "'" + refDate.ConvertToDbStringDateOnly() + "') and ledger_type=1");
                                cn.Execute("delete from  Stock_register where  Branch_Id=" + branchIdFrom + " and ref_no=" + refNo + " and " + DBHelper.Instance.ConvertDateString + "ref_dt)=" + DBHelper.Instance.ConvertDateString + "'" + refDate.ConvertToDbStringDateOnly() + "') and ledger_type=1");
                                cn.Execute("update defaults set stockJournal_no= stockJournal_no-1 where Branch_Id=" + branchIdFrom + " and stockJournal_no=" + refNo);
                            }


                        }
                        catch (Exception ex)
                        {
                            throw ex;
                        }

                    }
                }
            }




            // Module 24 replaces a stock document stored with ledger_type 2 and advances
            // physicalStock_no in defaults. The payload is the header itself.
            if (module == 24)
            {
                if (operations != 3)
                {
                    using (TransactionScope scope = new TransactionScope()) // transaction scope  
                    {
                        using (IDbConnection cn = DBHelper.Instance.GetNewConnection())
                        {
                            cn.Open();
                            try
                            {
                                Stock_register_header data = JsonConvert.DeserializeObject<Stock_register_header>(Convert.ToString(syncObject.data));
                                var branchNameFrom = syncObject.FromBranch;
                                var branchIdFrom = Business.Data.Common.GlobalProperty.Instance.BranchInfo.Where(s => string.Equals(s.name, branchNameFrom, StringComparison.CurrentCultureIgnoreCase)).Select(s => s.Branch_Id).DefaultIfEmpty(0).FirstOrDefault();

                                if (branchIdFrom == 0)
                                {
                                    SyncConflicts(path);
                                    return;
                                }
                                if (branchIdFrom > 0)
                                {
                                    data.Branch_Id = branchIdFrom;
                                    cn.Execute("delete from  Stock_register_header where Branch_Id=" + data.Branch_Id + " and ref_no=" + data.ref_no + " and " + DBHelper.Instance.ConvertDateTimeString + "ref_dt)=" + DBHelper.Instance.ConvertDateTimeString + "'" + data.ref_dt.ConvertToDbStringDateOnly() + "') and ledger_type=2");
                                    cn.Execute("delete from  Stock_register where  Branch_Id=" + data.Branch_Id + " and ref_no=" + data.ref_no + " and " + DBHelper.Instance.ConvertDateTimeString + "ref_dt)=" + DBHelper.Instance.ConvertDateTimeString + "'" + data.ref_dt.ConvertToDbStringDateOnly() + "') and ledger_type=2");

                                    cn.Insert<long, Stock_register_header>(data);
                                    foreach (Stock_Register_Ledger item in data.StockRegisters)
                                    {
                                        item.Branch_Id = branchIdFrom;
                                        cn.Insert<long, Stock_register>(item);
                                    }

                                    // Reads physicalStock_no for the branch, with NullString
                                    // applied and a fallback of 1. The next statement raises it to
                                    // ref_no + 1 when ref_no has reached it.
                                    var newValue = cn.Query<long>("select max(" + DBHelper.Instance.NullString + "(physicalStock_no,1)) from defaults where Branch_Id=" + branchIdFrom).ToArray()[0];
                                    if (data.ref_no >= newValue)
                                    {
                                        cn.Execute("update defaults set physicalStock_no= " + ((data.ref_no  + 1).ToString()) + " where Branch_Id=" + branchIdFrom);
                                    }
                                }
                                scope.Complete();
                            }
                            catch (Exception ex)
                            {
                                throw ex;
                            }

                        }
                    }
                }
            }

            // A removal for module 24 deletes the ledger_type 2 rows and decrements
            // physicalStock_no only while it equals refNo. For example, 6 becomes 5 when refNo is
            // 6.
            if (module == 24)
            {
                if (operations == 3)
                {
                    using (IDbConnection cn = DBHelper.Instance.GetNewConnection())
                    {
                        cn.Open();
                        try
                        {

                            long refNo = Convert.ToInt64(syncObject.data.Id);
                            DateTime refDate = Convert.ToDateTime(syncObject.data.date);
                            var branchIdFrom = Business.Data.Common.GlobalProperty.Instance.BranchInfo.Where(s => string.Equals(s.name, syncObject.FromBranch, StringComparison.CurrentCultureIgnoreCase)).Select(s => s.Branch_Id).DefaultIfEmpty(0).FirstOrDefault();
                            if (branchIdFrom == 0)
                            {
                                SyncConflicts(path);
                                return;
                            }
                            if (branchIdFrom > 0)
                            {
                                cn.Execute("delete from  Stock_register_header where Branch_Id=" + branchIdFrom + " and ref_no=" + refNo + " and " + DBHelper.Instance.ConvertDateString + "ref_dt)=" + DBHelper.Instance.ConvertDateString + "'" + refDate.ConvertToDbStringDateOnly() + "') and ledger_type=2");
                                cn.Execute("delete from  Stock_register where  Branch_Id=" + branchIdFrom + " and ref_no=" + refNo + " and " + DBHelper.Instance.ConvertDateString + "ref_dt)=" + DBHelper.Instance.ConvertDateString + "'" + refDate.ConvertToDbStringDateOnly() + "') and ledger_type=2");
                                cn.Execute("update defaults set physicalStock_no= physicalStock_no-1 where Branch_Id=" + branchIdFrom + " and physicalStock_no=" + refNo);
                            }

                        }
                        catch (Exception ex)
                        {
                            throw ex;
                        }

                    }
                }
            }

            // Module 25 replaces a stock document stored with ledger_type 4 and advances
            // WorkOrder_No in WorkOrder_Settings.
            if (module == 25)
            {
                if (operations != 3)
                {
                    using (TransactionScope scope = new TransactionScope()) // transaction scope  
                    {
                        using (IDbConnection cn = DBHelper.Instance.GetNewConnection())
                        {
                            cn.Open();
                            try
                            {
                                Stock_register_header data = JsonConvert.DeserializeObject<Stock_register_header>(Convert.ToString(syncObject.data));
                                var branchNameFrom = syncObject.FromBranch;
                                var branchIdFrom = Business.Data.Common.GlobalProperty.Instance.BranchInfo.Where(s => string.Equals(s.name, branchNameFrom, StringComparison.CurrentCultureIgnoreCase)).Select(s => s.Branch_Id).DefaultIfEmpty(0).FirstOrDefault();

                                if (branchIdFrom == 0)
                                {
                                    SyncConflicts(path);
                                    return;
                                }
                                if (branchIdFrom > 0)
                                {
                                    data.Branch_Id = branchIdFrom;
                                    cn.Execute("delete from  Stock_register_header where Branch_Id=" + data.Branch_Id + " and ref_no=" + data.ref_no + " and " + DBHelper.Instance.ConvertDateTimeString + "ref_dt)=" + DBHelper.Instance.ConvertDateTimeString + "'" + data.ref_dt.ConvertToDbStringDateOnly() + "') and ledger_type=4");
                                    cn.Execute("delete from  Stock_register where  Branch_Id=" + data.Branch_Id + " and ref_no=" + data.ref_no + " and " + DBHelper.Instance.ConvertDateTimeString + "ref_dt)=" + DBHelper.Instance.ConvertDateTimeString + "'" + data.ref_dt.ConvertToDbStringDateOnly() + "') and ledger_type=4");

                                    cn.Insert<long, Stock_register_header>(data);
                                    foreach (Stock_Register_Ledger item in data.StockRegisters)
                                    {
                                        item.Branch_Id = branchIdFrom;
                                        cn.Insert<long, Stock_register>(item);
                                    }

                                    // Reads WorkOrder_No for the branch, with NullString applied
                                    // and a fallback of 1. The next statement moves it to ref_no +
                                    // 1 only when ref_no is at or beyond it.
                                    var newValue = cn.Query<long>("select max(" + DBHelper.Instance.NullString + "(WorkOrder_No,1)) from WorkOrder_Settings where Branch_Id=" + branchIdFrom).ToArray()[0];
                                    if (data.ref_no >= newValue)
                                    {
                                        cn.Execute("update WorkOrder_Settings set WorkOrder_No= " + ((data.ref_no + 1 ).ToString()) + " where Branch_Id=" + branchIdFrom);
                                    }
                                }
                                scope.Complete();
                            }
                            catch (Exception ex)
                            {
                                throw ex;
                            }

                        }
                    }
                }
            }

            // A removal for module 25 deletes the ledger_type 4 rows and steps WorkOrder_No back
            // while it still equals refNo. The three statements run without a scope.
            if (module == 25)
            {
                if (operations == 3)
                {
                    using (IDbConnection cn = DBHelper.Instance.GetNewConnection())
                    {
                        cn.Open();
                        try
                        {

                            long refNo = Convert.ToInt64(syncObject.data.Id);
                            DateTime refDate= Convert.ToDateTime(syncObject.data.date);
                            var branchIdFrom = Business.Data.Common.GlobalProperty.Instance.BranchInfo.Where(s => string.Equals(s.name, syncObject.FromBranch, StringComparison.CurrentCultureIgnoreCase)).Select(s => s.Branch_Id).DefaultIfEmpty(0).FirstOrDefault();
                            if (branchIdFrom == 0)
                            {
                                SyncConflicts(path);
                                return;
                            }
                            if (branchIdFrom > 0)
                            {
                                cn.Execute("delete from  Stock_register_header where Branch_Id=" + branchIdFrom + " and ref_no=" + refNo + " and " + DBHelper.Instance.ConvertDateString + "ref_dt)=" +DBHelper.Instance.ConvertDateString+"'"+ refDate.ConvertToDbStringDateOnly() + "') and ledger_type=4");
                                cn.Execute("delete from  Stock_register where  Branch_Id=" + branchIdFrom + " and ref_no=" + refNo + " and " + DBHelper.Instance.ConvertDateString + "ref_dt)=" +DBHelper.Instance.ConvertDateString+"'"+ refDate.ConvertToDbStringDateOnly() + "') and ledger_type=4");
                                cn.Execute("update WorkOrder_Settings set WorkOrder_No= WorkOrder_No-1 where Branch_Id=" + branchIdFrom + " and WorkOrder_No=" + refNo);
                            }


                        }
                        catch (Exception ex)
                        {
                            throw ex;
                        }

                    }
                }
            }


            // Modules 13 and 14 replace a Purchase_header with its invoice lines. They also clear
            // payments recorded against the same bill.
            if (module == 13 || module == 14)
            {
                if (operations != 3)
                {
                    using (TransactionScope scope = new TransactionScope()) // transaction scope  
                    {
                        using (IDbConnection cn = DBHelper.Instance.GetNewConnection())
                        {
                            cn.Open();
                            try
                            {
                                var branchIdFrom = Business.Data.Common.GlobalProperty.Instance.BranchInfo.Where(s => string.Equals(s.name, syncObject.FromBranch, StringComparison.CurrentCultureIgnoreCase)).Select(s => s.Branch_Id).DefaultIfEmpty(0).FirstOrDefault();
                                // The branch check comes before deserialization, so an unknown
                                // sender returns without the payload being parsed.
                                if(branchIdFrom ==0)
                                {
                                    SyncConflicts(path);
                                    return;
                                }
                                Purchase_header data = JsonConvert.DeserializeObject<Purchase_header>(Convert.ToString(syncObject.data));

                                // Removes the earlier header keyed by branch, upper-cased bill_no,
                                // bill_dt date, Head_Id and type. bill_no and type travel as
                                // parameters; the date and Head_Id are concatenated.
                                cn.Execute("delete from  Purchase_header where  Branch_Id=" + branchIdFrom + " and bill_no = @BillNo and " + DBHelper.Instance.ConvertDateString + "bill_dt)=" + DBHelper.Instance.ConvertDateString + "'" + data.bill_dt.ConvertToDbStringDateOnly() + "') and Head_Id=" + data.Head_Id.ToString() + " and type=@Type", new { BillNo = data.bill_no.ToUpper(), Type = data.type });
                                cn.Execute("delete from  Purchase_invoice where  Branch_Id=" + branchIdFrom + " and bill_no = @BillNo and " + DBHelper.Instance.ConvertDateString + "bill_dt)=" + DBHelper.Instance.ConvertDateString + "'" + data.bill_dt.ConvertToDbStringDateOnly() + "') and Head_Id=" + data.Head_Id.ToString() + " and type=@Type", new { BillNo = data.bill_no.ToUpper(), Type = data.type });
                                // Payments are matched on Purchase_bill_no using bill_no as sent,
                                // not upper-cased, and on bill_type, with no Head_Id filter. Every
                                // payment row for that bill, date and type in the branch is
                                // removed.
                                cn.Execute("delete from Invoice_payment where  Branch_Id=" + branchIdFrom + " and Purchase_bill_no= @BillNo and " + DBHelper.Instance.ConvertDateString + "bill_dt)=" + DBHelper.Instance.ConvertDateString + "'" + data.bill_dt.ConvertToDbStringDateOnly() + "')  and bill_type=@Type;", new { BillNo = data.bill_no.ToString(), Type = data.type });
                                // The header and each invoice line are stamped with the local
                                // branch Id before insertion. A null PurchaseInvoice makes the
                                // foreach throw, and the scope then undoes the three deletes.
                                data.Branch_Id = branchIdFrom;
                                cn.Insert(data);
                                foreach (Purchase_invoice item in data.PurchaseInvoice)
                                {
                                    item.Branch_Id = branchIdFrom;
                                    cn.Insert<long, Purchase_invoice>(item);
                                }

                                scope.Complete();
                            }
                            catch (Exception ex)
                            {
                                throw ex;
                            }

                        }
                    }
                }
            }

            // A removal for modules 13 and 14 does not build its own statements. It runs the
            // decrypted MetaData script with only [branchId] filled in, and no scope is opened.
            if (module == 13 || module == 14)
            {
                if (operations == 3)
                {
                    using (IDbConnection cn = DBHelper.Instance.GetNewConnection())
                    {
                        cn.Open();
                        try
                        {
                            var branchIdFrom = Business.Data.Common.GlobalProperty.Instance.BranchInfo.Where(s => string.Equals(s.name, syncObject.FromBranch, StringComparison.CurrentCultureIgnoreCase)).Select(s => s.Branch_Id).DefaultIfEmpty(0).FirstOrDefault();
                            if (branchIdFrom == 0)
                            {
                                SyncConflicts(path);
                                return;
                            }
                            var dataString = EncryptionHelper.DecryptSimple(syncObject.MetaData);
                            dataString = dataString.Replace("[branchId]", branchIdFrom.ToString());
                            cn.Execute(dataString);
                        }
                        catch (Exception ex)
                        {
                            throw ex;
                        }

                    }
                }
            }

        }
    }
}
