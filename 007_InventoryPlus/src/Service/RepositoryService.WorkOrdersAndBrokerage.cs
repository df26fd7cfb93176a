/*
 * Saves work orders, material in/out movements, bills of materials and brokers, and reads heads,
 * brokers, customers, service schedules and discount coupons from the main database. Each Save
 * method follows the same order on one connection and one transaction: run the optional delete
 * query, assign a new document number when not editing, write the header and its child rows, run
 * follow-up updates, run the optional post-execution query, then commit. On any exception the
 * transaction is rolled back, the error is logged and rethrown, so no write made on that
 * connection is kept. Caller-supplied delete and post-execution SQL goes through
 * Utility.GetPlainString before it runs.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Threading.Tasks;
using System.ServiceModel;
using InventoryPlus.Library;
using System.ServiceModel.Description;
using System.Data;
using Dapper;
using System.Transactions;
using System.Data.OleDb;
using System.Data.Common;
using Business.Data;
using InventoryPlus.GeneralSettings;

namespace InventoryPlus.Service
{
    public partial class RepositoryService :IRepositoryService
    {
        /// <summary>
        /// Writes a work order header with its costed and non-costed stock rows, links non-costed
        /// service items to service schedules, and returns the header's TransEntryId. The header is
        /// always inserted, never updated, so in edit mode the earlier rows can be cleared through
        /// deleteQuery.
        /// </summary>
        public long SaveWorkOrder(bool IsEdit,string deleteQuery, WorkOrder_header workOrderHeader, string postExecutionQuery)
        {
            using (IDbConnection con = Business.Controller.GetConnection(Source.MainDatabase))
            {
                con.Open();
                using (IDbTransaction tran = Business.Controller.GetTransaction(con,true))
                {
                    try
                    {
                        // Runs before any insert so earlier rows can be cleared first; a null,
                        // empty or whitespace-only string skips it.
                        if (!string.IsNullOrWhiteSpace(deleteQuery))
                        {
                            con.Execute(Library.Utility.GetPlainString(deleteQuery));
                        }
                        if (!IsEdit)
                        {
                            // The new number is the largest WorkOrderNo in the current accounts
                            // period that is at or above the screen's last order number, or that
                            // seed if no row qualifies. With seed 1000 and rows 1002 and 1005 in
                            // the period the result is 1005; with no such rows it is 1000. The
                            // seed is written into the SQL text, not passed as a parameter.
                            workOrderHeader.WorkOrderNo = con.Query<long>(
                                $" declare @GenID bigint= {Business.Helper.GetParticularScreenLastOrderNo(ScreensList.WorkOrders_Material_Production.ID, Source.MainDatabase)} select  isnull(max(WorkOrderNo), @GenID) from WorkOrder_header where convert(bigint,WorkOrderNo) >= @GenID and TransDatePeriod = dbo.AccountsPeriod_Identifier(@@spid)").ToArray()[0];
                            // New rows of both lists point back to the header through
                            // FromRegisterNo, have their service document and service numbers
                            // zeroed, and take the current branch as both source and target
                            // branch.
                            workOrderHeader.IN_Registers.ToList().ForEach(s =>
                            {
                                s.FromRegisterNo = Utility.CommonCast<long>(workOrderHeader.WorkOrderNo);
                                s.ToServicDocumentNo = 0;
                                s.ToServicNo = 0;
                                s.AuthFromBranchID = GeneralSettings.PropertySettings.Instance.CurrentBranchID;
                                s.AuthToBranchID = GeneralSettings.PropertySettings.Instance.CurrentBranchID;
                            });
                            workOrderHeader.IN_Registers_Without_Costing.ToList().ForEach(s =>
                            {
                                s.FromRegisterNo = Utility.CommonCast<long>(workOrderHeader.WorkOrderNo);
                                s.ToServicDocumentNo = 0;
                                s.ToServicNo = 0;
                                s.AuthFromBranchID = GeneralSettings.PropertySettings.Instance.CurrentBranchID;
                                s.AuthToBranchID = GeneralSettings.PropertySettings.Instance.CurrentBranchID;
                            });

                        }
                        con.Insert(workOrderHeader);
                        // Count() walks the sequence; an empty list inserts nothing.
                        if (workOrderHeader.IN_Registers.Count() > 0)
                        {
                            foreach (var s in workOrderHeader.IN_Registers)
                            {
                                con.Insert(s);
                            }
                        }
                        if (workOrderHeader.IN_Registers_Without_Costing.Count() > 0)
                        {
                            foreach (var s in workOrderHeader.IN_Registers_Without_Costing)
                            {
                                con.Insert(s);
                                // Only items whose ProductType is 8 go on to the service schedule
                                // handling; every other non-costed row is just inserted.
                                if (ServiceFactory.Inventory.GetItemById(s.ItemId).ProductType != 8)
                                {
                                    continue;
                                }
                                // A null, blank or "0" ServiceDetailId means the row has no
                                // service schedule, so nothing more is written for it.
                                if (s.ServiceDetailId != null)
                                {
                                    if (Utility.GetString(s.ServiceDetailId) != string.Empty && s.ServiceDetailId != "0")
                                    {
                                        Service_Schedule scheduleDetail;
                                        // The schedule is read through ServiceFactory, not through
                                        // this connection or transaction.
                                        scheduleDetail = ServiceFactory.BusinessData.GetServiceSchedule(s.ServiceDetailId);
                                        if ((scheduleDetail != null))
                                        {
                                            // A schedule whose InvoiceStatus exactly matches
                                            // Confirmed (ordinal compare) is written back as
                                            // loaded; any other status creates a new schedule row
                                            // filled from this work order.
                                            if (string.Compare(scheduleDetail.InvoiceStatus, Library.Literal.Instance.Confirmed) == 0)
                                            {
                                                con.Update(scheduleDetail);
                                            }
                                            else
                                            {
                                                scheduleDetail.TechnicianRegisterId = workOrderHeader.TransEntryId;
                                                scheduleDetail.ToServiceDocNo = s.ServiceDetailId;
                                                scheduleDetail.EmployeeChargeType = s.WorkOrderMode;
                                                // Cash-out work orders are marked Counter, all
                                                // others Credit.
                                                scheduleDetail.BillType = workOrderHeader.IsCashOut ? Library.Literal.Instance.Counter : Library.Literal.Instance.Credit;
                                                decimal no;
                                                string billType;
                                                no = workOrderHeader.WorkOrderNo;
                                                billType = Library.Literal.Instance.WorkOrder;
                                                // For promotion follow-up rows that carry a positive
                                                // source register number, the source number and the
                                                // row's Transtype replace the work order number and
                                                // the WorkOrder type as the originating bill
                                                // reference.
                                                if (s.WorkOrderMode == Library.Literal.Instance.PromotionFollowup)
                                                {
                                                    if (s.SourceFromRegisterNo > 0)
                                                    {
                                                        no = s.SourceFromRegisterNo;
                                                        billType = s.Transtype;
                                                    }
                                                }
                                                // Both the next service time and the transaction
                                                // time take the work order's date, while the entry
                                                // time is the server's clock at save.
                                                scheduleDetail.NextServiceDateTime = workOrderHeader.TransDateTime;
                                                scheduleDetail.TransDateTime = workOrderHeader.TransDateTime;
                                                scheduleDetail.TransDateTimeEntry = DateTime.Now;
                                                scheduleDetail.FromServiceBillType = s.Transtype;
                                                scheduleDetail.FromServiceBillDocumentNo = workOrderHeader.WorkOrderNo;
                                                scheduleDetail.FromServiceBillDocumentType = billType;
                                                scheduleDetail.FromServiceBillTransEntryId = no;
                                                con.Insert(scheduleDetail);

                                            }
                                        }
                                    }
                                }
                            }
                        }

                        // Runs only for new work orders, after all rows are inserted, so both
                        // updates see the rows just written.
                        if (!IsEdit)
                        {
                            // Resets the service document and service numbers on work-order stock
                            // rows whose FromRegisterNo equals the new header number.
                            con.Execute(
                                $"update [StockRegister] set [FromRegisterNo] = {Library.Utility.GetPlainString("@headerNo")},[FromServicDocumentNo] = 0,[FromServicNo] = 0 where [MainTransType] = {Library.Utility.Instance.GetMainTransType(Library.Literal.Instance.WorkOrder)} and [FromRegisterNo] = {Library.Utility.GetPlainString("@headerNo")} ",new { @headerNo = workOrderHeader.WorkOrderNo });
                            // Sums SubTotal and MiscAmount per ToServiceDocNo over this header's
                            // rows that have the work-order trans type or type 32, or are outgoing
                            // (ItemIOMode -1) sales-mode rows. The totals are written to
                            // ExchangeItemAmount and ProfitOrLossAmount of matching schedules in
                            // the ModelBase database, skipping schedules that are Closed or
                            // Confirmed; a null status counts as Open and is updated.
                            con.Execute(
                                $"update SD set [ExchangeItemAmount]=CD.[Total],[ProfitOrLossAmount]=CD.[MiscAmount] from [ModelBase]..[Service_Schedule] SD with(nolock)  inner join (select  [ToServiceDocNo],SUM([SubTotal]) AS [Total],SUM([MiscAmount]) AS [MiscAmount] from StockRegister  where FromRegisterNo={Library.Utility.GetPlainString("@headerNo")} and([MainTransType] in({Library.Utility.Instance.GetMainTransType(Library.Literal.Instance.WorkOrder)},32) or ([ItemIOMode]=- 1 and [MainTransTypeMode]={Library.Utility.Instance.GetMainTransModeType(Library.Literal.Instance.Sales)}))  group by [ToServiceDocNo] ) CD on SD.ServiceTransEntryId=CD.[ToServiceDocNo] where ISNULL(SD.InvoiceStatus, '{Library.Literal.Instance.Open}') not in ('{Library.Literal.Instance.Closed}','{Library.Literal.Instance.Confirmed}') ", new { @headerNo = workOrderHeader.WorkOrderNo });
                        }
                        if (!string.IsNullOrWhiteSpace(postExecutionQuery))
                        {
                            con.Execute(Library.Utility.GetPlainString(postExecutionQuery));
                        }
                        tran.Commit();
                            // Returns TransEntryId, not the WorkOrderNo assigned above.
                            return workOrderHeader.TransEntryId;
                    }
                    catch (Exception ex)
                    {
                        // Rollback comes before logging so the transaction is closed even if
                        // logging throws.
                        tran.Rollback();
                        logger.Error(ex);
                        throw (ex);
                    }
                }
            }

        }

        /// <summary>
        /// Writes a stock movement header and its transaction rows, then relinks the rows'
        /// FromRegisterNo into the number range of the opposite movement type, and returns
        /// TransVoucherNo.
        /// </summary>
        public long SaveMaterialMovement(bool IsEdit, bool IsMaterialIn,string deleteQuery, Stock_register_header header, string postExecutionQuery)
        {
            using (IDbConnection con = Business.Controller.GetConnection(Source.MainDatabase))
            {
                con.Open();
                using (IDbTransaction tran = Business.Controller.GetTransaction(con,true))
                {
                    try
                    {
                        if (!string.IsNullOrWhiteSpace(deleteQuery))
                        {
                            con.Execute(Library.Utility.GetPlainString(deleteQuery));
                        }
                        if (!IsEdit)
                        {
                            if(IsMaterialIn)
                            {
                                // Material-in numbers are the largest TransVoucherNo at or above
                                // the in-screen seed in the current period, or the seed itself;
                                // e.g. seed 500 and rows 500 and 503 give 503.
                                header.TransVoucherNo = Utility.CommonCast<long>(con.Query<long>(
                                     $" declare @GenID Numeric(18,0)= {Business.Helper.GetParticularScreenLastOrderNo(ScreensList.Material_In_Main.ID, Source.MainDatabase)} select  isnull(max(TransVoucherNo), @GenID) from Stock_register_header where convert(bigint,TransVoucherNo) >= @GenID and TransDatePeriod = dbo.AccountsPeriod_Identifier(@@spid)").ToArray()[0]);
                            }
                            else
                            {
                                // Material-out numbers are negative: the largest value that is at
                                // most minus the out-screen seed, or the positive seed if none
                                // exists. Seed 500 with rows -500 and -503 gives -500.
                                header.TransVoucherNo = Utility.CommonCast<long>(con.Query<long>(
                                    $" declare @GenID Numeric(18,0)= {Business.Helper.GetParticularScreenLastOrderNo(ScreensList.Material_Out_Main.ID, Source.MainDatabase)} select  isnull(max(TransVoucherNo), @GenID) from Stock_register_header where convert(bigint,TransVoucherNo) < 0 and  TransVoucherNo <= - @GenID and  TransDatePeriod = dbo.AccountsPeriod_Identifier(@@spid)").ToArray()[0]);
                            }
                            
                        }
                        // The header is updated in edit mode, but the lines below are inserted in
                        // both modes.
                        if (IsEdit)
                        {
                            con.Update(header);
                        }
                        else
                        {
                            con.Insert(header);
                        }

                        if (header.Transactions.Count() > 0)
                        {
                            foreach (var s in header.Transactions)
                            {
                                // Every line is stamped with the current branch as both
                                // authorising source and target before insert.
                                s.AuthFromBranchID= GeneralSettings.PropertySettings.Instance.CurrentBranchID;
                                s.AuthToBranchID = GeneralSettings.PropertySettings.Instance.CurrentBranchID;
                                con.Insert<long, Stock_register>(s);
                            }
                        }

                        if (!IsEdit)
                        {
                            if (IsMaterialIn)
                            {
                                // Material-in rows of trans type 29 with ItemIOMode 1 get the
                                // out-screen seed plus the header number; seed 900 and header 12
                                // give 912. The seed is read in C# and embedded in the SQL text.
                                con.Execute(
                                    $"update [StockRegister] set [FromRegisterNo] = {Business.Helper.GetParticularScreenLastOrderNo(ScreensList.Material_Out_Main.ID, Source.MainDatabase)} + @headerNo where [MainTransType] = 29 and [ItemIOMode] = 1 and [FromRegisterNo] = @headerNo ",new { @headerNo = header.TransVoucherNo });
                            }
                            else
                            {
                                // Material-out rows of trans type 30 with ItemIOMode 0 get the
                                // Material_In_Main EntryID minus the header number, read inside
                                // the same batch; EntryID 700 and header -503 give 1203.
                                con.Execute(
                                    "DECLARE @GenID Numeric(18,0) SELECT @GenID = EntryID FROM AutoIDGenerator(NOLOCK) WHERE ScreenName = 'Material_In_Main' UPDATE [StockRegister] SET [FromRegisterNo]= @GenID-@headerNo WHERE [MainTransType]= 30 AND [ItemIOMode]= 0 AND [FromRegisterNo]= @headerNo",new { @headerNo = header.TransVoucherNo });
                            }
                        }
                        if (!string.IsNullOrWhiteSpace(postExecutionQuery))
                        {
                            con.Execute(Library.Utility.GetPlainString(postExecutionQuery));
                        }
                        tran.Commit();
                        return header.TransVoucherNo;
                    }
                    catch (Exception ex)
                    {
                        tran.Rollback();
                        logger.Error(ex);
                        throw (ex);
                    }
                }
            }

        }

        /// <summary>
        /// Returns the first Heads row with the given HeadId, or null when none matches; Dapper
        /// opens the closed connection itself for the query.
        /// </summary>
        public global::Business.Data.Heads GetHeadById(Int64 Id)
        {
            using (IDbConnection con = Business.Controller.GetConnection(Source.MainDatabase))
            {
                return (from d in con.Query<Heads>($"select * from Heads where HeadId ={Id}") select d).FirstOrDefault();
            }
        }

        #region BOM

        /// <summary>
        /// Saves a bill of materials header with its item and material lines and returns BOMID.
        /// </summary>
        public long SaveBOM(bool IsEdit, string deleteQuery, BOM_Header BOMHeader, string postExecutionQuery)
        {
             using (IDbConnection con = Business.Controller.GetConnection(Source.MainDatabase))
            {
                con.Open();
                using (IDbTransaction tran = Business.Controller.GetTransaction(con,true))
                {
                    try
                    {
                        if (!string.IsNullOrWhiteSpace(deleteQuery))
                        {
                            con.Execute(Library.Utility.GetPlainString(deleteQuery));
                        }
                        if (!IsEdit)
                        {
                           // On insert the value returned by Insert becomes BOMID, which the child
                           // lines below depend on.
                           BOMHeader.BOMID = con.Insert<long, BOM_Header>(BOMHeader);
                        }
                        else
                        {
                            con.Update(BOMHeader);
                        }

                        // Both line lists are inserted in edit mode too, each line first taking
                        // the header's BOMID.
                        if (BOMHeader.ItemDetails.Count() > 0)
                        {
                            foreach (var s in BOMHeader.ItemDetails)
                            {
                                s.BOMID= BOMHeader.BOMID;
                                con.Insert(s);
                            }
                        }

                        if (BOMHeader.MaterialDetails.Count() > 0)
                        {
                            foreach (var s in BOMHeader.MaterialDetails)
                            {
                                s.BOMID = BOMHeader.BOMID;
                                con.Insert(s);
                            }
                        }

                        if (!string.IsNullOrWhiteSpace(postExecutionQuery))
                        {
                            con.Execute(Library.Utility.GetPlainString(postExecutionQuery));
                        }
                        tran.Commit();
                        return BOMHeader.BOMID;
                    }
                    catch (Exception ex)
                    {
                        tran.Rollback();
                        logger.Error(ex);
                        throw (ex);
                    }
                }
            }
        }
        #endregion BOM

        /// <summary>
        /// Returns the constant 1 without touching the database, so a caller that gets 1 knows the
        /// call reached the service.
        /// </summary>
        public short Echo()
        {
            return 1;
        }

        #region GetAsync

        /// <summary>
        /// The SQL is built by WholeQuery from the table name and selectQuery. Awaiting inside the
        /// using block keeps the connection open until the query finishes; returning the task
        /// directly would dispose the connection too early.
        /// </summary>
        public async Task<IEnumerable<Brokerage>> GetBrokerageAsync(string selectQuery)
        {
            using (IDbConnection con = Business.Controller.GetConnection(Source.MainDatabase))
            {
                return await con.QueryAsync<Brokerage>(WholeQuery("Brokerage", selectQuery));
            }
        }

        /// <summary>
        /// Unlike the Brokerage and coupon readers, selectQuery is run exactly as passed.
        /// </summary>
        public async Task<IEnumerable<Customer_Master>> GetCustomerMasterAsync(string selectQuery)
        {
            using (IDbConnection con = Business.Controller.GetConnection(Source.MainDatabase))
            {
                return await con.QueryAsync<Customer_Master>(selectQuery);
            }
        }

        public async Task<IEnumerable<Service_Schedule>> GetServiceScheduleAsync(string selectQuery)
        {
            using (IDbConnection con = Business.Controller.GetConnection(Source.MainDatabase))
            {
                return await con.QueryAsync<Service_Schedule>(selectQuery);
            }
        }

 
        #endregion GetAsync


        /// <summary>
        /// Saves a broker and returns its BROKER_ID; the broker refresh after the transaction runs
        /// only if the commit succeeds, since failures rethrow before reaching it.
        /// </summary>
        public long SaveBrokerage(bool IsEdit, string deleteQuery, Brokerage selectedBrokerage, string postExecutionQuery)
        {
            using (IDbConnection con = Business.Controller.GetConnection(Source.MainDatabase))
            {
                con.Open();
                using (IDbTransaction tran = Business.Controller.GetTransaction(con,true))
                {
                    try
                    {
                        if (!string.IsNullOrWhiteSpace(deleteQuery))
                        {
                            con.Execute(Library.Utility.GetPlainString(deleteQuery));
                        }
                        if (!IsEdit)
                        {
                            // With multiple branches enabled, the selected branch id is used as
                            // the starting id.
                            if (GeneralSettings.PropertySettings.Instance.EnableMultipleBranch)
                            {
                                selectedBrokerage.BROKER_ID = Library.Utility.Instance.GetSelectedBranchId();

                            }
                            else
                            {
                                // Otherwise the id is one more than the largest BROKER_ID whose
                                // leading digits equal the current branch id; branch 12 with ids
                                // 1205 and 1207 gives 1208. With no match isnull yields 0, so the
                                // id becomes 1.
                                var lastId = con.Query<long?>($"select isnull(MAX(BROKER_ID),0) from Brokerage(nolock) where substring(BROKER_ID,1,LEN({PropertySettings.Instance.CurrentBranchID}))={PropertySettings.Instance.CurrentBranchID}")
                            .Select(s => s).DefaultIfEmpty(0).FirstOrDefault();


                                long? maxId = lastId.HasValue
                            ? lastId + 1
                            : (long?)null;

                                // maxId is null only when the query yields null, in which case 1
                                // is used.
                                selectedBrokerage.BROKER_ID = maxId ?? 1;

                            }
                            // The value Insert returns replaces the BROKER_ID chosen above and is
                            // what the method returns.
                            selectedBrokerage.BROKER_ID = con.Insert<long, Brokerage>(selectedBrokerage);
                        }
                        else
                        {
                            con.Update(selectedBrokerage);
                        }
                        
                        
                        if (!string.IsNullOrWhiteSpace(postExecutionQuery))
                        {
                            con.Execute(Library.Utility.GetPlainString(postExecutionQuery));
                        }
                        tran.Commit();
                    }
                    catch (Exception ex)
                    {
                        tran.Rollback();
                        logger.Error(ex);
                        throw (ex);
                    }
                }
            }
            // Called with true after the connection is disposed, so it sees the committed broker.
            ServiceFactory.BusinessData.GetBrokers(true);
            return Utility.CommonCast<long>(selectedBrokerage.BROKER_ID);

        }


        /// <summary>
        /// Builds its SQL through WholeQuery like GetBrokerageAsync and awaits inside the using
        /// block for the same reason.
        /// </summary>
        public async Task<IEnumerable<Discount_Coupon>> GetDiscount_CouponAsync(string selectQuery)
        {
            using (IDbConnection con = Business.Controller.GetConnection(Source.MainDatabase))
            {
                return await con.QueryAsync<Discount_Coupon>(WholeQuery("Discount_Coupon", selectQuery));
            }
        }
    }
}
