using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using Business.Data;

namespace InventoryPlus.Service
{
    // The "is it cached?" questions of IInventoryService / IBusinessDataService, asked of the lists the services cache
    // (the same keys their Update...InCache methods match on).
    public sealed partial class InventoryService
    {
        public bool IsItemInCache(long itemId) => cache.Items?.Any(i => i.Id == itemId) ?? false;
        public bool IsItemBundleInCache(long bundleId) => cache.ItemBundleCollection?.Any(b => b.bundle_id == bundleId) ?? false;
        public bool IsSalesQuicklinkInCache(long itemId) => cache.QuickLinks?.Any(q => q.salesquicklink_itemsid == itemId) ?? false;
        public bool IsItemsGroupInCache(long groupId) => cache.ItemsGroups?.Any(g => g.group_id == groupId) ?? false;
        public bool IsUnitTypeInCache(long unitTypeId) => cache.UnitType?.Any(u => u.UnitTypeID == unitTypeId) ?? false;

        /// <summary>The quick-link search under the name the interface gives it.</summary>
        public Task<List<sales_quicklink>> SearchSalesQuicklinksAsync(string searchTerm, int maxResults = 100)
            => GetSalesQuicklinksAsync(searchTerm, maxResults);
    }

    public sealed partial class BusinessDataService
    {
        public bool IsBrokerInCache(long brokerId) => cache.BrokerColl?.Any(b => b.Broker_ID == brokerId) ?? false;
        public bool IsDiscountCouponInCache(long couponId) => cache.DiscCouponColl?.Any(c => c.DiscCouponID == couponId) ?? false;
        public bool IsCustomerMasterInCache(long customerId) => cache.CustomerMasters?.Any(c => c.RecId == customerId) ?? false;
    }
}
