/*
 * Serves a WCF repository service: client pairing and registration lookup, plus thin pass-throughs
 * that run caller-supplied SQL through Dapper or hand stock and item queries to per-branch
 * helpers. The pairing methods keep the static LicenseManager.ClientList as the shared record of
 * known clients and create it when it is null. After a change they save a copy through TCPComm on
 * a background task; when a delete empties the list, LocalServerIP.dat is removed instead. New
 * pairings and deletions also set RepositoryServiceRouter's refresh flag. Write methods wrap each
 * statement in a transaction and, on failure, roll back and rethrow as a FaultException.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.ServiceModel;
using System.ServiceModel.Channels;
using System.Threading.Tasks;
using Business.Data;
using Dapper;
using InventoryPlus.Library;

namespace InventoryPlus.Service
{
    #region Repository service

    [GlobalErrorBehavior(typeof(GlobalErrorHandler))]
    [ServiceBehavior(IncludeExceptionDetailInFaults = true, UseSynchronizationContext =false,
        ConcurrencyMode = ConcurrencyMode.Multiple, InstanceContextMode = InstanceContextMode.PerSession)]
    public partial class RepositoryService : IRepositoryService
    {
        /// <summary>
        /// Backing field for Instance, created on first access. WCF builds its own per-session
        /// objects through the public constructor, so this object serves only callers that go
        /// through Instance.
        /// </summary>
        private static RepositoryService sharedInstance;

        public RepositoryService()
        {
        }

        /// <summary>
        /// Singleton
        /// </summary>
        public static RepositoryService Instance
        {
            get
            {
                // Lazy creation: the first read of Instance builds the object and every later read
                // returns that same one.
                if (sharedInstance == null)
                {
                    sharedInstance = new RepositoryService();
                }
                return sharedInstance;
            }
        }

        #region Client Handshaking

        /// <summary>
        /// Reads the caller's address from the current WCF message. Outside a service call there is
        /// no OperationContext, and the method returns null.
        /// </summary>
        private RemoteEndpointMessageProperty GetRemoteEndpoint()
        {
            if (OperationContext.Current != null)
                return OperationContext.Current.IncomingMessageProperties[RemoteEndpointMessageProperty.Name]
                    as RemoteEndpointMessageProperty;
            return null;
        }

        /// <summary>
        /// Pairs a client by id and returns the current DateTime ticks as a string token. An empty
        /// or null id returns "" and leaves the list unchanged.
        /// </summary>
        public string AddClient(string id)
        {
            //Cashier requests server for pairing, first to ensure 
            if (string.IsNullOrEmpty(id))
            {
                return "";
            }
            if (LicenseManager.ClientList == null)
            {
                LicenseManager.ClientList = new List<InvPlusClientsInfo>();
            }
            // Unknown id: a new entry is built from the caller's remote address and marked online.
            // Known id: that entry is refreshed and the method returns early.
            if(LicenseManager.ClientList.Count(s => s.InvPlusClientId == id )==0)
            {
                logger.Debug($"New client paired, adding id to list {id}");
                // The port is derived from a hash of the current ticks plus 4. It is kept on later
                // re-pairings, because the else branch passes info.ClientPort back unchanged.
                InvPlusClientsInfo info = new InvPlusClientsInfo
                {
                    InvPlusClientId = id,
                    ClientIPAddress = GetRemoteEndpoint().Address,
                    IsOnline = true, 
                    ClientPort = DateTime.Now.Ticks.GetHashCode() + 4
                };

                LicenseManager.ClientList.Add(info);
            }
            else
            {
                //Update information incase ip address updates
                InvPlusClientsInfo info = LicenseManager.ClientList
                    .Where(s => s.InvPlusClientId == id).FirstOrDefault();
                // Refreshes only the IP address and online state; the stored port is reused. This
                // path returns before the refresh flag is set and saves only through
                // UpdateClient's own background task.
                UpdateClient(info.InvPlusClientId, GetRemoteEndpoint().Address, info.ClientPort, true);
                //Return the token to Client for the reference for further calls.
                return Convert.ToString(DateTime.Now.Ticks);
            }
            
            // Asks the router to refresh now that a new client has joined the list.
            RepositoryServiceRouter.Instance.IsRefreshRequested = true;
            // Saving runs on a background task, so the token is returned without waiting. ToList
            // hands TCPComm a copy of the list as it stands when the task runs.
            Task.Run(() =>
            {
                TCPComm.Instance.SaveConnectedClients(LicenseManager.ClientList.ToList());
            });

            return Convert.ToString(DateTime.Now.Ticks);
        }

        /// <summary>
        /// Upsert by id. An existing entry has its address, port and online state overwritten;
        /// otherwise a new entry is added, creating the list if needed. Either way, the list is
        /// saved in the background. Unlike AddClient, it does not set the router's refresh flag.
        /// </summary>
        public void UpdateClient(string id, string IPAddress, int Port, bool IsOnline = true)
        {
            InvPlusClientsInfo info;

            // Only the first entry with a matching id is updated; any later duplicates keep their
            // old values.
            if (LicenseManager.ClientList != null && LicenseManager.ClientList.Count(s => s.InvPlusClientId == id) > 0)
            {
                info = LicenseManager.ClientList.Where(s => s.InvPlusClientId == id).FirstOrDefault();
                info.ClientIPAddress = IPAddress;
                info.ClientPort = Port;
                info.IsOnline = IsOnline;
            }
            else
            {
                InvPlusClientsInfo info1;
                info1 = new InvPlusClientsInfo();
                info1.ClientIPAddress = IPAddress;
                info1.IsOnline = IsOnline;
                if (LicenseManager.ClientList == null)
                    LicenseManager.ClientList = new List<InvPlusClientsInfo>();

                info1.InvPlusClientId = id;
                info1.ClientPort = Port;
                LicenseManager.ClientList.Add(info1);
            }
            Task.Run(() =>
            {
                TCPComm.Instance.SaveConnectedClients(LicenseManager.ClientList.ToList());
            });
        }

        /// <summary>
        /// Removes the first entry whose id matches; an unknown id leaves the list as is. The
        /// refresh flag is set in every case, even when nothing was removed.
        /// </summary>
        public void DeleteClient(string id)
        {
            if (LicenseManager.ClientList == null)
                LicenseManager.ClientList = new List<InvPlusClientsInfo>();

            if (LicenseManager.ClientList.Count(s => s.InvPlusClientId == id) > 0)
            {
                logger.Debug($"Deleting client id:{id}");
                LicenseManager.ClientList.Remove(
                    LicenseManager.ClientList.Where(s => s.InvPlusClientId == id).FirstOrDefault());
            }

            // With no clients left, the list is not saved. Instead LocalServerIP.dat, located in
            // the directory of the running executable, is deleted if present.
            if (LicenseManager.ClientList.Count() == 0)
            {
                string localServerIpFile = Path.Combine(
                        Path.GetDirectoryName(Process.GetCurrentProcess().MainModule.FileName),
                        "LocalServerIP.dat");
                    if(File.Exists(localServerIpFile))
                    {
                        File.Delete(localServerIpFile);
                    }
            }
            else
            {
                // Clients remain, so the shortened list is saved in the background, as in
                // UpdateClient.
                Task.Run(() =>
                {
                    TCPComm.Instance.SaveConnectedClients(LicenseManager.ClientList.ToList());
                });
            }
            RepositoryServiceRouter.Instance.IsRefreshRequested = true;
        }
        #endregion
        /// <summary>
        /// Get registration number of the server
        /// </summary>
        public string GetRegId(string id)
        {
            // "" is the answer for every refusal, so callers cannot tell the reasons apart.
            var regNo = "";
            logger.Debug($"GetRegId-> Registration requested by : {id}");
            // Three checks run in order, each returning "": the license must be registered, the
            // client count must be within the licensed maximum, and a registration number must
            // exist.
            if (!Utility.Instance.IsRegistered)
            {
                logger.Debug("GetRegId-> License is not registered");
                return regNo;
            }
            logger.Debug($"GetRegId-> Registration number- {Utility.Instance.Registration.RegistrationNumber}");
            // The count may equal the maximum. With a maximum of 5, five paired clients still get
            // the number, but six are refused because 5 < 6.
            if (Utility.Instance.Registration.MaxNumberofLicensedClients < LicenseManager.ClientList.Count)
            {
                logger.Debug($"GetRegId-> Licensed clients exceeded --> {LicenseManager.ClientList.Count.ToString()}");
                return regNo;
            }
            if (Utility.Instance.Registration.RegistrationNumber == null)
            {
                logger.Debug($"GetRegId-> No registration number, sending nothing to : {id}");
                return regNo;
            }
            logger.Debug("GetRegId-> Sending registration to : " + id + " -> " + Utility.Instance.Registration.RegistrationNumber);
            regNo = Utility.Instance.Registration.RegistrationNumber;
            return regNo;
        }

        /// <summary>
        /// Query method to return single value as Query Result
        /// Use for select Count or Max Ids
        /// </summary>
        /// <param name="selectQuery"></param>
        /// <returns></returns>
        public IEnumerable<long> QueryReturnLongValue(string selectQuery)
        {
            // Runs the query text exactly as given, with no parameters. Each row's single column
            // is mapped to a long.
            return SqlMapper.Query<long>(InvPlusDbHelper.Instance.GetDbConnection(), selectQuery);
        }
        public IEnumerable<decimal> QueryDecimalValue(string selectQuery)
        {
            return SqlMapper.Query<decimal>(InvPlusDbHelper.Instance.GetDbConnection(), selectQuery);
        }

        public async Task<IEnumerable<string>> QueryAsyc(string selectQuery)
        {
            return await SqlMapper.QueryAsync<string>(InvPlusDbHelper.Instance.GetDbConnection(), selectQuery);
        }

        /// <summary>
        /// Returns the first value the query yields. An empty result gives 0 through
        /// DefaultIfEmpty, and any exception is logged and also gives 0, so 0 can mean either.
        /// </summary>
        public long RecordCount(string selectQuery)
        {
            try
            {
                return SqlMapper.Query<long>(InvPlusDbHelper.Instance.GetDbConnection(), selectQuery).Select(s => s).DefaultIfEmpty().FirstOrDefault();
            }
            catch (Exception e)
            {
                logger.Error(e);
            }

            return 0;
        }
        public IEnumerable<Users> GetUsers(string query)
        {
            // The connection is disposed when the method returns; the rows come from Dapper's
            // default buffered read.
            using (var conn = InvPlusDbHelper.Instance.GetDbConnection())
            {
                // The table name and the caller's text are passed to WholeQuery to form the
                // statement that runs.
                return (SqlMapper.Query<Users>(conn, WholeQuery("Users", query)));
            }
        }

        /// <summary>
        /// Item reads go through the shared BranchSqlHelper.Instance. The stock methods below
        /// instead create a helper for a given branch.
        /// </summary>
        public Items GetItemById(long Id)
        {
            return DatabaseService.ReadItems(BranchSqlHelper.Instance, Id);
        }
        public IEnumerable<Items> GetItemByIds(IEnumerable<long> Id)
        {
            return DatabaseService.ReadItems(BranchSqlHelper.Instance, Id);
        }
        public Item_rates GetItemRate(Items itm, long priceId)
        {
            return DatabaseService.ReadItems(BranchSqlHelper.Instance, itm, priceId);
        }
        public IEnumerable<Item_uom> GetItemUom(string Query)
        {
            return SqlMapper.Query<Item_uom>(InvPlusDbHelper.Instance.GetDbConnection(), Query);
        }

        /// <summary>
		/// Function return list of items from Stock Manager
		/// </summary>
		/// <param name="selectedItem"></param>
		/// <returns></returns>
		public List<Sales_Ledger> GetStockByBatch(long branchId, Items selectedItem, List<Sales_Ledger> selectedSalesItems,
            string purchaseWhere,
            string salesWhere,
            string limit,
            string options = "")
        {
            // A helper is built for the requested branch, queried once, and then closed with
            // CloseDb(0) before the result is returned.
            var branchSqlHelper = new BranchSqlHelper(branchId);
            var result = StockManager.GetStockByBatch(branchSqlHelper, selectedItem,
                selectedSalesItems,
                purchaseWhere,
                salesWhere,
                limit,
                options);
            branchSqlHelper.CloseDb(0);
            return result;
        }

        /// <summary>
        /// get the item qty from Stock manager 
        /// </summary>
        /// <param name="selectedItem"></param>
        /// <returns></returns>
        public decimal GetStockByQty(long branchId, Items selectedItem, string options = "")
        {
            // Same per-branch open, query, close sequence as GetStockByBatch, returning one
            // quantity.
            var branchSqlHelper = new BranchSqlHelper(branchId);
            var result = StockManager.GetStockByQty(branchSqlHelper, selectedItem, options);
            branchSqlHelper.CloseDb(0);
            return result;
        }
        /// <summary>
        /// Get items available in the bills to adjust purchase stock
        /// </summary>
        /// <param name="selectedItem"></param>
        /// <returns></returns>
        public List<Sales_Ledger> GetBatchInSalesInvoice(long branchId, Items selectedItem)
        {

            // Same per-branch open, query, close sequence, returning ledger rows found in sales
            // invoices.
            var branchSqlHelper = new BranchSqlHelper(branchId);
            var result = StockManager.GetBatchInSalesInvoice(branchSqlHelper, selectedItem);
            branchSqlHelper.CloseDb(0);
            return result;
        }
        public IEnumerable<Sales_header> GetSales_Header(string selectQuery)
        {
            using (var conn = InvPlusDbHelper.Instance.GetDbConnection())
            {
                return SqlMapper.Query<Sales_header>(conn, selectQuery);
            }
        }
        public IEnumerable<Sales_Ledger> GetSales_Ledger(string selectQuery)
        {
            using (var conn = InvPlusDbHelper.Instance.GetDbConnection())
            {
                return SqlMapper.Query<Sales_Ledger>(conn, selectQuery);
            }
        }

        public IEnumerable<Sales_payment> GetSales_Payment(string selectQuery)
        {
            using (var conn = InvPlusDbHelper.Instance.GetDbConnection())
            {
                return SqlMapper.Query<Sales_payment>(conn, selectQuery);
            }
        }

        /// <summary>
        /// The whole query text runs inside one transaction and returns true once committed. On
        /// error it logs, rolls back, and rethrows wrapped in FaultException&lt;Exception&gt;, so
        /// WCF clients receive a fault rather than false.
        /// </summary>
        public bool Execute(string query)
        {
            using (var conn = InvPlusDbHelper.Instance.GetDbConnection())
            {
                conn.Open();
                using (var trans = conn.BeginTransaction())
                {
                    try
                    {
                        conn.Execute(query,null, trans);
                        trans.Commit();
                        return true;
                    }
                    catch (Exception ex)
                    {
                        logger.Error(ex);
                        trans.Rollback();
                        throw new FaultException<Exception>(ex);
                    }
                }
            }
        }
        /// <summary>
        /// Same transaction handling as Execute, but it returns the first column of the first row
        /// converted to long.
        /// </summary>
        public long ExecuteScalar(string query)
        {
            long result = 0;
            using (var conn = InvPlusDbHelper.Instance.GetDbConnection())
            {
                conn.Open();
                using (var trans = conn.BeginTransaction())
                {
                    try
                    {
                        result = conn.ExecuteScalar<long>(query, null, trans);
                        trans.Commit();
                    }
                    catch (Exception ex)
                    {
                        logger.Error(ex);
                        trans.Rollback();
                        throw new FaultException<Exception>(ex);
                    }
                }
            }
            return result;
        }


        public async Task<IEnumerable<Heads>> GetHeadsAsync(string selectQuery)
        {
            using (var connection = InvPlusDbHelper.Instance.GetDbConnection())
            {
                // Awaiting inside the using block keeps the connection open until the query
                // finishes.
                return await connection.QueryAsync<Heads>(selectQuery);
            }
        }

        public async Task<IEnumerable<Items>> GetItemsAsyc(string selectQuery)
        {

            // Runs Dapper's synchronous Query on a thread-pool task. It is awaited before the
            // using block disposes the connection.
            using (var conn = InvPlusDbHelper.Instance.GetDbConnection())
            {
                return await Task.Run(() =>
                conn.Query<Items>(selectQuery)
                );
            }
        }
        public async Task<IEnumerable<Items>> GetItemsAsyncParallel(
            string baseQuery,
            int batchSize = 10000,  // Process in batches
            int maxConcurrency = 4)
        {

            // Only allItems is declared here; the returned rows come from the batch results below.
            var allItems = new List<Items>();

            // First get total count
            using (var conn = InvPlusDbHelper.Instance.GetDbConnection())
            {
                // Wraps the caller's query as a subquery to count its rows, which sets how many
                // pages are needed.
                var totalCountQuery = $"SELECT COUNT(*) FROM ({baseQuery}) AS SubQuery";
                var totalCount =  conn.QuerySingle<long>(totalCountQuery);

                // Computes the number of pages. For 25000 rows and batchSize 10000, Ceiling(2.5)
                // gives 3 pages at offsets 0, 10000 and 20000, each with LIMIT 10000.
                var batches = Enumerable.Range(0, (int)Math.Ceiling((double)totalCount / batchSize))
                    .Select(i => (Offset: i * batchSize, Size: batchSize));

                // Execute batches in parallel
                var tasks = batches.Select(async batch =>
                {
                    // Appends LIMIT and OFFSET to the base query, so that query must not already
                    // end in its own LIMIT clause.
                    var paginatedQuery = $@"
                        {baseQuery}
                        LIMIT {batch.Size}
                        OFFSET {batch.Offset}";

                    return await Task.Run(() =>
                    {
                        // Each page opens its own connection, so pages do not share the counting
                        // connection.
                        using (var batchConn = InvPlusDbHelper.Instance.GetDbConnection())
                        {
                            return batchConn.Query<Items>(paginatedQuery);
                        }
                    });
                });
                // Waits for every page. Results come back in page order because WhenAll keeps the
                // order of its tasks, and SelectMany then flattens them into one sequence.
                var results = await Task.WhenAll(tasks);

                return results.SelectMany(s => s);
            }
        }

    }

     #endregion
}
