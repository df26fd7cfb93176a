/*
 * Builds the payload for one record that is being synchronised, chosen by a module and an
 * operation. The code walks through a list of checks, and the first matching module and operation
 * pair returns. Non-delete operations load the row by Guid through Dapper on the shared
 * ServiceFactory.DBFactory.Connection, attach any child rows, and adjust a few fields. Delete
 * operations hand the Id to the matching ServiceFactory.Delete method. Many document branches also
 * filter by the given date, by the operation string in qry, and by the current user's
 * UserCompanyGuid as BranchId, so they match only rows created on that date in that branch.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Business.Data;
using Common;
using Common.Utilities;
using Dapper;
using InventoryPlus.Service;
using Constants = Business.Data.Constants;
using static Common.Utilities.Constants.GlobalPreferenceValue;

internal partial class CallSiteHolder
{
    /// <summary>
    /// Returns an entity, the result of a delete call, an empty string, or null when no branch
    /// matches. Id is the record Guid in nearly every branch. qry is used as the operation filter,
    /// except for purchase invoices, where it is the header Guid. date is used only by the document
    /// branches, through AsFormattedString. The branches that attach child rows call methods on the
    /// loaded row directly, so they expect that row to exist; FirstOrDefault yields null when no
    /// row matches.
    /// </summary>
    public object GetData(string Id, DateTime? date, Business.Data.Constants.SyncModule module, Business.Data.Constants.SyncOperations operations, string qry = "")
    {
        // Barcode records return an empty string for both insert and delete, and no query runs.
        if (module == Business.Data.Constants.SyncModule.Barcode)
        { // Barcode insert
            return "";
        }

        // For sales invoice headers, the non-delete case reads Customer_Master by Guid and returns
        // that row, or null if there is none.
        if (module == Business.Data.Constants.SyncModule.SaleInvoiceHeader && operations != Business.Data.Constants.SyncOperations.Delete)
        { //sales insert
            return ServiceFactory.DBFactory.Connection.Query<Customer_Master>("SELECT * FROM Customer_Master Where Guid=@Id", new { Id }).FirstOrDefault();
        }

        if (module == Business.Data.Constants.SyncModule.SaleInvoiceHeader && operations == Business.Data.Constants.SyncOperations.Delete)
        { //sales Delete   
            return ServiceFactory.Delete.SaleInvoiceHeaderById(Id);
        }

        // For credit and debit note headers, the code loads the heads row and recomputes its
        // opening balance from the account ledger as of now, before it returns the row.
        if ((module == Business.Data.Constants.SyncModule.CreditNoteHeader || module == Business.Data.Constants.SyncModule.DebitNoteHeader) && operations != Business.Data.Constants.SyncOperations.Delete)
        { //credit and debit note insert
            Business.Data.Heads debitOrCredit = ServiceFactory.DBFactory.Connection.Query<Business.Data.Heads>("SELECT * FROM heads where Guid=@Id", new { Id }).FirstOrDefault();
            // debitOrCredit.HeadId is read here, so the heads row must exist. GetAccountOB is
            // called with the current time, not with the date parameter.
            Business.Data.cashbook accountOB = ServiceFactory.Inventory.GetAccountOB(accountId: debitOrCredit.HeadId, fromDate: DateTime.Now);

            // The balance is reset first, so every path has a value. With no ledger result, or a
            // DebitOB of zero, the row goes out as 0 "Cr". With DebitOB 150, it goes out as 150
            // "Dr". No credit amount is read from accountOB.
            debitOrCredit.OpeningBalance = 0;
            debitOrCredit.OBType = "Cr";

            if (accountOB != null && accountOB.DebitOB != decimal.Zero)
            {
                debitOrCredit.OpeningBalance = accountOB.DebitOB;
                debitOrCredit.OBType = "Dr";
            }
            return debitOrCredit;
        }
        // This branch is reached only for deletes, because the non-delete case returned above.
        // Both note types go to the same delete method that sales invoice headers use.
        if (module == Business.Data.Constants.SyncModule.CreditNoteHeader || module == Business.Data.Constants.SyncModule.DebitNoteHeader)
        { //credit and debit note Delete
            return ServiceFactory.Delete.SaleInvoiceHeaderById(Id);
        }

        // For POS invoice headers, the non-delete case returns a Users row with its roles
        // attached, not an invoice.
        if (module == Business.Data.Constants.SyncModule.PosInvoiceHeader && operations != Business.Data.Constants.SyncOperations.Delete)
        { // Invoice insert
            Business.Data.Users emp = ServiceFactory.DBFactory.Connection.Query<Business.Data.Users>("SELECT * FROM Users where Guid=@Id", new { Id }).FirstOrDefault();
            // Role rows are selected where users_role.Guid equals the same Id as the user. If no
            // rows match, an empty list is assigned.
            emp.AssignRoles(ServiceFactory.DBFactory.Connection.Query<Business.Data.UsersRole>("SELECT * FROM users_role where Guid=@Id", new { Id }).ToList());

            return emp;
        }
        if (module == Business.Data.Constants.SyncModule.PosInvoiceHeader && operations == Business.Data.Constants.SyncOperations.Delete)
        { //Invoice Delete
            return ServiceFactory.Delete.SaleInvoiceHeaderById(Id);
        }

        // Employees use the same Users lookup as above, but without roles. Deletes go to
        // EmployeeById.
        if (module == Business.Data.Constants.SyncModule.Employees && operations != Business.Data.Constants.SyncOperations.Delete)
        { // Employee insert
            return ServiceFactory.DBFactory.Connection.Query<Business.Data.Users>("SELECT * FROM Users where Guid=@Id", new { Id }).FirstOrDefault();
        }
        if (module == Business.Data.Constants.SyncModule.Employees && operations == Business.Data.Constants.SyncOperations.Delete)
        { //Employee Delete
            return ServiceFactory.Delete.EmployeeById(Id);
        }

        // The Locations and master-data branches below all follow one shape. The non-delete case
        // returns the single row with that Guid, or null. The delete case calls the named Delete
        // method.
        if (module == Business.Data.Constants.SyncModule.Locations && operations != Business.Data.Constants.SyncOperations.Delete)
        { // Locations insert 
            return ServiceFactory.DBFactory.Connection.Query<Business.Data.Locations>("SELECT * FROM Locations where Guid=@Id", new { Id }).FirstOrDefault();
        }
        if (module == Business.Data.Constants.SyncModule.Locations && operations == Business.Data.Constants.SyncOperations.Delete)
        { //Locations Delete
            // Locations are deleted through BranchById.
            return ServiceFactory.Delete.BranchById(Id);
        }

        if (module == Business.Data.Constants.SyncModule.ItemCategory && operations != Business.Data.Constants.SyncOperations.Delete)
        { // itemcategory insert
            return ServiceFactory.DBFactory.Connection.Query<Business.Data.Item_Category>("SELECT * FROM Item_Category where Guid=@Id", new { Id }).FirstOrDefault();
        }
        if (module == Business.Data.Constants.SyncModule.ItemCategory && operations == Business.Data.Constants.SyncOperations.Delete)
        { //itemcategory Delete
            return ServiceFactory.Delete.ItemCategoryById(Id);
        }

        if (module == Business.Data.Constants.SyncModule.ItemGroup && operations != Business.Data.Constants.SyncOperations.Delete)
        { // itemgroup insert
            return ServiceFactory.DBFactory.Connection.Query<Business.Data.Item_groups>("SELECT * FROM Item_groups where Guid=@Id", new { Id }).FirstOrDefault();
        }
        if (module == Business.Data.Constants.SyncModule.ItemGroup && operations == Business.Data.Constants.SyncOperations.Delete)
        { //itemgroup Delete
            return ServiceFactory.Delete.ItemGroupById(Id);
        }

        if (module == Business.Data.Constants.SyncModule.UnitTypes && operations != Business.Data.Constants.SyncOperations.Delete)
        { // uom insert
            return ServiceFactory.DBFactory.Connection.Query<Business.Data.Unit_type>("SELECT * FROM Unit_type where Guid=@Id", new { Id }).FirstOrDefault();
        }
        if (module == Business.Data.Constants.SyncModule.UnitTypes && operations == Business.Data.Constants.SyncOperations.Delete)
        { //uom Delete
            // Unit types are deleted through UomById.
            return ServiceFactory.Delete.UomById(Id);
        }

        if (module == Business.Data.Constants.SyncModule.Brokerage && operations != Business.Data.Constants.SyncOperations.Delete)
        { // brokerage insert
            return ServiceFactory.DBFactory.Connection.Query<Business.Data.Brokerage>("SELECT * FROM Brokerage where Guid=@Id", new { Id }).FirstOrDefault();
        }
        if (module == Business.Data.Constants.SyncModule.Brokerage && operations == Business.Data.Constants.SyncOperations.Delete)
        { //brokerage Delete
            return ServiceFactory.Delete.BrokerageById(Id);
        }

        if (module == Business.Data.Constants.SyncModule.TaxInformations && operations != Business.Data.Constants.SyncOperations.Delete)
        { // taxinformations insert
            return ServiceFactory.DBFactory.Connection.Query<Business.Data.Tax_Informations>("SELECT * FROM Tax_Informations where Guid=@Id", new { Id }).FirstOrDefault();
        }
        if (module == Business.Data.Constants.SyncModule.TaxInformations && operations == Business.Data.Constants.SyncOperations.Delete)
        { //taxinformations Delete
            return ServiceFactory.Delete.TaxInformationById(Id);
        }

        if (module == Business.Data.Constants.SyncModule.DiscountCoupon && operations != Business.Data.Constants.SyncOperations.Delete)
        { // discountcoupon insert
            // A discount coupon is returned with its Discount_Items rows. Those rows are linked
            // through DiscountGuid, not through their own Guid.
            Business.Data.Discount_Coupon coupon = ServiceFactory.DBFactory.Connection.Query<Business.Data.Discount_Coupon>("SELECT * FROM Discount_Coupon where Guid=@Id", new { Id }).FirstOrDefault();
            coupon.AssignDetails(ServiceFactory.DBFactory.Connection.Query<Business.Data.Discount_Items>("SELECT * FROM Discount_Items where DiscountGuid=@Id", new { Id }).ToList());
            return coupon;
        }
        if (module == Business.Data.Constants.SyncModule.DiscountCoupon && operations == Business.Data.Constants.SyncOperations.Delete)
        { //discountcoupon Delete
            return ServiceFactory.Delete.DiscountCouponById(Id);
        }

        if (module == Business.Data.Constants.SyncModule.Items && operations != Business.Data.Constants.SyncOperations.Delete)
        { // items insert
            // An item is returned with its units of measure, rates and purchase batches, each
            // fetched by ItemGuid.
            Business.Data.Items item = ServiceFactory.DBFactory.Connection.Query<Business.Data.Items>("SELECT * FROM Items where Guid=@Id", new { Id }).FirstOrDefault();
            item.AssignUOM(ServiceFactory.DBFactory.Connection.Query<Business.Data.Item_uom>("SELECT * FROM Item_uom where ItemGuid=@Id", new { Id }).ToList());
            item.AssignRates(ServiceFactory.DBFactory.Connection.Query<Business.Data.Item_rates>("SELECT * FROM Item_rates where ItemGuid=@Id", new { Id }).ToList());
            // Batch rows come from Purchase_invoice. Rows whose StockType is AdditionalCost are
            // left out. That enum's integer value is written into the SQL text, and Id stays a
            // parameter.
            item.AssignBatches(ServiceFactory.DBFactory.Connection.Query<Business.Data.Purchase_invoice>("SELECT * FROM Purchase_invoice where ItemGuid=@Id and StockType <> " + (int)Constants.StockType.AdditionalCost + "", new { Id }).ToList()); //Remove additional cost from purchase_invoice 
            // The batch list is checked for null and for being empty before any quantities are
            // changed.
            if (item.GetBatches() != null && item.GetBatches().Count() > 0)
            {
                // StockQty is set to zero on every attached batch, so the returned item carries
                // its batch rows without stock quantities.
                item.GetBatches().ForEachParallel(s => { s.StockQty = decimal.Zero; });
            }

            return item;
        }
        if (module == Business.Data.Constants.SyncModule.Items && operations == Business.Data.Constants.SyncOperations.Delete)
        { //items Delete
            return ServiceFactory.Delete.ItemById(Id);
        }

        if (module == Business.Data.Constants.SyncModule.Bundle && operations != Business.Data.Constants.SyncOperations.Delete)
        { // bundle insert
            // A bundle is returned with its Item_Bundle_Details rows, which are linked through
            // ParentGuid.
            Business.Data.Item_Bundle bundle = ServiceFactory.DBFactory.Connection.Query<Business.Data.Item_Bundle>("SELECT * FROM Item_Bundle where Guid=@Id", new { Id }).FirstOrDefault();
            bundle.Assign(ServiceFactory.DBFactory.Connection.Query<Business.Data.Item_Bundle_Details>("SELECT * FROM Item_Bundle_Details where ParentGuid=@Id", new { Id }).ToList());
            return bundle;
        }
        if (module == Business.Data.Constants.SyncModule.Bundle && operations == Business.Data.Constants.SyncOperations.Delete)
        { //bundle Delete
            return ServiceFactory.Delete.BundleById(Id);
        }

        if (module == Business.Data.Constants.SyncModule.PosStockHeader && operations != Business.Data.Constants.SyncOperations.Delete)
        { //PosStockHeader insert
            // The stock header must match the Guid, the operation in qry, the creation date and
            // the current branch. Its InvoicePrefix must also be one of the StockIn series
            // prefixes whose StoreID is the current user's Guid. The StockIn value is written into
            // the SQL text.
            Business.Data.Stock_register_header stock_register_header = ServiceFactory.DBFactory.Connection.Query<Business.Data.Stock_register_header>($"SELECT * FROM Stock_register_header where Guid=@Id AND operation = @Operation and InvoicePrefix in(Select Prefix FROM Branch_Series where series_for={(int)SeriesFor.StockIn} And StoreID=@StoreId) AND CreateDate = @CreateDate and BranchId=@BranchId", new { Id, Operation = qry, StoreId = ServiceFactory.CurrentUserInfo.Guid, CreateDate = date.AsFormattedString(), BranchId = ServiceFactory.CurrentUserInfo.UserCompanyGuid }).FirstOrDefault();
            // Ledger lines are limited to those whose Guid appears as a VoucherGuid in
            // stock_ledger for the same date and branch. The date filter runs through
            // stock_ledger, not through the ledger line itself.
            stock_register_header.AssigneRegisters(ServiceFactory.DBFactory.Connection.Query<Business.Data.Stock_Register_Ledger>("SELECT * FROM Stock_Register_Ledger where StockId=@Id and operation = @Operation AND Guid IN (Select VoucherGuid FROM stock_ledger Where CreateDate = @CreateDate AND BranchId=@BranchId)", new { Id, Operation = qry, CreateDate = date.AsFormattedString(), BranchId = ServiceFactory.CurrentUserInfo.UserCompanyGuid }).ToList());

            // Takes the Branch_Code of the first branch whose UserCompanyGuid equals the current
            // user's. If no branch matches, DefaultIfEmpty gives an empty string.
            string branchCode = ServiceFactory.Inventory.GetBranches().Where(s => s.UserCompanyGuid == ServiceFactory.CurrentUserInfo.UserCompanyGuid).Select(s => s.Branch_Code).DefaultIfEmpty("").FirstOrDefault();
            // These fields are set by property name through reflection. If a property is renamed,
            // GetProperty returns null and the SetValue call throws.
            stock_register_header.GetType().GetProperty("OldGuid").SetValue(stock_register_header, Id);
            stock_register_header.GetType().GetProperty("BranchCode").SetValue(stock_register_header, branchCode);
            // RefBranchId is read through reflection and compared with object.Equals. A branch
            // matches only when both boxed values are of the same type and equal. Otherwise
            // RefBranchCode is set to an empty string.
            stock_register_header.GetType().GetProperty("RefBranchCode").SetValue(stock_register_header, ServiceFactory.Inventory.GetBranches().Where(s => object.Equals(s.UserCompanyGuid, stock_register_header.GetType().GetProperty("RefBranchId").GetValue(stock_register_header))).Select(s => s.Branch_Code).DefaultIfEmpty("").FirstOrDefault());

            return stock_register_header;
        }
        if (module == Business.Data.Constants.SyncModule.PosStockHeader && operations == Business.Data.Constants.SyncOperations.Delete)
        { //PosStockHeader Delete
            return ServiceFactory.Delete.StockHeaderById(Id);
        }

        if ((module == Business.Data.Constants.SyncModule.PurchaseInvoiceHeader) && operations != Business.Data.Constants.SyncOperations.Delete)
        { //Purchase Insert
            // For purchase invoices, the header is looked up by qry, while its child rows are
            // looked up by Id. Callers must pass the header Guid in qry.
            Business.Data.Purchase_header purchase_header = ServiceFactory.DBFactory.Connection.Query<Business.Data.Purchase_header>("SELECT * FROM Purchase_header where Guid=@Guid", new { Guid = qry }).FirstOrDefault();
            // Invoice lines are limited to rows that are not AdditionalCost and whose voucher was
            // created on the given date in the current branch.
            purchase_header.AssigneInvoices(ServiceFactory.DBFactory.Connection.Query<Business.Data.Purchase_invoice>("SELECT * FROM Purchase_invoice where PurchaseHeaderGuid=@Id AND StockType <> " + (int)Constants.StockType.AdditionalCost + " And VoucherGuid IN (Select Guid FROM voucher where CreateDate = @CreateDate and BranchId=@BranchId)", new { Id, CreateDate = date.AsFormattedString(), BranchId = ServiceFactory.CurrentUserInfo.UserCompanyGuid }).ToList());
            // Payments are matched by InvoiceGuid equal to Id. They are limited to rows whose
            // StoreGuid is the current user's Guid, and no date filter applies.
            purchase_header.AssigneInvPayments(ServiceFactory.DBFactory.Connection.Query<Business.Data.Invoice_payment>("SELECT * FROM Invoice_payment where InvoiceGuid=@Id AND StoreGuid =@StoreGuid", new { Id, StoreGuid = ServiceFactory.CurrentUserInfo.Guid }).ToList());


            // Each invoice line's current Guid is copied into OldGuid, so the returned lines keep
            // their source Guid alongside any new one.
            purchase_header.GetInvoices().ForEachParallel(s => { s.OldGuid = s.Guid; });

            return purchase_header;
        }
        if (module == Business.Data.Constants.SyncModule.PurchaseInvoiceHeader && operations == Business.Data.Constants.SyncOperations.Delete)
        { //PurchaseInvoiceHeader Delete
            // A purchase invoice delete returns an empty string and calls no Delete method.
            return "";
        }

        if (module == Business.Data.Constants.SyncModule.Damage && operations != Business.Data.Constants.SyncOperations.Delete)
        { //darmage insert
            // Damage headers use the same Guid, operation, date and branch filter as stock
            // headers, but without the series prefix condition.
            Business.Data.Stock_register_header stock_register_header = ServiceFactory.DBFactory.Connection.Query<Business.Data.Stock_register_header>("SELECT * FROM Stock_register_header where Guid=@Id AND operation = @Operation AND CreateDate = @CreateDate and BranchId=@BranchId", new { Id, Operation = qry, CreateDate = date.AsFormattedString(), BranchId = ServiceFactory.CurrentUserInfo.UserCompanyGuid }).FirstOrDefault();
            // Here the ledger lines are filtered by their own CreateDate and BranchId, not through
            // stock_ledger.
            stock_register_header.AssigneRegisters(ServiceFactory.DBFactory.Connection.Query<Business.Data.Stock_Register_Ledger>("SELECT * FROM Stock_Register_Ledger where StockId=@Id AND operation = @Operation AND CreateDate = @CreateDate and BranchId=@BranchId", new { Id, Operation = qry, CreateDate = date.AsFormattedString(), BranchId = ServiceFactory.CurrentUserInfo.UserCompanyGuid }).ToList());

            stock_register_header.GetType().GetProperty("OldGuid").SetValue(stock_register_header, Id);
            // The branch code is computed inline, the same way as in the stock header branch. An
            // empty string is used when no branch matches.
            stock_register_header.GetType().GetProperty("BranchCode").SetValue(stock_register_header, ServiceFactory.Inventory.GetBranches().Where(s => s.UserCompanyGuid == ServiceFactory.CurrentUserInfo.UserCompanyGuid).Select(s => s.Branch_Code).DefaultIfEmpty("").FirstOrDefault());
            stock_register_header.GetType().GetProperty("RefBranchCode").SetValue(stock_register_header, ServiceFactory.Inventory.GetBranches().Where(s => object.Equals(s.UserCompanyGuid, stock_register_header.GetType().GetProperty("RefBranchId").GetValue(stock_register_header))).Select(s => s.Branch_Code).DefaultIfEmpty("").FirstOrDefault());
            return stock_register_header;
        }
        if (module == Business.Data.Constants.SyncModule.Damage && operations == Business.Data.Constants.SyncOperations.Delete)
        { //Damage Delete
            return ServiceFactory.Delete.StockHeaderById(Id);
        }

        if (module == Business.Data.Constants.SyncModule.StockAdjustment && operations != Business.Data.Constants.SyncOperations.Delete)
        { //StockAdjustment insert
            // Stock adjustment headers use the same header filter as damage.
            Business.Data.Stock_register_header stock_register_header = ServiceFactory.DBFactory.Connection.Query<Business.Data.Stock_register_header>("SELECT * FROM Stock_register_header where Guid=@Id AND operation = @Operation AND CreateDate = @CreateDate and BranchId=@BranchId", new { Id, Operation = qry, CreateDate = date.AsFormattedString(), BranchId = ServiceFactory.CurrentUserInfo.UserCompanyGuid }).FirstOrDefault();
            // Adjustment rows are matched by their own Guid equal to the header Id, not by a
            // StockId column.
            stock_register_header.AssigneStockAdjustment(ServiceFactory.DBFactory.Connection.Query<Business.Data.stock_adjustment_register>("SELECT * FROM stock_adjustment_register where Guid=@Id AND operation = @Operation AND CreateDate = @CreateDate and BranchId=@BranchId", new { Id, Operation = qry, CreateDate = date.AsFormattedString(), BranchId = ServiceFactory.CurrentUserInfo.UserCompanyGuid }).ToList());

            stock_register_header.GetType().GetProperty("OldGuid").SetValue(stock_register_header, Id);
            stock_register_header.GetType().GetProperty("BranchCode").SetValue(stock_register_header, ServiceFactory.Inventory.GetBranches().Where(s => s.UserCompanyGuid == ServiceFactory.CurrentUserInfo.UserCompanyGuid).Select(s => s.Branch_Code).DefaultIfEmpty("").FirstOrDefault());
            // RefBranchCode is resolved the same way as above, through reflection and
            // object.Equals.
            stock_register_header.GetType().GetProperty("RefBranchCode").SetValue(stock_register_header, ServiceFactory.Inventory.GetBranches().Where(s => object.Equals(s.UserCompanyGuid, stock_register_header.GetType().GetProperty("RefBranchId").GetValue(stock_register_header))).Select(s => s.Branch_Code).DefaultIfEmpty("").FirstOrDefault());

            return stock_register_header;
        }
        if (module == Business.Data.Constants.SyncModule.StockAdjustment && operations == Business.Data.Constants.SyncOperations.Delete)
        { //StockAdjustment Delete
            return ServiceFactory.Delete.StockHeaderById(Id);
        }

        if (module == Business.Data.Constants.SyncModule.POS && operations != Business.Data.Constants.SyncOperations.Delete)
        { //POS insert
            // A POS work order header is loaded with the same Guid, operation, date and branch
            // filter.
            Business.Data.WorkOrder_header wo_header = ServiceFactory.DBFactory.Connection.Query<Business.Data.WorkOrder_header>("SELECT * FROM WorkOrder_header where Guid=@Id AND operation = @Operation AND CreateDate = @CreateDate and BranchId=@BranchId ", new { Id, Operation = qry, CreateDate = date.AsFormattedString(), BranchId = ServiceFactory.CurrentUserInfo.UserCompanyGuid }).FirstOrDefault();
            // Stock_register lines are joined to Items with an INNER JOIN, so a line whose item
            // row is missing is dropped. The LEFT JOIN to Unit_type keeps lines whose item has no
            // unit group, with Unit set to NULL.
            wo_header.AssigneInvoices(ServiceFactory.DBFactory.Connection.Query<Business.Data.Stock_register>("SELECT si.*,item.Guid as ItemGuid,item.Name as ItemName,item.Group as ItemGroup,item.ItemCode as ItemCode,item.WEAVING AS Weaving,item.Item_Cagetory as ItemCategory,Unit_type.Unit as Unit FROM Stock_register si INNER JOIN Items item on item.Guid = si.ItemGuid LEFT JOIN Unit_type ON Unit_type.Guid = item.UnitGroup where si.VoucherGuid = @Id and si.operation = @Operation AND si.CreateDate = @CreateDate and si.BranchId=@BranchId ", new { Id, Operation = qry, CreateDate = date.AsFormattedString(), BranchId = ServiceFactory.CurrentUserInfo.UserCompanyGuid }).ToList());

            // The reflected value is unboxed to bool, so IncludeServiceSchedule must be a non-null
            // bool property. Service schedules are attached only when it is true.
            if ((bool)wo_header.GetType().GetProperty("IncludeServiceSchedule").GetValue(wo_header))
            {
                // The unbox to long requires InvoiceHeadId to be exactly a long.
                long invoiceId = (long)wo_header.GetType().GetProperty("InvoiceHeadId").GetValue(wo_header);
                // Takes the first schedule for this invoice head whose flag is not 2 and that was
                // created on the same date in the same branch.
                Service_Schedule ss = InventoryPlus.Service.ServiceFactory.DBFactory.Connection.Query<Service_Schedule>("SELECT * FROM Service_Schedule Where VoucherHeadId = @InvoiceId and flag <> 2 AND CreateDate = @CreateDate and BranchId=@BranchId", new { InvoiceId = invoiceId, CreateDate = date.AsFormattedString(), BranchId = ServiceFactory.CurrentUserInfo.UserCompanyGuid }).FirstOrDefault();

                // When no schedule matched, ss is null and visitDate stays null.
                DateTime? visitDate = ss?.GetType().GetProperty("AppointmentDate").GetValue(ss).ToDateTime();

                // Without a schedule, the work order's TransDate becomes the visit date. For
                // example, if no schedule matched, later lookups use the transaction day.
                if (!visitDate.IsNotNull())
                    visitDate = wo_header.GetType().GetProperty("TransDate").GetValue(wo_header).ToDateTime();

                // Collects schedules whose appointment falls on the visit day, comparing date
                // parts only, together with all RECURRING schedules. Both sets exclude flag 2 and
                // are limited to the same creation date and branch. visitDate.Value expects a date
                // from one of the two steps above.
                List<Service_Schedule> schedule = ServiceFactory.DBFactory.Connection.Query<Service_Schedule>("SELECT * FROM Service_Schedule Where (CAST(@VisitDate AS DATE) = CAST(AppointmentDate AS DATE) OR ScheduleType = @ScheduleType) and flag <> 2 AND CreateDate = @CreateDate and BranchId=@BranchId ", new { VisitDate = visitDate.Value.DateString(), ScheduleType = (int)Constants.ServiceScheduleType.RECURRING, CreateDate = date.AsFormattedString(), BranchId = ServiceFactory.CurrentUserInfo.UserCompanyGuid }).ToList();


                // Each line is matched to its item. Only service-type items can receive a
                // schedule.
                wo_header.GetInvoices().ForEach(x =>
               {
                   Business.Data.Items Item = ServiceFactory.Inventory.GetItemById(x.ItemGuid);
                   if (Item.Item_Type == Constants.ServiceItemType)
                   {
                       string serialNo = Item.SerialNo.DefaultIfEmpty("");
                       // A schedule is considered only when serialNo is null, or when it equals
                       // NOCHECK after ToUpper, so any case matches.
                       if ((serialNo == null ? 0 : 1) == 0 || serialNo.ToUpper().Equals("NOCHECK"))
                       {

                           // The first remaining schedule for the line's item is assigned, then
                           // removed from the list, so each schedule goes to one line at most. For
                           // example, two lines of item A with schedules S1 and S2 receive S1 and
                           // S2, and a third line of item A receives none.
                           Service_Schedule scheduleSinlge = schedule.FirstOrDefault(s => s.ItemGuid == x.ItemGuid);
                           if ((scheduleSinlge == null ? 0 : 1) == 1)
                           {
                               x.ServiceSchedule = scheduleSinlge;
                               schedule.Remove(scheduleSinlge);
                           }
                       }
                   }
               });
            }

            return wo_header;
        }
        if (module == Business.Data.Constants.SyncModule.POS && operations == Business.Data.Constants.SyncOperations.Delete)
        { //POS Delete
            return ServiceFactory.Delete.WorkOrderById(Id);
        }

        if (module == Business.Data.Constants.SyncModule.POSOrder && operations != Business.Data.Constants.SyncOperations.Delete)
        { //POSOrders insert
            // A POS order comes from Estimation_header, with the same Guid, operation, date and
            // branch filter as the other document branches.
            Business.Data.Estimation_header estimation_header = ServiceFactory.DBFactory.Connection.Query<Business.Data.Estimation_header>("SELECT * FROM Estimation_header where Guid=@Id AND operation = @Operation AND CreateDate = @CreateDate and BranchId=@BranchId", new { Id, Operation = qry, CreateDate = date.AsFormattedString(), BranchId = ServiceFactory.CurrentUserInfo.UserCompanyGuid }).FirstOrDefault();
            // The condition on sc.AppointmentDate sits in the LEFT JOIN, so lines with no
            // matching schedule are kept with NULL schedule columns. Only schedules with an
            // appointment at or after the current time are joined.
            estimation_header.AssigneNewRecord(ServiceFactory.DBFactory.Connection.Query<Business.Data.Estimation_details>("SELECT et.*,item.Guid as ItemGuid,item.Name as ItemName,item.Group as ItemGroup,item.ItemCode as ItemCode,item.WEAVING AS Weaving,item.Item_Cagetory as ItemCategory, sc.Guid as ScheduleGuid,sc.AppointmentDate,sc.EmployeeName FROM Estimation_details et LEFT JOIN Items item on item.Guid = et.ItemGuid LEFT JOIN Service_Schedule sc on sc.ItemGuid = item.Guid and sc.VoucherHeadId = et.EstimationHeadId and sc.AppointmentDate >= @Now where et.EstimationGuid=@Id AND et.operation = @Operation AND et.CreateDate = @CreateDate and et.BranchId=@BranchId", new { Id, Operation = qry, CreateDate = date.AsFormattedString(), BranchId = ServiceFactory.CurrentUserInfo.UserCompanyGuid, Now = DateTime.Now.AsFormattedString() }).ToList());
            // The @Now parameter in the detail query above is taken at call time, so the attached
            // schedules depend on when the sync runs.
            return estimation_header;
        }
        if (module == Business.Data.Constants.SyncModule.POSOrder && operations == Business.Data.Constants.SyncOperations.Delete)
        { //POSOrders Delete
            return ServiceFactory.Delete.EstimationById(Id);
        }

        if (module == Business.Data.Constants.SyncModule.PaymentMode && operations != Business.Data.Constants.SyncOperations.Delete)
        { // payment insert
            // Payment modes and price lists below are single-row lookups by Guid, and their
            // deletes use the named Delete methods.
            return ServiceFactory.DBFactory.Connection.Query<Business.Data.Payment_mode>("SELECT * FROM Payment_mode where Guid=@Id", new { Id }).FirstOrDefault();
        }
        if (module == Business.Data.Constants.SyncModule.PaymentMode && operations == Business.Data.Constants.SyncOperations.Delete)
        { //payment Delete
            return ServiceFactory.Delete.PaymentModeById(Id);
        }

        if (module == Business.Data.Constants.SyncModule.PriceList && operations != Business.Data.Constants.SyncOperations.Delete)
        { // pricelist insert
            return ServiceFactory.DBFactory.Connection.Query<Business.Data.Price_Informations>("SELECT * FROM Price_Informations where Guid=@Id", new { Id }).FirstOrDefault();
        }
        if (module == Business.Data.Constants.SyncModule.PriceList && operations == Business.Data.Constants.SyncOperations.Delete)
        { //pricelist Delete
            return ServiceFactory.Delete.PriceListById(Id);
        }

        if (module == Business.Data.Constants.SyncModule.PORequest && operations != Business.Data.Constants.SyncOperations.Delete)
        { // purchase request insert
            // A purchase request returns the PO_header row only. No detail rows are attached.
            return ServiceFactory.DBFactory.Connection.Query<Business.Data.PO_header>("SELECT * FROM PO_header where Guid=@Id", new { Id }).FirstOrDefault();
        }
        if (module == Business.Data.Constants.SyncModule.PORequest && operations == Business.Data.Constants.SyncOperations.Delete)
        { //purchase request Delete
            // A purchase request delete returns an empty string and calls no Delete method.
            return "";
        }
        // Any module and operation pair not handled above returns null, which callers receive as
        // the result.
        return null;
    }
}
