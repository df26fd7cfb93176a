/*
 * Saves estimations, account heads, customer masters and purchase orders, and reads purchase-order
 * headers and invoices for RepositoryService. Each save opens a connection through
 * InvPlusDbHelper, calls SqliteTableFix, and begins a transaction. It then runs the caller's
 * optional delete query, writes the record and any child rows, runs an optional post-execution
 * query, and commits. On any exception it rolls back, logs, and rethrows a FaultException carrying
 * only the message. After commit, head and customer saves refresh ServiceFactory caches, and head
 * saves also broadcast a change notice over TCP. SQL texts come from ResourceTable by numeric id.
 */
using System.Linq;
using Business.Data;
using Dapper;
using System.Collections.Generic;
using System.Data;
using System;
using NLog;
using System.ServiceModel;
using InventoryPlus.Library;
using InventoryPlus.GeneralSettings;

namespace InventoryPlus.Service
{
	public partial class RepositoryService : IRepositoryService
	{
        /// <summary>
        /// Saves an estimation header with its details and any service schedules, and returns the
        /// header's CreatedOn value, which also serves as the key written into detail and schedule
        /// rows.
        /// </summary>
        public long SaveEstimation(bool IsEdit, string deleteQuery, Estimation_header SelectedEstimationHeader, string postExecutionQuery)
        {
            using (IDbConnection connection = InvPlusDbHelper.Instance.ConnectDb())
            {
                // Each save method makes this call on the new connection before opening its
                // transaction.
                connection.SqliteTableFix();
                using (IDbTransaction transaction = connection.BeginTransaction())
                {
                    try
                    {
                        // The delete runs before any insert, so rows it removes are gone before
                        // the header and details are written again.
                        if (!string.IsNullOrEmpty(deleteQuery))
                        {
                            connection.Execute(deleteQuery);
                        }
                        // Only a new estimation is filled from work-order settings: query 157940
                        // with WorkOrderRNo appended, first row taken, passed through FixNull and
                        // copied onto the header.
                        if (!IsEdit)
                        {
                            long rno = -1;
                            rno = SelectedEstimationHeader.WorkOrderRNo;
                            SelectedEstimationHeader.CopyFrom(connection.Query<WorkOrder_Settings>(ResourceTable.GetString(157940) + rno.ToString())
                            .FirstOrDefault().FixNull());
                            // CreatedOn is read after CopyFrom, so each detail's EstHeader_RNo
                            // matches the header value that is inserted next and returned at the
                            // end.
                            SelectedEstimationHeader.EstimationDetails.ToList().ForEach(s =>
                            {
                                s.EstHeader_RNo = SelectedEstimationHeader.CreatedOn;
                            });
                        }
                        // The header is inserted before its details, and each detail before its
                        // schedule.
                        connection.Insert(SelectedEstimationHeader);
                        if (SelectedEstimationHeader.EstimationDetails.Count() > 0)
                        {
                            foreach (var estimation in SelectedEstimationHeader.EstimationDetails)
                            {
                                connection.Insert(estimation);
                                // A schedule is written only when the detail carries one and its
                                // product is a Service item; an unknown Product_RNo makes the ?.
                                // yield null, which is not equal to Service, so the schedule is
                                // skipped.
                                if (estimation.ServiceSchedule == null)
                                {
                                    continue;
                                }
                                if (ServiceFactory.Inventory.GetItemById(estimation.Product_RNo)?.ItemType != (int)ItemType.Service)
                                {
                                    continue;
                                }
                                var service = estimation.ServiceSchedule;
                                // Without a service name and a next service date the detail is
                                // kept but no schedule row is inserted.
                                if (!string.IsNullOrEmpty(service.ServiceName) && service.NextServiceDate.HasValue)
                                {
                                    service.Estimation_RNo = SelectedEstimationHeader.CreatedOn;
                                    // Source id and product text default to the customer number
                                    // and resource 157493; a positive Branch_RNO replaces them
                                    // with the branch number and resource 157497. Example:
                                    // Customer_RNo 12 and Branch_RNO 3 give SourceTransactionId 3;
                                    // Branch_RNO null or 0 gives 12.
                                    long generatedID = SelectedEstimationHeader.Customer_RNo;
                                    string productName = ResourceTable.GetString(157493);
                                    service.inv_LocRNo = SelectedEstimationHeader.inv_locRNo;
                                    service.Product_RNo = estimation.Product_RNo;
                                    service.entryuser = SelectedEstimationHeader.entryuser;
                                    service.CreatedOn = DateTime.Now;
                                    // The status number is stored as resource text and converted
                                    // with ToInt.
                                    service.Status = ResourceTable.GetString(157499).ToInt();
                                    service.WorkOrder_RNo = SelectedEstimationHeader.WorkOrderRNo;
                                    long? branchRno = SelectedEstimationHeader.Branch_RNO;
                                    // HasValue alone is not enough; zero or a negative branch
                                    // keeps the customer defaults.
                                    if (branchRno.HasValue && branchRno.GetValueOrDefault(0) > 0)
                                    {
                                        generatedID = branchRno.GetValueOrDefault();
                                        productName = ResourceTable.GetString(157497);
                                    }
                                    service.SourceTransactionId = generatedID;
                                    service.ProductName = productName;
                                    connection.Insert<long, Service_Schedule>(service);
                                }
                            }
                        }
                        // For new estimations, resource query 157503 runs with WorkOrderRNo
                        // appended, after all inserts, inside the same try so its failure rolls
                        // everything back.
                        if (!IsEdit)
                        {
                            var refnno = SelectedEstimationHeader.WorkOrderRNo;
                            connection.Execute(ResourceTable.GetString(157503) + refnno.ToString());
                        }
                        //If post command is available then execute the queries
                        if (!string.IsNullOrEmpty(postExecutionQuery))
                        {
                            // Every occurrence of placeholder 157516 in the caller's query becomes
                            // the CreatedOn value, letting follow-up SQL refer to the saved
                            // estimation.
                            postExecutionQuery = postExecutionQuery.Replace(ResourceTable.GetString(157516),
                                SelectedEstimationHeader.CreatedOn.ToString());
                            connection.Execute(postExecutionQuery);
                        }
                        // Commit happens before the return; an exception anywhere above skips it
                        // and goes to the catch.
                        transaction.Commit();
                        return SelectedEstimationHeader.CreatedOn;
                    }
                    catch (Exception ex)
                    {
                        // The original exception is logged here, because the FaultException sent
                        // to the caller keeps only its message.
                        transaction.Rollback();
                        logger.Error(ex);
                        throw new FaultException(ex.Message);
                    }
                }
            }
        }

        /// <summary>
        /// Inserts or updates an account head, runs the SQL that creates its related tables,
        /// refreshes the accounting cache and announces the change; returns HeadRNo.
        /// </summary>
        public long SaveHeads(bool IsEdit, string deleteQuery, Heads head, string postExecutionQuery)
        {
            using (IDbConnection connection = InvPlusDbHelper.Instance.ConnectDb())
            {
                connection.SqliteTableFix();
                using (IDbTransaction transaction = connection.BeginTransaction())
                {
                    try
                    {
                        if (!string.IsNullOrEmpty(deleteQuery))
                        {
                            connection.Execute(deleteQuery);
                        }
                        if (!IsEdit)
                        {
                            // For a new head, multi-branch mode takes the selected branch id.
                            // Otherwise the number is the query result plus one: no rows gives 0 +
                            // 1 = 1, a null result stays null and GetValueOrDefault turns it into
                            // 1, and a result of 41 gives 42.
                            if (PropertySettings.Instance.EnableMultipleBranch)
                            {
                                head.HeadRNo = Utility.Instance.GetSelectedBranchId();
                            }
                            else
                            {
                                head.HeadRNo = (connection.Query<long?>(ResourceTable.GetString(157530)
                             + InvPlusDbHelper.Instance.BranchRnoWhereCondition + ResourceTable.GetString(157606)).DefaultIfEmpty(0).FirstOrDefault()
                             + 1).GetValueOrDefault(1);
                            }
                        }
                        if (!IsEdit)
                        {
                            // HeadRNo is overwritten with the value Insert returns; that value is
                            // what the cache, the TCP message and the return use.
                            head.HeadRNo = connection.Insert<long, Heads>(head);
                        }
                        else
                        {
                            connection.Update(head);
                        }
                        // Runs for both new and edited heads, using SQL built by Utility from the
                        // head and its GroupRNo.
                        connection.Execute(InventoryPlus.Library.Utility.Instance.GetCreateHeadTables(head, head.GroupRNo));
                        if (!string.IsNullOrEmpty(postExecutionQuery))
                        {
                            connection.Execute(postExecutionQuery);
                        }
                        transaction.Commit();
                    }
                    catch (Exception ex)
                    {
                        transaction.Rollback();
                        logger.Error(ex);
                        throw new FaultException(ex.Message);
                    }
                }
            }
            // The cache is touched only after a successful commit; a failed save throws from the
            // catch and never gets here.
            if (IsEdit)
            {
                ServiceFactory.Accounting.UpdateHeadInCache(head);
            }
            else
            {
                ServiceFactory.Accounting.AddHeadToCache(head);
            }
            // OperationContext.Current belongs to the request thread, so the remote address is
            // read here rather than inside the background task; without a context it stays empty.
            string IPaddress = "";
            if (OperationContext.Current != null)
            {
                IPaddress = GetRemoteEndpoint().Address;
            }
            // The notice is sent on a task that is never awaited, and its exceptions are
            // swallowed, so a send failure cannot change the saved result or the return value.
            var task = System.Threading.Tasks.Task.Factory.StartNew(() =>
            {
                try
                {
                    TCPComm comm = TCPComm.Instance; var message = new Business.Data.TCPMessage();
                    message.MessageType = (int)TCPMessageType.DataChanged;
                    message.ProcessID = (int)MessageType.Heads;
                    message.Message = head.HeadRNo.ToString();
                    comm.SendMessage(message, IPaddress);
                }
                catch { }
            });
            return head.HeadRNo;
        }

        /// <summary>
        /// Inserts or updates a customer master through parameterized resource queries, refreshes
        /// the business-data cache and returns CustomerRNO.
        /// </summary>
        public long SaveCustomerMaster(bool IsEdit, string deleteQuery, Customer_Master CustomerMaster, string postExecutionQuery)
        {
            using (IDbConnection connection = InvPlusDbHelper.Instance.ConnectDb())
            {
                connection.SqliteTableFix();
                using (IDbTransaction transaction = connection.BeginTransaction())
                {
                    try
                    {
                        if (!string.IsNullOrEmpty(deleteQuery))
                        {
                            connection.Execute(deleteQuery);
                        }
                        if (!IsEdit)
                        {
                            // Only a new customer whose CustomerRNO is still 0 gets a number
                            // assigned; a caller-supplied number is kept. The rules match
                            // SaveHeads: the branch id in multi-branch mode, otherwise query
                            // result plus one, with 1 when there are no rows or the result is
                            // null.
                            if (CustomerMaster.CustomerRNO == 0)
                            {
                                if (PropertySettings.Instance.EnableMultipleBranch)
                                {
                                    CustomerMaster.CustomerRNO = Utility.Instance.GetSelectedBranchId();
                                }
                                else
                                {
                                    CustomerMaster.CustomerRNO = (connection.Query<long?>(ResourceTable.GetString(157630)
                                 + InvPlusDbHelper.Instance.BranchRnoWhereCondition + ResourceTable.GetString(157578)).DefaultIfEmpty(0).FirstOrDefault()
                                 + 1).GetValueOrDefault(1);
                                }
                            }
                        }
                        string query;
                        if (!IsEdit)
                        {
                            // Dapper binds each anonymous-object property to the SQL parameter of
                            // the same name, so the query's parameter names must match these
                            // property names.
                            query = ResourceTable.GetString(157669);

                            connection.Execute(query, new
                            {
                                CustomerMaster.CustomerRNO,
                                CustomerMaster.CustomerName,
                                CustomerMaster.CustomerArea,
                                CustomerMaster.CustomerCity,
                                CustomerMaster.CustomerMobile,
                                CustomerMaster.CustomerPIN,
                                CustomerMaster.CustomerPhone,
                                CustomerMaster.CustomerState,
                                CustomerMaster.CustomerType,
                                CustomerMaster.DateOfBirth,
                                CustomerMaster.DefaultCurrency,
                                CustomerMaster.Default_TransType,
                                CustomerMaster.entryuser,
                                CustomerMaster.EST_Examination_Type,
                                CustomerMaster.EST_Glass_Type,
                                CustomerMaster.EST_Glasstype_FNV,
                                CustomerMaster.EST_Glasstype_Hardcoat,
                                CustomerMaster.EST_Glasstype_Infocus,
                                CustomerMaster.EST_Glasstype_OthersMonoFocal,
                                CustomerMaster.EST_Glasstype_OthersProgessive,
                                CustomerMaster.EST_Glasstype_Photocopy,
                                CustomerMaster.EST_Model,
                                CustomerMaster.EST_Nature_Type,
                                CustomerMaster.EST_Type,
                                CustomerMaster.Est_WorkOut_type,
                                CustomerMaster.EST_Workoutype_Contact_Lens,
                                CustomerMaster.EST_Workoutype_Contact_Lens_Trial,
                                CustomerMaster.EST_Workoutype_CR_White,
                                CustomerMaster.EST_Workoutype_Crown,
                                CustomerMaster.EST_Workoutype_Infocus,
                                CustomerMaster.EST_Workoutype_OtherMonofocal,
                                CustomerMaster.EST_Workoutype_OtherProgressive,
                                CustomerMaster.EST_Workoutype_Photocopy,
                                CustomerMaster.GenderSexJSON,
                                CustomerMaster.Label,
                                CustomerMaster.MarketProfendAmt,
                                CustomerMaster.Photo,
                                CustomerMaster.EnablesecondaryPrice,
                            },
                        transaction);
                        }
                        else
                        {
                            // An edit first runs Dapper's Update on the entity and then runs query
                            // 156215 with the same parameter set.
                            connection.Update(CustomerMaster);
                            query = ResourceTable.GetString(156215);
                            connection.Execute(query, new
                            {
                                CustomerMaster.CustomerRNO,
                                CustomerMaster.CustomerName,
                                CustomerMaster.CustomerArea,
                                CustomerMaster.CustomerCity,
                                CustomerMaster.CustomerMobile,
                                CustomerMaster.CustomerPIN,
                                CustomerMaster.CustomerPhone,
                                CustomerMaster.CustomerState,
                                CustomerMaster.CustomerType,
                                CustomerMaster.DateOfBirth,
                                CustomerMaster.DefaultCurrency,
                                CustomerMaster.Default_TransType,
                                CustomerMaster.entryuser,
                                CustomerMaster.EST_Examination_Type,
                                CustomerMaster.EST_Glass_Type,
                                CustomerMaster.EST_Glasstype_FNV,
                                CustomerMaster.EST_Glasstype_Hardcoat,
                                CustomerMaster.EST_Glasstype_Infocus,
                                CustomerMaster.EST_Glasstype_OthersMonoFocal,
                                CustomerMaster.EST_Glasstype_OthersProgessive,
                                CustomerMaster.EST_Glasstype_Photocopy,
                                CustomerMaster.EST_Model,
                                CustomerMaster.EST_Nature_Type,
                                CustomerMaster.EST_Type,
                                CustomerMaster.Est_WorkOut_type,
                                CustomerMaster.EST_Workoutype_Contact_Lens,
                                CustomerMaster.EST_Workoutype_Contact_Lens_Trial,
                                CustomerMaster.EST_Workoutype_CR_White,
                                CustomerMaster.EST_Workoutype_Crown,
                                CustomerMaster.EST_Workoutype_Infocus,
                                CustomerMaster.EST_Workoutype_OtherMonofocal,
                                CustomerMaster.EST_Workoutype_OtherProgressive,
                                CustomerMaster.EST_Workoutype_Photocopy,
                                CustomerMaster.GenderSexJSON,
                                CustomerMaster.Label,
                                CustomerMaster.MarketProfendAmt,
                                CustomerMaster.Photo,
                                CustomerMaster.EnablesecondaryPrice,
                            },
                        transaction);
                        }

                        if (!string.IsNullOrEmpty(postExecutionQuery))
                        {
                            connection.Execute(postExecutionQuery);
                        }
                        transaction.Commit();
                    }
                    catch (Exception ex)
                    {
                        transaction.Rollback();
                        logger.Error(ex);
                        throw new FaultException(ex.Message);
                    }
                }
            }
            // The cache is updated with the same call for new and edited customers, and only after
            // commit.
            ServiceFactory.BusinessData.UpdateCustomerMasterInCache(CustomerMaster);
            return CustomerMaster.CustomerRNO;
        }

        /// <summary>
        /// Runs the caller's select as given. Dapper's Query buffers by default, so rows are read
        /// before the connection is disposed.
        /// </summary>
        public IEnumerable<PO_header> GetPO_header(string selectQuery)
        {
            using (IDbConnection connection = InvPlusDbHelper.Instance.ConnectDb())
            {
                return connection.Query<PO_header>(selectQuery);
            }
        }

        /// <summary>
        /// Same pattern as GetPO_header, for invoice rows.
        /// </summary>
        public IEnumerable<PO_invoice> GetPO_invoice(string selectQuery)
        {
            using (IDbConnection connection = InvPlusDbHelper.Instance.ConnectDb())
            {
                return connection.Query<PO_invoice>(selectQuery);
            }
        }

        /// <summary>
        /// Saves a purchase-order header and its invoice rows and returns PORNo, which links the
        /// invoices and fills the post query's placeholder.
        /// </summary>
        public long SavePurchaseOrder(bool IsEdit, string deleteQuery, PO_header poHeader, string postExecutionQuery)
        {
            using (IDbConnection connection = InvPlusDbHelper.Instance.ConnectDb())
            {
                connection.SqliteTableFix();
                using (IDbTransaction transaction = connection.BeginTransaction())
                {
                    try
                    {
                        if (!string.IsNullOrEmpty(deleteQuery))
                        {
                            connection.Execute(deleteQuery);
                        }
                        if (!IsEdit)
                        {
                            // A new order takes its number from the first row of the
                            // branch-filtered query built from resources 163563 and 163575 and the
                            // branch id; an empty result makes [0] throw, which rolls the save
                            // back.
                            poHeader.PORNo = connection.Query<long>(ResourceTable.GetString(163563)
                                    + InvPlusDbHelper.Instance.BranchRnoWhereCondition + ResourceTable.GetString(163575)
                                    + CommonSetings.Instance.branchid.ToString()).ToArray()[0];
                            // Every invoice's FKReferenceRNo is set before any insert, so the rows
                            // point at the new header.
                            poHeader.Invoices.ForEach(s =>
                            {
                                s.FKReferenceRNo = poHeader.PORNo;
                            });
                        }
                        connection.Insert<long, PO_header>(poHeader);
                        // Invoices are inserted one at a time, after the header.
                        if (poHeader.Invoices.Count() > 0)
                        {
                            foreach (var itemTransprice in poHeader.Invoices)
                            {
                                connection.Insert<long, PO_invoice>(itemTransprice);
                            }
                        }
                        if (!IsEdit)
                        {
                            // For new orders, resource query 163115 runs with the branch id
                            // appended, after all inserts.
                            connection.Execute(ResourceTable.GetString(163115) + CommonSetings.Instance.branchid.ToString());
                        }
                        //If post command is available then execute the queries
                        if (!string.IsNullOrEmpty(postExecutionQuery))
                        {
                            // Placeholder 163184 in the caller's query is replaced with PORNo
                            // before the query runs.
                            postExecutionQuery = postExecutionQuery.Replace(ResourceTable.GetString(163184),
                                poHeader.PORNo.ToString());
                            connection.Execute(postExecutionQuery);
                        }
                        transaction.Commit();
                        // PORNo is returned only after the commit succeeds.
                        return poHeader.PORNo;
                    }
                    catch (Exception ex)
                    {
                        transaction.Rollback();
                        logger.Error(ex);
                        throw new FaultException(ex.Message);
                    }
                }
            }
        }
    }
}
