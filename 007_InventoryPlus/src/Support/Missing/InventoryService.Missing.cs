// Members 007's code calls that no file of the first commit defines, written from their callers (names, parameter
// and result types from the calling code; "sites" name the callers). Where the callers do not show the logic the
// member keeps a default body (auto-property, default result); resource texts go through ResourceText (the key).
// OWN:InventoryPlus.Service.InventoryService   sites: 
namespace InventoryPlus.Service {
partial class InventoryService {
    internal DbCache _dbCache { get; } = new DbCache();   // InventoryService.GettersAndSearch.cs:27, InventoryService.GettersAndSearch.cs:42, InventoryService.GettersAndSearch.cs:53, InventoryService.cs:83
    // lists cached by name; an entry made before the given time stamp (the last refresh of the store) is made again
    internal sealed class DbCache {
        private readonly System.Collections.Concurrent.ConcurrentDictionary<string, System.Tuple<object, System.DateTime>> entries =
            new System.Collections.Concurrent.ConcurrentDictionary<string, System.Tuple<object, System.DateTime>>();
        public T GetOrCreate<T>(string key, System.Func<T> factory, System.DateTime timeStamp) {
            if (entries.TryGetValue(key, out var entry) && entry.Item2 >= timeStamp && entry.Item1 is T value)
                return value;
            value = factory();
            entries[key] = System.Tuple.Create((object)value, timeStamp);
            return value;
        }
        public T Get<T>(string key) => entries.TryGetValue(key, out var entry) && entry.Item1 is T value ? value : default;
        public void Clear() => entries.Clear();
    }
    internal System.Threading.SemaphoreSlim _lockObject { get; } = new System.Threading.SemaphoreSlim(1, 1);   // InventoryService.GettersAndSearch.cs:25, InventoryService.GettersAndSearch.cs:40, InventoryService.GettersAndSearch.cs:51
    public dynamic CreateStockRegisterLedger() => default;   // MaterialInRegister.xaml.cs:212
    public Business.Data.cashbook GetAccountOB(long accountId, System.DateTime fromDate) => default;   // CallSiteHolder.SyncData.cs:44
    // the item groups: the cached list, or read again from the database
    internal async System.Threading.Tasks.Task<System.Collections.Generic.List<Business.Data.Item_groups>> GetAllItemGroupsAsync(bool useCache) => useCache ? await GetItemsGroupsAsync() : await InvService.GetAllItemGroupsAsync();   // InventoryService.LoadAndSearch.cs:230
    public dynamic GetAverageItemTransactions(long item_id, long arg1, bool is_tax_inclusive, int arg3, int arg4, dynamic arg5, dynamic supplier_date) => default;   // PurchaseViewModel.LineItemAndSave.cs:75
    public System.Collections.Generic.List<dynamic> GetBranches() => default;   // CallSiteHolder.SyncData.cs:206, CallSiteHolder.SyncData.cs:214, CallSiteHolder.SyncData.cs:254
    // the time the store was last loaded: cached lists older than it are read again
    internal System.DateTime GetCacheTimeStamp() => cache.LastRefreshed ?? System.DateTime.MinValue;   // InventoryService.GettersAndSearch.cs:33, InventoryService.GettersAndSearch.cs:44, InventoryService.GettersAndSearch.cs:59
    public Business.Data.Items GetItem(object loginCredentials, long id) => GetItemById(id);   // StockbookViewModel.StockSummary.cs:87
    public dynamic GetItemBrandById(long brand) => default;   // PurchaseViewModel.CsvImportAndBillRows.cs:149
    public dynamic GetItemCategoryById(string category) => default;   // PurchaseViewModel.CsvImportAndBillRows.cs:148
    public dynamic GetItemStockAll(Business.Data.Items tempItem) => default;   // StockbookViewModel.ExpiredStockAndEstimates.cs:32
    public string GetPackingInfo(Business.Data.Sales_header selectedSalesHeader) => default;   // SalesViewModel.BillPrintRows.cs:185
    public Business.Data.Purchase_header GetPurchaseInvoiceHeader(System.DateTime? tdate, int voc_type, long veh_no) => default;   // PurchaseViewModel.LineItemAndSave.cs:438
    public Business.Data.Purchase_header GetPurchaseInvoiceHeaderAdditional(long arg0) => default;   // PurchaseViewModel.LineItemAndSave.cs:416
    public System.DateTime GetServerDate() => default;   // StockbookReport.xaml.cs:56
    public System.Collections.Generic.List<dynamic> GetStock_register_header(dynamic arg0, int arg1 = default, int arg2 = default) => default;   // MaterialMovementViewModel.cs:261, MaterialMovementViewModel.cs:263, MaterialMovementViewModel.cs:285
    public dynamic GetStock_Register_Ledger(dynamic arg0, bool arg1, dynamic locationId) => default;   // MaterialMovementViewModel.cs:263, MaterialMovementViewModel.cs:287
    public dynamic GetUnitRow(long arg0) => default;   // PurchaseViewModel.LineItemAndSave.cs:53
    public bool IsAccountLocked(System.DateTime? voc_date) => default;   // PurchaseViewModel.LineItemAndSave.cs:390
    internal itemServiceGroup itemService { get; set; } = new itemServiceGroup();   // InventoryService.GettersAndSearch.cs:44, InventoryService.GettersAndSearch.cs:70
    public partial class itemServiceGroup {
        // the company's item groups (not those the groups window's delete flags IsDeleted) and unit types (not those the units
        // window's Delete marks IsDeleted), read from the database
        public System.Collections.Generic.List<Business.Data.Item_groups> GetItemGroups() =>
            System.Linq.Enumerable.ToList(System.Linq.Enumerable.Where(RepositoryServiceRouter.Instance.GetItem_groupsAsync("select * from Item_groups").GetAwaiter().GetResult(), g => !g.IsDeleted));
        public System.Collections.Generic.List<Business.Data.Unit_type> GetUnitType() =>
            System.Linq.Enumerable.ToList(RepositoryServiceRouter.Instance.GetUnit_typeAsync("select * from Unit_type where ifnull(IsDeleted, 0) = 0").GetAwaiter().GetResult());
    }
    public int RecordCount(dynamic arg0) => default;   // MaterialMovementViewModel.cs:258, MaterialMovementViewModel.cs:283, PurchaseViewModel.LineItemAndSave.cs:368
    internal System.Threading.Tasks.Task SaveItemsAsync(dynamic items, System.Threading.CancellationToken cancellationToken) => System.Threading.Tasks.Task.CompletedTask;   // InventoryService.Reload.cs:209, InventoryService.cs:106, InventoryService.cs:111
    public void SaveLayoutInfo(Business.Data.Layout_Info layoutInfo, bool arg1 = default) { }   // Utility.CustomFields.cs:308, Utility.CustomFields.cs:319
    internal System.Threading.Tasks.Task UpdateItemsUomAsync(System.Collections.ObjectModel.ObservableCollection<Business.Data.Items> items) => System.Threading.Tasks.Task.CompletedTask;   // InventoryService.cs:195, InventoryService.cs:203
}
}
