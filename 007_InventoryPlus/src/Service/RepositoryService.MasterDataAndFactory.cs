/*
 * Loads a branch's master data in one batched database round trip, and hands out service
 * singletons that are created lazily. GetMasterdata sends sixteen SELECT statements through
 * Dapper's QueryMultipleAsync and reads the result sets back in the order they were written,
 * filling one MasterDataSet. ServiceFactory wraps each service's Instance in a thread-safe Lazy,
 * so the first access creates the service. InitializeAllServicesAsync forces all four services
 * into existence. The cache-clearing and disposal helpers check IsValueCreated first, so they
 * touch only services that already exist. PerformHealthCheck reduces the result of GetHealthStatus
 * to a boolean.
 */
using System;
using System.Linq;
using System.Text;
using System.Threading;
using System.Threading.Tasks;
using Business.Data;
using Dapper;
using NLog;

namespace InventoryPlus.Service
{
    /// <summary>
    /// WCF Service Implementation with Session Support
    /// </summary>
    public partial class RepositoryService : IRepositoryService
    {
        #region Master Data

        /// <summary>
        /// Retrieves all master data from the database
        /// </summary>
        public async Task<MasterDataSet> GetMasterdata(long branchId)
        {
            var sb = new StringBuilder();

            // Company and company-related data
            sb.Append(@"
                                 SELECT * FROM company WHERE company_id = 1; /*0*/ 
                                 SELECT *,CAST(local_value AS CHAR) AS value_string FROM SystemParameters; /*1*/
                                 SELECT * FROM defaults WHERE company_id = 1; /*2*/");

            // Reference tables
            sb.Append(@"
                                 SELECT * FROM Payment_mode; /*3*/");

            // Layout and visualization
            sb.Append(@"
                                 SELECT * FROM Layout_Info; /*4*/");

            // Location and warehouse data
            sb.Append(@"
                                 SELECT * FROM Locations WHERE company_id = 1 AND branch_id = @branchId; /*5*/");

            // Label and communication data
            sb.Append(@"
                                 SELECT * FROM Label_Info WHERE company_id = 1; /*6*/");

            // Custom fields, branches, settings, taxes, backups and reports
            sb.Append(@"
                                 SELECT * FROM Custom_field_master WHERE table_name IN ('Stock_Info', 'Sales_Enquiry', 'Sales_Quote', 'Sales_Order', 'Inventory', 'Customer');/*7*/
                                 SELECT * FROM Sync_Module; /*8*/
                                 SELECT * FROM Price_Informations WHERE status = 1 ORDER BY price_id;/*9*/
                                 SELECT * FROM Branch_Info WHERE is_active = 1; /*10*/
                                 SELECT * FROM SMS_Settings WHERE is_active = 1; /*11*/
                                 SELECT * FROM Email_Settings WHERE is_active = 1; /*12*/
                                 SELECT * FROM Tax_Informations; /*13*/
                                 SELECT * FROM Backup_details WHERE company_id = 1; /*14*/
                                 SELECT * FROM Reports_Info WHERE status = 1 ORDER BY report_id;/*15*/");

            // Any property not assigned below keeps its default value. This includes
            // Backup_details when its read fails.
            var dataSet = new MasterDataSet();

            // The anonymous object binds @branchId as a parameter, and only the Locations
            // statement uses it. The using block disposes the grid reader once all result sets
            // have been read.
            using (var grid = await InvPlusDbHelper.Instance.Connection.QueryMultipleAsync(sb.ToString(), new { branchId }))
            {
                // Assign all retrieved data to the dataset
                dataSet.company = grid.Read<company>().FirstOrDefault();
                // Each row also carries value_string, which the query produces by casting
                // local_value to CHAR.
                dataSet.SystemParameters = grid.Read<SystemParameter>().ToList();
                // FirstOrDefault keeps only the first row, or gives the type's default value when
                // company 1 has no defaults row.
                dataSet.defaults = grid.Read<defaults>().FirstOrDefault();
                // The SQL for Payment_mode has no ORDER BY, so these rows are sorted by name in
                // memory here.
                dataSet.Payment_modes = grid.Read<Payment_mode>().OrderBy(s => s.Payment_mode_name).ToList();
                dataSet.Layout_Info = grid.Read<Layout_Info>().ToList();
                // Only locations of company 1 in the requested branch are returned.
                dataSet.Locations = grid.Read<Locations>().ToList();
                dataSet.Label_Info = grid.Read<Label_Info>().ToList();
                dataSet.Custom_field_master = grid.Read<Custom_field_master>().ToList();
                dataSet.Sync_Module = grid.Read<Sync_Module>().ToList();
                // The rows are already filtered to status 1 and ordered by price_id in SQL.
                dataSet.Price_Informations = grid.Read<Price_Informations>().ToList();
                dataSet.Branch_Info = grid.Read<Branch_Info>().ToList();
                // Several rows may be active, but only the first active SMS settings row is kept,
                // and the same holds for Email_Settings on the next line.
                dataSet.SMS_Settings = grid.Read<SMS_Settings>().FirstOrDefault();
                dataSet.Email_Settings = grid.Read<Email_Settings>().FirstOrDefault();
                dataSet.Tax_Informations = grid.Read<Tax_Informations>().ToList();

                // Only the backup read is guarded. If it throws, the message is logged,
                // Backup_details stays unset and the method goes on to read Reports_Info.
                try
                {
                    dataSet.Backup_details = grid.Read<Backup_details>().FirstOrDefault();
                }
                catch (Exception ex)
                {
                    // Only the exception message is logged, not the exception object.
                    logger.Error("GetMasterdata Backup details Error" + ex.Message);
                }

                // This is the last result set, containing reports with status 1 ordered by
                // report_id.
                dataSet.Reports_Info = grid.Read<Reports_Info>().ToList();
            }

            // An exception from the query itself or from any unguarded Read propagates to the
            // caller, and no dataset is returned.
            return dataSet;
        }
        #endregion
    }

    /// <summary>
    /// Enhanced Service Factory with proper lifecycle management
    /// </summary>
    public static partial class ServiceFactory
    {
        /// <summary>
        /// This logger is shared by all the lifecycle helpers below.
        /// </summary>
        private static readonly Logger Logger = LogManager.GetCurrentClassLogger();

        // Lazy initialization
        private static readonly Lazy<AccountingService> _accountingService = new Lazy<AccountingService>(() => AccountingService.Instance, LazyThreadSafetyMode.ExecutionAndPublication);
        /// <summary>
        /// With ExecutionAndPublication, only one thread runs the factory delegate. Concurrent
        /// callers wait and receive the same instance. The delegate only reads the service's own
        /// Instance property.
        /// </summary>
        private static readonly Lazy<InventoryService> _inventoryService = new Lazy<InventoryService>(() => InventoryService.Instance, LazyThreadSafetyMode.ExecutionAndPublication);
        private static readonly Lazy<MasterDataService> _masterDataService = new Lazy<MasterDataService>(() => MasterDataService.Instance, LazyThreadSafetyMode.ExecutionAndPublication);
        private static readonly Lazy<BusinessDataService> _businessDataService = new Lazy<BusinessDataService>(() => BusinessDataService.Instance, LazyThreadSafetyMode.ExecutionAndPublication);

        /// <summary>
        /// Gets the accounting service instance
        /// </summary>
        public static IAccountingService Accounting => _accountingService.Value;

        /// <summary>
        /// Gets the inventory service instance
        /// </summary>
        public static IInventoryService Inventory => _inventoryService.Value;

        /// <summary>
        /// Gets the master data service instance
        /// </summary>
        public static IMasterDataService MasterData => _masterDataService.Value;

        /// <summary>
        /// Gets the business data service instance
        /// </summary>
        public static IBusinessDataService BusinessData => _businessDataService.Value;

        /// <summary>
        /// Checks if accounting service has been initialized
        /// </summary>
        public static bool IsAccountingServiceInitialized => _accountingService.IsValueCreated;

        /// <summary>
        /// Checks if inventory service has been initialized
        /// </summary>
        public static bool IsInventoryServiceInitialized => _inventoryService.IsValueCreated;

        /// <summary>
        /// Checks if master data service has been initialized
        /// </summary>
        public static bool IsMasterDataServiceInitialized => _masterDataService.IsValueCreated;

        /// <summary>
        /// Checks if business data service has been initialized
        /// </summary>
        public static bool IsBusinessDataServiceInitialized => _businessDataService.IsValueCreated;

        /// <summary>
        /// Initializes all services asynchronously
        /// </summary>
        public static async Task InitializeAllServicesAsync()
        {
            // A failure in any initialization task is logged here and then rethrown to the caller.
            try
            {
                Logger.Info("Starting initialization of all services...");

                // Each task reads one factory property, and the read triggers the matching
                // Lazy.Value. Because each Lazy is thread-safe, racing with other callers still
                // yields one instance per service.
                var initializationTasks = new[]
                {
                    Task.Run(() =>
                    {
                        // The discard assignment exists only to evaluate the property and force
                        // creation.
                        _ = Accounting; // Force initialization
                        Logger.Debug("Accounting service initialized");
                    }),

                    Task.Run(() =>
                    {
                        _ = Inventory; // Force initialization
                        Logger.Debug("Inventory service initialized");
                    }),

                    Task.Run(() =>
                    {
                        _ = MasterData; // Force initialization
                        Logger.Debug("Master data service initialized");
                    }),

                    Task.Run(() =>
                    {
                        _ = BusinessData; // Force initialization
                        Logger.Debug("Business data service initialized");
                    })
                };

                // WhenAll waits for all four tasks. If any task faulted, the await throws, which
                // leads to the catch below.
                await Task.WhenAll(initializationTasks);
                Logger.Info("All services initialized successfully");
            }
            catch (Exception ex)
            {
                Logger.Error(ex, "Error during service initialization");
                // A bare throw rethrows the exception with its original stack trace.
                throw;
            }
        }

        /// <summary>
        /// Clears caches for all initialized services
        /// </summary>
        public static void ClearAllCaches()
        {
            // An exception from any ClearCache call skips the remaining services, is logged and
            // rethrown.
            try
            {
                Logger.Debug("Clearing caches for all initialized services...");

                // The IsValueCreated check stops this method from creating a service only to clear
                // its cache.
                if (IsAccountingServiceInitialized)
                {
                    Accounting.ClearCache();
                    Logger.Debug("Accounting service cache cleared");
                }

                if (IsInventoryServiceInitialized)
                {
                    Inventory.ClearCache();
                    Logger.Debug("Inventory service cache cleared");
                }

                if (IsMasterDataServiceInitialized)
                {
                    MasterData.ClearCache();
                    Logger.Debug("Master data service cache cleared");
                }

                if (IsBusinessDataServiceInitialized)
                {
                    BusinessData.ClearCache();
                    Logger.Debug("Business data service cache cleared");
                }

                Logger.Info("All service caches cleared successfully");
            }
            catch (Exception ex)
            {
                Logger.Error(ex, "Error clearing service caches");
                throw;
            }
        }

        /// <summary>
        /// Disposes all initialized services
        /// </summary>
        public static void DisposeAll()
        {
            // Unlike ClearAllCaches, this method logs errors and does not rethrow. A failing
            // Dispose skips the services that come after it.
            try
            {
                Logger.Debug("Disposing all initialized services...");

                // Services never created are skipped, so disposal does not create them. The Lazy
                // values are not reset, so later property reads return the same disposed
                // instances.
                if (IsAccountingServiceInitialized)
                {
                    Accounting.Dispose();
                    Logger.Debug("Accounting service disposed");
                }

                if (IsInventoryServiceInitialized)
                {
                    Inventory.Dispose();
                    Logger.Debug("Inventory service disposed");
                }

                if (IsMasterDataServiceInitialized)
                {
                    MasterData.Dispose();
                    Logger.Debug("Master data service disposed");
                }

                if (IsBusinessDataServiceInitialized)
                {
                    BusinessData.Dispose();
                    Logger.Debug("Business data service disposed");
                }

                Logger.Info("All services disposed successfully");
            }
            catch (Exception ex)
            {
                // The exception is swallowed here, so callers cannot tell that disposal failed.
                Logger.Error(ex, "Error disposing services");
            }
        }

        /// <summary>
        /// Performs health check on all initialized services
        /// </summary>
        public static bool PerformHealthCheck()
        {
            try
            {
                // The status is checked in a fixed order: a reported error first, then whether all
                // services are healthy.
                var healthStatus = GetHealthStatus();

                // An error reported by GetHealthStatus fails the check before per-service health
                // is looked at.
                if (healthStatus.HasError)
                {
                    Logger.Warn($"Health check completed with errors: {healthStatus.ErrorMessage}");
                    return false;
                }

                // With no error reported, the check still fails if any service is unhealthy.
                if (!healthStatus.AllServicesHealthy)
                {
                    Logger.Warn("Health check completed with unhealthy services");
                    return false;
                }

                Logger.Debug("Health check passed - all services are healthy");
                return true;
            }
            catch (Exception ex)
            {
                Logger.Error(ex, "Error performing health check");
                // An exception while gathering the status counts as a failed check rather than
                // reaching the caller.
                return false;
            }
        }
    }
}
