/*
 * Loads the lookup data that a stock book screen binds to, and builds an opening stock report with
 * one row per item. Construction calls LoadContent, which sets the default location and reads
 * categories, users, price information and brokerage rows in one multi-result query. It then keeps
 * the debit and credit account heads in PartyColl and loads custom field definitions with shifted
 * positions. Most collection properties raise change notification when they are replaced, while
 * ItemsColl, ItemGroupsColl and LocationsColl query their source on every read. GetAllItemsStock
 * processes items in parallel against group and unit lookups and returns the rows sorted by name.
 */
using Business.Data;
using Common.Utilities;
using Dapper;
using DevExpress.Mvvm;
using InventoryPlus.Library;
using InventoryPlus.Service;
using InventoryPlus.View;
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using Utilities = Common.Utilities;

namespace InventoryPlus.ViewModel
{
    public partial class StockbookViewModel : BindableBase
    {
        #region Constructor

        /// <summary>
        /// All loading runs synchronously, so creating the view model performs the database reads
        /// at once.
        /// </summary>
        public StockbookViewModel()
        {
            LoadContent();
        }

        #endregion Constructor

        #region Properties

        private List<Items_StockReports> itemsStockReports;

        /// <summary>
        /// Assigning a new list raises notification, but adding to or removing from the existing
        /// List does not, so callers assign a fresh list to refresh bindings.
        /// </summary>
        public List<Items_StockReports> Items_StockReportsColl
        {
            get { return itemsStockReports; }
            set
            {
                itemsStockReports = value;
                RaisePropertyChanged("Items_StockReportsColl");
            }
        }

        public ObservableCollection<Items> ItemsColl
        {
            // Not cached: each read of the property calls the service again.
            get { return ServiceFactory.Inventory.GetAllItems(); }
        }

        public ObservableCollection<Item_groups> ItemGroupsColl
        {
            get { return SQLUtility.GetItems_GroupAfterLoadingForAccessLocation(Globals.StockBookUser); } // Item Group List to select from updated according to the access location
        }

        private List<Heads> parties;

        public List<Heads> PartyColl
        {
            get { return parties; }
            set
            {
                parties = value;
                RaisePropertyChanged("PartyColl");
            }
        }

        private List<Sales_Ledger> invoices;

        public List<Sales_Ledger> InvoiceColl
        {
            get { return invoices; }
            set
            {
                invoices = value;
                RaisePropertyChanged("InvoiceColl");
            }
        }

        private List<InvoiceSummaryReport> invoiceSummaries;

        public List<InvoiceSummaryReport> InvoiceSummaryColl
        {
            get { return invoiceSummaries; }
            set
            {
                invoiceSummaries = value;
                RaisePropertyChanged("InvoiceSummaryColl");
            }
        }

        private List<Sales_Ledger> expiredItems;

        public List<Sales_Ledger> ExpiredItemColl
        {
            get { return expiredItems; }
            set
            {
                expiredItems = value;
                RaisePropertyChanged("ExpiredItemColl");
            }
        }

        private List<Sales_Ledger> stockSummaries;

        public List<Sales_Ledger> StockSummaryColl
        {
            get { return stockSummaries; }
            set
            {
                stockSummaries = value;
                RaisePropertyChanged("StockSummaryColl");
            }
        }

        private long? selectedItemId;

        public long? SelectedItemId
        {
            get { return selectedItemId; }
            set
            {
                selectedItemId = value;
                RaisePropertyChanged("SelectedItemId");
            }
        }

        private bool includeZeroBalanceStock;

        public bool IncludeZeroBalanceStock
        {
            get { return includeZeroBalanceStock; }
            set
            {
                includeZeroBalanceStock = value;
                RaisePropertyChanged("IncludeZeroBalanceStock");
            }
        }

        private ObservableCollection<Locations> locations;

        public ObservableCollection<Locations> LocationsColl
        {
            get
            {
                // Each read rebuilds the list from the service and appends two entries after the
                // real locations: -1 for All and 0 for None.
                locations = ServiceFactory.MasterData.GetLocations().ToObservableCollection<Locations>();

                locations.Add(new Locations() { LocationId = -1, Name = "All" });
                locations.Add(new Locations() { LocationId = 0, Name = "None" });

                // A location of 0, for example when GlobalConfig.LocationId is 0, is turned into
                // -1 so the selector starts on All. Setting the property here raises change
                // notification from inside the getter.
                if (selectedLocation == 0)
                {
                    selectedLocation = -1;
                }

                return locations;
            }
        }

        private long locationId;

        public long selectedLocation
        {
            get
            {
                return locationId;
            }
            set
            {
                locationId = value;
                RaisePropertyChanged("selectedLocation");
            }
        }

        public ObservableCollection<Item_Category> ItemsCategories { get; set; }
        public ObservableCollection<Price_Informations> PriceInformationsColl { get; set; }
        public ObservableCollection<Users> UserColl { get; set; }

        public List<Brokerage> BrokerColl { get; set; }

        public void LoadContent()
        {
            // Default the Location to the Current Store Location
            selectedLocation = GlobalConfig.LocationId;

            // The four statements go to the database as one batch, and the grid reader returns
            // their result sets in sequence, so the Read calls below must follow the same order.
            // Only the first statement uses the CompanyId parameter.
            string sql = @"select * from Item_Category where [CompanyId] = @CompanyId order by Name";
            sql += ";\r\n" + @"select * from Users order by Name";
            sql += ";\r\n" + @"select * from [Price_Informations]";
            sql += ";\r\n" + @"select * from [Brokerage] order by Percentage";
            using (SqlMapper.GridReader multi = InvPlusDbHelper.Instance.connection.QueryMultiple(sql, new { CompanyId = GlobalConfig.CompanyId }))
            {
                ItemsCategories = multi.Read<Item_Category>().ToObservableCollection<Item_Category>();
                UserColl = multi.Read<Users>().ToObservableCollection<Users>();
                PriceInformationsColl = multi.Read<Price_Informations>().ToObservableCollection<Price_Informations>();
                BrokerColl = multi.Read<Brokerage>().ToList();
            }

            Items_StockReportsColl = new List<Items_StockReports>();
            List<Heads> headsColl = ServiceFactory.Accounting.GetAllHeads();
            // Parties are heads whose account type is exactly DR or CR. Heads with a null or empty
            // type are left out, and the result is sorted by name.
            PartyColl = headsColl.Where(s => s.HAccounttype.IsNotNullAndNotEmpty() && (s.HAccounttype == "DR" || s.HAccounttype == "CR")).OrderBy(s => s.Name).ToList();
            loadCustomFields();
            // Notifies bindings after loadCustomFields has replaced the field lists.
            RaisePropertyChanged("CustomfieldPurchaseHeaderColl");
            RaisePropertyChanged("CustomfieldPurchaseDetailsColl");
            RaisePropertyChanged("CustomfieldSalesHeaderColl");
        }

        /// <summary>
        /// Public fields, each replaced by a newly loaded list whenever loadCustomFields runs.
        /// </summary>
        public List<Custom_field_master> CustomfieldPurchaseHeaderColl, CustomfieldPurchaseDetailsColl, CustomfieldSalesHeaderColl, CustomfieldSalesDetailsColl;

        public void loadCustomFields()
        {
            // Positions are shifted after loading. In the sales header list a pos above 6 first
            // drops by 1, so 8 becomes 7 and 7 becomes 6. A pos from 2 to 4 then drops by 5, so 3
            // becomes -2. The first shift leaves values at 6 or more, so it never feeds the second
            // filter.
            CustomfieldSalesHeaderColl = InvPlusDbHelper.Instance.connection.Query<Custom_field_master>("select * from [Custom_field_master] where [tablename] = '" + ModuleTypes.StockReport + "' and IsDetail = 0" + " and [CompanyId] = @CompanyId", new { CompanyId = Globals.companyid }).ToList();
            CustomfieldSalesHeaderColl.Where(s => s.pos > 6).ForEachParallel(s => s.pos -= 1);
            CustomfieldSalesHeaderColl.Where(s => s.pos > 1 && s.pos < 5).ForEachParallel(s => s.pos -= 5);
            // Loads rows for the table name with CASH appended, and every pos is reduced by 6, so
            // 10 becomes 4.
            CustomfieldSalesDetailsColl = InvPlusDbHelper.Instance.connection.Query<Custom_field_master>("select * from [Custom_field_master] where [tablename] = '" + ModuleTypes.StockReport + "CASH' and IsDetail = 0" + " and [CompanyId] = @CompanyId", new { CompanyId = Globals.companyid }).ToList();
            CustomfieldSalesDetailsColl.ForEachParallel(s => s.pos -= 6);

            // Purchase header positions drop by 20 and purchase details positions by 18, so a pos
            // of 25 becomes 5 and 7 respectively. Each query returns its own objects, so the two
            // shifts do not affect each other.
            CustomfieldPurchaseHeaderColl = InvPlusDbHelper.Instance.connection.Query<Custom_field_master>("select * from [Custom_field_master] where [tablename] = '" + ModuleTypes.StockReportDetails + "' and IsDetail = 0" + " and [CompanyId] = @CompanyId", new { CompanyId = Globals.companyid }).ToList();
            CustomfieldPurchaseHeaderColl.ForEachParallel(s => s.pos -= 20);
            CustomfieldPurchaseDetailsColl = InvPlusDbHelper.Instance.connection.Query<Custom_field_master>("select * from [Custom_field_master] where [tablename] = '" + ModuleTypes.StockReportDetails + "' and IsDetail = 0" + " and [CompanyId] = @CompanyId", new { CompanyId = Globals.companyid }).ToList();
            CustomfieldPurchaseDetailsColl.ForEachParallel(s => s.pos -= 18);
        }

        #endregion Properties

        #region Methods

        #region StockReport Methods

        /// <summary>
        /// Builds each row from the item's opening figures: with OpeningQty 10 and OpeningRate 2.5,
        /// OpQty and AsPerPurchase are 10, and OpCost and CostAsPerPurchase are 25. Items are
        /// processed concurrently, so progress may be reported from worker threads.
        /// </summary>
        public List<Items_StockReports> GetAllItemsStock(IEnumerable<Items> ItemsColl, DateTime fromDate, DateTime toDate, IProgress<string> progress = null)
        {
            // A thread-safe bag collects rows from the parallel loop, and its order is arbitrary.
            var concurrentResults = new ConcurrentBag<Items_StockReports>();

            ParallelOptions options = new ParallelOptions
            {
                MaxDegreeOfParallelism = Environment.ProcessorCount
            };

            string locationSelected = selectedLocation == 0 ? "" : selectedLocation == -1 ? "" : Utility.Instance.GetStringLocation(selectedLocation);
            // Both lookups are built once before the loop and only read inside it. ToDictionary
            // throws if two groups or two unit types share an id.
            var itemGroupsLookup = ServiceFactory.Inventory.GetItemsGroups().ToDictionary(g => g.ItemGroupsId, g => g);
            var unitTypeLookup = ServiceFactory.Inventory.GetUnitType().ToDictionary(u => u.UnitTypeId, u => u);

            Parallel.ForEach(ItemsColl, options, item =>
            {
                progress?.Report($"Processing item '{item.Name}'.");

                var balanceQty = item.OpeningQty;
                var balanceCost = item.OpeningQty * item.OpeningRate;

                // For group and unit names, an id of 0 or less gives None, and an id missing from
                // the lookup or with a null name gives Unknown. Any other id gives the looked-up
                // name.
                var reportItem = new Items_StockReports
                {
                    ItemId = item.ItemId,
                    Name = item.Name,
                    ItemGroupName = item.Item_GroupsId > 0
                        ? itemGroupsLookup.TryGetValue(item.Item_GroupsId, out var group)
                            ? group?.Name ?? "Unknown"
                            : "Unknown"
                        : "None",
                    UnitType = item.UnitTypeId > 0
                        ? unitTypeLookup.TryGetValue(item.UnitTypeId, out var unit)
                            ? unit?.Name ?? "Unknown"
                            : "Unknown"
                        : "None",
                    OpQty = balanceQty,
                    OpRate = item.OpeningRate,
                    OpCost = balanceCost,
                    AsPerPurchase = balanceQty,
                    CostAsPerPurchase = balanceCost,
                    SalesRate = item.SalesRate,
                    PurchaseRate = item.PurchaseRate
                };

                concurrentResults.Add(reportItem);
            });

            // Sorting by name gives a stable order after the parallel loop.
            var result = concurrentResults.OrderBy(x => x.Name).ToList();

            result.WriteToCSV(concurrentResults);

            return result;
        }

        #endregion StockReport Methods

        #endregion Methods
    }
}
