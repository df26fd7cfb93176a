using System;

namespace InventoryPlus.Service
{
    /// <summary>
    /// Represents the health status of master data services.
    /// </summary>
    public class ServiceHealthStatus
    {
        /// <summary>
        /// Accounting service initialization status.
        /// </summary>
        public bool AccountingServiceInitialized { get; set; }
        
        /// <summary>
        /// Inventory service initialization status.
        /// </summary>
        public bool InventoryServiceInitialized { get; set; }
        
        /// <summary>
        /// MasterData service initialization status.
        /// </summary>
        public bool MasterDataServiceInitialized { get; set; }

        /// <summary>
        /// BusinessData service initialization status.
        /// </summary>
        public bool BusinessDataServiceInitialized { get; set; }

        /// <summary>
        /// Accounting service loading status.
        /// </summary>
        public bool AccountingServiceLoading { get; set; }
        
        /// <summary>
        /// Inventory service loading status.
        /// </summary>
        public bool InventoryServiceLoading { get; set; }
        
        /// <summary>
        /// MasterData service loading status.
        /// </summary>
        public bool MasterDataServiceLoading { get; set; }

        /// <summary>
        /// BusinessData service loading status.
        /// </summary>
        public bool BusinessDataServiceLoading { get; set; }

        /// <summary>
        /// Accounting service cache validity status.
        /// </summary>
        public bool AccountingServiceCacheValid { get; set; }
        
        /// <summary>
        /// Inventory service cache validity status.
        /// </summary>
        public bool InventoryServiceCacheValid { get; set; }
        
        /// <summary>
        /// MasterData service cache validity status.
        /// </summary>
        public bool MasterDataServiceCacheValid { get; set; }

        /// <summary>
        /// BusinessData service cache validity status.
        /// </summary>
        public bool BusinessDataServiceCacheValid { get; set; }

        /// <summary>
        /// Last load time for Accounting service.
        /// </summary>
        public DateTime? AccountingServiceLastLoadTime { get; set; }
        
        /// <summary>
        /// Last load time for Inventory service.
        /// </summary>
        public DateTime? InventoryServiceLastLoadTime { get; set; }
        
        /// <summary>
        /// Last load time for MasterData service.
        /// </summary>
        public DateTime? MasterDataServiceLastLoadTime { get; set; }

        /// <summary>
        /// Last load time for BusinessData service.
        /// </summary>
        public DateTime? BusinessDataServiceLastLoadTime { get; set; }

        /// <summary>
        /// Number of Accounting records cached.
        /// </summary>
        public int AccountingServiceItemCount { get; set; }
        
        /// <summary>
        /// Number of Inventory records cached.
        /// </summary>
        public int InventoryServiceItemCount { get; set; }

        /// <summary>
        /// Number of Broker records cached in BusinessData service.
        /// </summary>
        public int BusinessDataServiceBrokerCount { get; set; }

        /// <summary>
        /// Number of DisCoupon records cached in BusinessData service.
        /// </summary>
        public int BusinessDataServiceDiscountCouponCount { get; set; }
        
        /// <summary>
        /// Indicates if there's an error in getting status.
        /// </summary>
        public bool HasError { get; set; }
        
        /// <summary>
        /// Error message if HasError is true.
        /// </summary>
        public string ErrorMessage { get; set; }
        
        /// <summary>
        /// Gets a value indicating whether all services are healthy and ready.
        /// </summary>
        public bool AllServicesHealthy
        {
            // The value is computed on every read and never stored. It stays in step with the
            // setters, but nothing announces a change, so anything displaying it must read it
            // again after updating the flags.
            get
            {
                // Healthy requires, for each of the four services, all three flags in the right
                // state: initialized, not loading and cache valid. A single false, or HasError
                // set, makes the whole result false. Record counts and last load times never
                // affect the result, so a service reporting zero items can still count as healthy.
                // Adding a service means adding all three of its flags here, or it will be
                // ignored.
                return !HasError &&
                       AccountingServiceInitialized &&
                       InventoryServiceInitialized &&
                       MasterDataServiceInitialized &&
                       BusinessDataServiceInitialized &&
                       !AccountingServiceLoading &&
                       !InventoryServiceLoading &&
                       !MasterDataServiceLoading &&
                       !BusinessDataServiceLoading &&
                       AccountingServiceCacheValid &&
                       InventoryServiceCacheValid &&
                       MasterDataServiceCacheValid &&
                       BusinessDataServiceCacheValid;
            }
        }
        
        /// <summary>
        /// Returns a human-readable status summary.
        /// </summary>
        public override string ToString()
        {
            // An error takes precedence over every other field. Once HasError is set, the summary
            // shows only the message and hides the per-service flags, even if some of them were
            // filled in. A null ErrorMessage formats as an empty string, so the line ends after
            // the dash.
            if (HasError)
            {
                return $"Service Status: ERROR - {ErrorMessage}";
            }
            
            // Each service gets its own line, in the same order as the properties. MasterData
            // shows no count because this class holds none for it. BusinessData shows two counts,
            // brokers and discount coupons, where the others show one item count. Last load times
            // are left out of the text. Booleans print as True or False, so a healthy accounting
            // line reads "Init=True, Loading=False, CacheValid=True, Items=42".
            var statusSummary = $"Service Status:\n" +
                               $"  Accounting Service: Init={AccountingServiceInitialized}, Loading={AccountingServiceLoading}, CacheValid={AccountingServiceCacheValid}, Items={AccountingServiceItemCount}\n" +
                               $"  Inventory Service: Init={InventoryServiceInitialized}, Loading={InventoryServiceLoading}, CacheValid={InventoryServiceCacheValid}, Items={InventoryServiceItemCount}\n" +
                               $"  MasterData Service: Init={MasterDataServiceInitialized}, Loading={MasterDataServiceLoading}, CacheValid={MasterDataServiceCacheValid}\n" +
                               $"  BusinessData Service: Init={BusinessDataServiceInitialized}, Loading={BusinessDataServiceLoading}, CacheValid={BusinessDataServiceCacheValid}, Brokers={BusinessDataServiceBrokerCount}, DisCpns={BusinessDataServiceDiscountCouponCount}";
            
            return statusSummary;
        }
    }
}
