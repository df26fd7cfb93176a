/*
 * Builds the payload sent for one sync record: given a module, an operation and a key, it reads
 * the matching rows through Dapper on the shared DBHelper connection and returns either the loaded
 * entity with its child lists, a small ExpandoObject, the bare key, an empty string or null.
 * Master-data modules load one row by Id and attach child rows queried by the same Id. Document
 * modules such as sales, returns, adjustments and stock transfers match rows by ref_no, a ref_dt
 * date and a branch, taken from GlobalProperty or passed in. On Delete most modules return only
 * the identifying values rather than reading anything.
 */
using Business.Data;
using Business.Data.Common;
using Common.Utilities;
using Dapper;
using System;
using System.Linq;
using static Business.Data.Constants;

namespace InventoryPlus.Sync
{
    partial class DBSyncObject
    {
        /// <summary>
        /// Id is the record key, or the ref_no for document modules; date is needed whenever a
        /// branch below calls date.Value, and is otherwise ignored. qry is read differently by
        /// module: a branch id string for Incoming_StockTransfer, a complete header SQL statement
        /// for Purchase, and unused elsewhere. Return values are loosely typed, so callers must
        /// know the shape each module produces; any module not handled below falls through to null.
        /// </summary>
        public object GetData(string Id, DateTime? date, SyncModule module, SyncOperations operations,string qry="")
        {
            // These modules return an empty string for every operation, before the switch is
            // reached.
            if (module == SyncModule.Bank || module == SyncModule.Cash || module == SyncModule.StockTransfer || module == SyncModule.Expense || module == SyncModule.OnAccount)
            {
                return "";
            }
            else if (module == SyncModule.Dealers || module == SyncModule.Suppliers)
            {
                // Dealers and Suppliers share the Heads table keyed by head_id; only Delete
                // continues into the switch, where the key alone is returned.
                if (operations != SyncOperations.Delete)
                {
                    return Dapper.SqlMapper.Query<Heads>(DBHelper.Instance.DbConnection, "select * from Heads where head_id = @Id", new { Id }).FirstOrDefault();
                }
            }

            // Pattern for most cases: for any operation other than Delete, return the loaded row
            // with its children; for Delete, return the Id string unchanged.
            switch (module)
            {
                
                case SyncModule.Dealers:
                case SyncModule.Suppliers:
                    if (operations == SyncOperations.Delete)
                    {
                        return Id;
                    }
                    break;
                case SyncModule.User:
                    if (operations != SyncOperations.Delete)
                    {
                        // The user row is loaded first, and its role rows are then attached from
                        // UsersRole by UsersId, so the payload carries the user and its roles
                        // together.
                        var obj = Dapper.SqlMapper.Query<Users>(DBHelper.Instance.DbConnection, "select * from Users where Id = @Id", new { Id }).FirstOrDefault();
                        obj.Roles = Dapper.SqlMapper.Query<UsersRole>(DBHelper.Instance.DbConnection, "select * from UsersRole where UsersId = @Id", new { Id }).ToList();
                        return obj;
                    }
                    if (operations == SyncOperations.Delete)
                    {
                        return Id;
                    }
                    break;
                case SyncModule.Locations:
                    if (operations != SyncOperations.Delete)
                    {
                        return Dapper.SqlMapper.Query<Locations>(DBHelper.Instance.DbConnection, "select * from Locations where Id = @Id", new { Id }).FirstOrDefault();
                    }
                    if (operations == SyncOperations.Delete)
                    {
                        return Id;
                    }
                    break;
                case SyncModule.ItemCategory:
                    if (operations != SyncOperations.Delete)
                    {
                        return Dapper.SqlMapper.Query<Item_Category>(DBHelper.Instance.DbConnection, "select * from Item_Category where Id = @Id", new { Id }).FirstOrDefault();
                    }
                    if (operations == SyncOperations.Delete)
                    {
                        return Id;
                    }
                    break;
                case SyncModule.Item_Group:
                    if (operations != SyncOperations.Delete)
                    {
                        return Dapper.SqlMapper.Query<Item_groups>(DBHelper.Instance.DbConnection, "select * from Item_groups where Id = @Id", new { Id }).FirstOrDefault();
                    }
                    if (operations == SyncOperations.Delete)
                    {
                        return Id;
                    }
                    break;
                case SyncModule.Unit_type:
                    if (operations != SyncOperations.Delete)
                    {
                        return Dapper.SqlMapper.Query<Unit_type>(DBHelper.Instance.DbConnection, "select * from Unit_type where Id = @Id", new { Id }).FirstOrDefault();
                    }
                    if (operations == SyncOperations.Delete)
                    {
                        return Id;
                    }
                    break;
                case SyncModule.Brokerage:
                    if (operations != SyncOperations.Delete)
                    {
                        return Dapper.SqlMapper.Query<Brokerage>(DBHelper.Instance.DbConnection, "select * from Brokerage where Id = @Id", new { Id }).FirstOrDefault();
                    }
                    if (operations == SyncOperations.Delete)
                    {
                        return Id;
                    }
                    break;
                case SyncModule.GST:
                    if (operations != SyncOperations.Delete)
                    {
                        return Dapper.SqlMapper.Query<Tax_Informations>(DBHelper.Instance.DbConnection, "select * from Tax_Informations where Id = @Id", new { Id }).FirstOrDefault();
                    }
                    if (operations == SyncOperations.Delete)
                    {
                        return Id;
                    }
                    break;
                case SyncModule.Discount_Setup:
                    if (operations != SyncOperations.Delete)
                    {
                        // The coupon header and its Discount_Items rows (joined on coupon_Id) go
                        // out as one object, mirroring the user and roles case.
                        var obj = Dapper.SqlMapper.Query<Discount_Coupon>(DBHelper.Instance.DbConnection, "select * from Discount_Coupon where Id = @Id", new { Id }).FirstOrDefault();
                        obj.DiscountItems = Dapper.SqlMapper.Query<Discount_Items>(DBHelper.Instance.DbConnection, "select * from Discount_Items where coupon_Id = @Id", new { Id }).ToList();
                        return obj;
                    }
                    if (operations == SyncOperations.Delete)
                    {
                        return Id;
                    }
                    break;
                case SyncModule.Items:
                    if (operations != SyncOperations.Delete)
                    {
                        // An item is sent with three child lists: its units of measure, its rates,
                        // and its opening stock rows.
                        var obj= Dapper.SqlMapper.Query<Items>(DBHelper.Instance.DbConnection, "select * from Items where Id = @Id", new { Id }).FirstOrDefault();
                        obj.itemUom = SqlMapper.Query<Item_uom>(DBHelper.Instance.DbConnection, "select * from Item_uom where item_Id = @Id", new { Id }).ToList();
                        obj.itemRates = SqlMapper.Query<Item_rates>(DBHelper.Instance.DbConnection, "select * from Item_rates where item_Id = @Id", new { Id }).ToList();
                        // Opening stock is taken from Purchase_invoice rows of type 'O' for this
                        // item, limited to the current GlobalProperty branch, so each branch sends
                        // only its own opening quantities.
                        obj.Opening_Stock = SqlMapper.Query<Purchase_invoice>(DBHelper.Instance.DbConnection, "select * from Purchase_invoice where type ='O' and item_Id = @Id and Branch_Id ="+GlobalProperty.Instance.BranchId, new { Id }).ToList();
                        if (obj.Opening_Stock != null && obj.Opening_Stock.Count > 0)
                        {
                            // Each opening stock row has max_selling_rate set to 0 on the
                            // in-memory objects before they are returned; nothing here writes that
                            // value back to the table.
                            obj.Opening_Stock.ForEach(s =>
                            {
                                s.max_selling_rate = 0;
                            });
                        }

                        return obj;
                    }
                    if (operations == SyncOperations.Delete)
                    {
                        return Id;
                    }
                    break;
                case SyncModule.Bundle:
                    if (operations != SyncOperations.Delete)
                    {
                        var obj = Dapper.SqlMapper.Query<Item_Bundle>(DBHelper.Instance.DbConnection, "select * from Item_Bundle where Id = @Id", new { Id }).FirstOrDefault();
                        obj.ItemBundleDetails = Dapper.SqlMapper.Query<Item_Bundle_Details>(DBHelper.Instance.DbConnection, "select * from Item_Bundle_Details where Bundle_Id = @Id", new { Id }).ToList();
                        return obj;
                    }
                    if (operations == SyncOperations.Delete)
                    {
                        return Id;
                    }
                    break;
                // In this case the branch comes from qry rather than GlobalProperty; it is bound
                // as the @BranchId parameter in both queries and, on Delete, converted to a number
                // to look up the branch name.
                case SyncModule.Incoming_StockTransfer:                    
                    if (operations != SyncOperations.Delete)
                    {
                        // ConvertDateString opens a conversion call that the ")" after ref_dt and
                        // after the quoted literal closes, so the column and the date string from
                        // ConvertToDbStringDateOnly are compared in the same converted form. A
                        // null date throws here through date.Value.
                        var obj = Dapper.SqlMapper.Query<Stock_register_header>(DBHelper.Instance.DbConnection, "select * from Stock_register_header where material_movement_type = 'I' and ledger_type=5 and ref_no = @Id and "+DBHelper.Instance.ConvertDateString+"ref_dt)="+DBHelper.Instance.ConvertDateString + "'" + date.Value.ConvertToDbStringDateOnly() + "') and Branch_Id = @BranchId", new { Id, BranchId = qry }).FirstOrDefault();


                        // Ledger rows use the same ref_no, ledger_type, date and branch filter as
                        // the header, but no material_movement_type condition.
                        obj.StockRegisters = Dapper.SqlMapper.Query<Stock_Register_Ledger>(DBHelper.Instance.DbConnection, "select * from Stock_register where ledger_type=5 and ref_no = @Id and " + DBHelper.Instance.ConvertDateString + "ref_dt)=" + DBHelper.Instance.ConvertDateString + "'" + date.Value.ConvertToDbStringDateOnly() + "') and Branch_Id = @BranchId", new { Id, BranchId = qry }).ToList();

                        // DefaultIfEmpty("") makes an unknown branch give an empty name instead of
                        // null; for example, a header Branch_Id of 7 with no entry for 7 in
                        // BranchInfo gives "".
                        string branchname = GlobalProperty.Instance.BranchInfo.Where(s => s.Branch_Id == obj.Branch_Id).Select(s => s.name).DefaultIfEmpty("").FirstOrDefault();
                        dynamic item = new System.Dynamic.ExpandoObject();

                        item.Stockregisterheader = obj;
                        item.branchName = branchname;
                        // The result is an ExpandoObject with Stockregisterheader, branchName for
                        // the header's own branch and branchNameFrom for its transfer_Branch_Id.
                        item.branchNameFrom = GlobalProperty.Instance.BranchInfo.Where(s => s.Branch_Id == obj.transfer_Branch_Id).Select(s => s.name).DefaultIfEmpty("").FirstOrDefault();

                        return item;
                    }
                    else
                    {
                        // Convert.ToInt64 runs inside the lambda for each BranchInfo entry, so a
                        // non-numeric qry throws FormatException once BranchInfo has entries; a
                        // null qry converts to 0.
                        string branchname = GlobalProperty.Instance.BranchInfo.Where(s => s.Branch_Id == Convert.ToInt64(qry)).Select(s => s.name).DefaultIfEmpty("").FirstOrDefault();

                        // The delete payload carries Id, the nullable date as passed in, and the
                        // branch name resolved from qry.
                        dynamic obj = new System.Dynamic.ExpandoObject();
                        obj.Id = Id;
                        obj.date = date;
                        obj.branchName = branchname;
                        return obj;
                    }
                case SyncModule.Purchase:
                    if (operations != SyncOperations.Delete)
                    {
                        // For Purchase, qry is run as the whole header query with no parameters,
                        // and only its first row is used.
                        var obj = Dapper.SqlMapper.Query<Purchase_header>(DBHelper.Instance.DbConnection, qry).FirstOrDefault();
                        // Invoice lines are matched to that header by the current branch, bill_no,
                        // bill date, Head_Id and type, with bill_no and type bound as parameters
                        // and Head_Id placed into the SQL text.
                        obj.PurchaseInvoice = Dapper.SqlMapper.Query<Purchase_invoice>(DBHelper.Instance.DbConnection, "select * from Purchase_invoice where Branch_Id="+GlobalProperty.Instance.BranchId+ " and bill_no = @bill_no and " + DBHelper.Instance.ConvertDateString + "bill_dt)=" + DBHelper.Instance.ConvertDateString + "'" + obj.bill_dt.ConvertToDbStringDateOnly() + "') and Head_Id=" + obj.Head_Id.ToString()+" and type=@type", new { obj.bill_no, obj.type }).ToList();
                        return obj;
                    }
                    else
                    {
                        // Purchase deletes return an empty string, the same value the early-return
                        // modules give.
                        return "";
                    }
                case SyncModule.Outgoing_StockTransfer:
                    if (operations != SyncOperations.Delete)
                    {
                        // Outgoing transfers filter on material_movement_type 'O' and ledger_type
                        // 6 in the current GlobalProperty branch; Incoming uses 'I', ledger_type 5
                        // and the branch from qry.
                        var obj = Dapper.SqlMapper.Query<Stock_register_header>(DBHelper.Instance.DbConnection, "select * from Stock_register_header where material_movement_type = 'O' and ledger_type=" + 6 + " and ref_no = @Id and " + DBHelper.Instance.ConvertDateString + "ref_dt)=" + DBHelper.Instance.ConvertDateString + "'" + date.Value.ConvertToDbStringDateOnly() + "') and Branch_Id ="+GlobalProperty.Instance.BranchId, new { Id }).FirstOrDefault();


                        obj.StockRegisters = Dapper.SqlMapper.Query<Stock_Register_Ledger>(DBHelper.Instance.DbConnection, "select * from Stock_register where ledger_type=" + 6 + " and ref_no = @Id and "+DBHelper.Instance.ConvertDateString + "ref_dt)=" + DBHelper.Instance.ConvertDateString + "'" + date.Value.ConvertToDbStringDateOnly() + "') and Branch_Id ="+GlobalProperty.Instance.BranchId, new { Id }).ToList();

                        dynamic item = new System.Dynamic.ExpandoObject();

                        item.Stockregisterheader = obj;
                        // Only the destination branch name is added here, as branchNameTo, looked
                        // up from the header's transfer_Branch_Id with "" when no branch matches.
                        item.branchNameTo = GlobalProperty.Instance.BranchInfo.Where(s => s.Branch_Id == obj.transfer_Branch_Id).Select(s => s.name).DefaultIfEmpty("").FirstOrDefault();

                        return item;
                    }
                    else
                    {
                        // The delete payload for outgoing transfers has Id and date only, with no
                        // branch name, unlike the incoming case.
                        dynamic obj = new System.Dynamic.ExpandoObject();
                        obj.Id = Id;
                        obj.date = date;

                        return obj;
                    }

                case SyncModule.Sales:
                    if (operations != SyncOperations.Delete)
                    {
                        // Sales, SalesReturn and StockAdjustment return the header entity itself
                        // with StockRegisters attached, not wrapped in an ExpandoObject; they
                        // differ only in the ledger_type value (1, 2 or 4) used in both queries.
                        var obj = Dapper.SqlMapper.Query<Stock_register_header>(DBHelper.Instance.DbConnection, "select * from Stock_register_header where  ledger_type=" + 1 + " and ref_no = @Id and " + DBHelper.Instance.ConvertDateString + "ref_dt)=" + DBHelper.Instance.ConvertDateString + "'" + date.Value.ConvertToDbStringDateOnly() + "') and Branch_Id =" + GlobalProperty.Instance.BranchId, new { Id }).FirstOrDefault();


                        obj.StockRegisters = Dapper.SqlMapper.Query<Stock_Register_Ledger>(DBHelper.Instance.DbConnection, "select * from Stock_register where ledger_type=" + 1 + " and ref_no = @Id and " + DBHelper.Instance.ConvertDateString + "ref_dt)=" + DBHelper.Instance.ConvertDateString + "'" + date.Value.ConvertToDbStringDateOnly() + "') and Branch_Id =" + GlobalProperty.Instance.BranchId, new { Id }).ToList();

                        return obj;

                    }
                    else
                    {
                        // The delete payload is an ExpandoObject holding just Id and date, which
                        // together with the branch identify the document.
                        dynamic obj = new System.Dynamic.ExpandoObject();
                        obj.Id = Id;
                        obj.date = date;
                        return obj;
                    }

                case SyncModule.SalesReturn:
                    if (operations != SyncOperations.Delete)
                    {
                        // Unlike the other header queries, this one also selects rowid aliased as
                        // Id, so the header's Id is filled from the row identifier.
                        var obj = Dapper.SqlMapper.Query<Stock_register_header>(DBHelper.Instance.DbConnection, "select *, rowid as Id from Stock_register_header where  ledger_type=" + 2 + " and ref_no = @Id and " + DBHelper.Instance.ConvertDateString + "ref_dt)=" + DBHelper.Instance.ConvertDateString + "'" + date.Value.ConvertToDbStringDateOnly() + "') and Branch_Id =" + GlobalProperty.Instance.BranchId, new { Id }).FirstOrDefault();


                        obj.StockRegisters = Dapper.SqlMapper.Query<Stock_Register_Ledger>(DBHelper.Instance.DbConnection, "select * from Stock_register where ledger_type=" + 2 + " and ref_no = @Id and " + DBHelper.Instance.ConvertDateString + "ref_dt)=" + DBHelper.Instance.ConvertDateString + "'" + date.Value.ConvertToDbStringDateOnly() + "') and Branch_Id =" + GlobalProperty.Instance.BranchId, new { Id }).ToList();

                        return obj;

                    }
                    else
                    {
                        dynamic obj = new System.Dynamic.ExpandoObject();
                        obj.Id = Id;
                        obj.date = date;
                        return obj;
                    }
                case SyncModule.StockAdjustment:
                    if (operations != SyncOperations.Delete)
                    {
                        // Same header-plus-ledger lookup as Sales, filtered on ledger_type 4 in
                        // the current branch.
                        var obj = Dapper.SqlMapper.Query<Stock_register_header>(DBHelper.Instance.DbConnection, "select * from Stock_register_header where  ledger_type=" + 4 + " and ref_no = @Id and " + DBHelper.Instance.ConvertDateString + "ref_dt)=" + DBHelper.Instance.ConvertDateString + "'" + date.Value.ConvertToDbStringDateOnly() + "') and Branch_Id =" + GlobalProperty.Instance.BranchId, new { Id }).FirstOrDefault();


                        obj.StockRegisters = Dapper.SqlMapper.Query<Stock_Register_Ledger>(DBHelper.Instance.DbConnection, "select * from Stock_register where ledger_type=" + 4 + " and ref_no = @Id and " + DBHelper.Instance.ConvertDateString + "ref_dt)=" + DBHelper.Instance.ConvertDateString + "'" + date.Value.ConvertToDbStringDateOnly() + "') and Branch_Id =" + GlobalProperty.Instance.BranchId, new { Id }).ToList();
                        return obj;
                    }
                    else
                    {
                        dynamic obj = new System.Dynamic.ExpandoObject();
                        obj.Id = Id;
                        obj.date = date;
                        return obj;
                    }
            }
            // Reached for any module not matched in the switch, and for any switch case that ends
            // in break.
            return null;
        }

    }
}
