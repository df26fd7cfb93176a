using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Threading;
using Business.Data;
using Dapper;
using InventoryPlus.Library;
using InventoryPlus.Service;
using InventoryPlus.ViewModel;
using Xunit;

namespace InventoryPlus.Tests
{
    public class ItemsStockAccountsTests : IClassFixture<NewCompany>
    {
        private readonly long Rice, Salt;

        /// <summary>On the new company (CompanyTests' NewCompany): the administrator signed in as the login window signs a
        /// user in, and two items with a unit (SaveItems ends in the items' WPF cache, which Mono cannot load: the rows are
        /// written as it writes them).</summary>
        public ItemsStockAccountsTests(NewCompany company)
        {
            InvPlusDbHelper.Instance.LastDatabasenameUsed = company.Path;
            var principal = new CustomPrincipal();
            Thread.CurrentPrincipal = principal;
            principal.Login($"1; 1; 1; admin; admin@example.com; en-GB; {DateTime.Now}; Administrator,AddNewItem,EditItems,DeleteItems,Inventory,DeleteBOMItem");
            long unit = RepositoryServiceRouter.Instance.SaveUnitType(false, "", new Unit_type { UnitType = "Kg", Name = "Kg" }, "");
            using (var connection = InvPlusDbHelper.Instance.CreateDbConnection())
            {
                Rice = connection.Insert<long, Items>(new Items { Name = "Rice", UnitId = unit });
                Salt = connection.Insert<long, Items>(new Items { Name = "Salt", UnitId = unit });
            }
        }

        [Fact]
        public void CategoryKeepsItsIdWhenSavedAndEdited()
        {
            var vm = ViewModelFactory.GetItemsCategoryViewModel();
            vm.onLoadItemsCategory();
            vm.SelectedItemCategory.Name = "Grains";
            vm.SaveCategory((int)Constants.DbOprType.INSERT);
            vm.SelectedItemCategory = vm.ItemsCategories.Single(c => c.Name == "Grains");
            long id = vm.SelectedItemCategory.Id;
            vm.SelectedItemCategory.Name = "Cereals";
            vm.SaveCategory((int)Constants.DbOprType.UPDATE);

            Assert.True(id > 0);
            Assert.Equal("Cereals", vm.ItemsCategories.Single(c => c.Id == id).Name);
            Assert.DoesNotContain(vm.ItemsCategories, c => c.Name == "Grains");
        }

        [Fact]
        public void CategoryOnePickedAfterAnotherCategoryCannotBeDeleted()
        {
            var vm = ViewModelFactory.GetItemsCategoryViewModel();
            vm.SelectedItemCategory = new Item_Category { Id = 2, Name = "Pulses" };
            vm.SelectedItemCategory = new Item_Category { Id = 1, Name = "General" };

            Assert.False(vm.IsDeleteBtnEnable);
        }

        [Fact]
        public void BundleKeepsItsItems()
        {
            var bundle = new Item_Bundle { Name = "Kitchen pack" };
            bundle.Item_Bundle_Details.Add(new Item_Bundle_Details { Item_Id = Rice, qty = 2 });
            bundle.Item_Bundle_Details.Add(new Item_Bundle_Details { Item_Id = Salt, qty = 1 });
            RepositoryServiceRouter.Instance.SaveNewItemBundle(bundle, "");

            var items = RepositoryServiceRouter.Instance.GetItem_Bundle_Details("select * from Item_Bundle_Details where Item_Bundle_Id = " + bundle.Id);
            Assert.Equal(new[] { Rice, Salt }, items.Select(d => d.Item_Id));
            Assert.Equal("Rice", BranchSqlHelper.Instance.GetItemById(Rice).Name);
        }

        [Fact]
        public void PickedItemsGroupGivesTheBatchPathToAProductAndTheServicePathToAService()
        {
            // a product group and a service group with their types (the sale's ItemType, the work order's Group_Type);
            // each item's group set as the items screen sets it (ItemGroupId) and saved
            var picks = new[] { (Rice, "Grains", DataEntryUtils.ItemType.PRODUCT, ItemGroupTypes.Batch), (Salt, "Repairs", DataEntryUtils.ItemType.SERVICES, ItemGroupTypes.Service) };
            using (var connection = InvPlusDbHelper.Instance.CreateDbConnection())
                foreach (var (id, name, itemType, groupType) in picks)
                {
                    var item = connection.Get<Items>(id);
                    item.ItemGroupId = connection.Insert<long, Item_groups>(new Item_groups { GroupName = name, group_name = name, ItemType = itemType, Group_Type = (int)groupType });
                    connection.Update(item);
                }
            InventoryService.Instance.LoadItemGroupsDataAsync(true, default).Wait();
            // a pick reads the item by its id and looks up its group: the sale by ItemGrp (SalesEntry.AddItemToInvoice), the
            // work order by Item_Group_Id (WorkOrderManagement.IsItemSelected)
            foreach (var (id, _, itemType, groupType) in picks)
            {
                var item = RepositoryServiceRouter.Instance.GetItemById(id);
                Assert.Equal(itemType, ServiceFactory.Inventory.GetItemsGroupById(item.ItemGrp).ItemType);
                Assert.Equal(groupType, (ItemGroupTypes)ServiceFactory.Inventory.GetItemsGroupById(item.Item_Group_Id).Group_Type);
            }
        }

        [Fact]
        public void BillOfMaterialsIsSavedEditedAndDeleted()
        {
            var vm = ViewModelFactory.GetBOMItemsViewModel();
            vm.onLoadBOM();
            vm.NewBOM();
            vm.SelectedBOMItem.Name = "Salted rice";
            vm.BOMDetailsSource.Add(new BOM_Details { Item_Id = Rice, Quantity = 2 });
            vm.BOMDetailsSource.Add(new BOM_Details { Item_Id = Salt, Quantity = 1 });
            vm.BOMDetailsDestination.Add(new BOM_Details { Item_Id = Rice, Quantity = 3 });
            vm.SaveBOM(Constants._INSERT_);

            vm.SelectedBOMItem = vm.BOMHeaders.Single(b => b.Name == "Salted rice");
            Assert.Equal(new[] { Rice, Salt }, vm.BOMDetailsSource.Select(d => d.Item_Id));
            Assert.Equal(3, vm.BOMDetailsDestination.Single().Quantity);

            vm.BOMDetailsSource.RemoveAt(1);
            vm.SaveBOM(Constants._UPDATE_);
            vm.SelectedBOMItem = vm.BOMHeaders.Single(b => b.Name == "Salted rice");
            Assert.Equal(Rice, vm.BOMDetailsSource.Single().Item_Id);

            vm.SaveBOM(Constants._DELETE_);
            Assert.DoesNotContain(vm.BOMHeaders, b => b.Name == "Salted rice");
        }

        [Fact]
        public void CouponsKeepTheirOwnItemsThroughAnEditAndASaleFindsOneByItsCode()
        {
            // as CouponMasterDlg saves: a new coupon with Save(1), a saved one (dc_id > 0) with Save(2); each save
            // ends in the coupon cache's update on the WPF dispatcher, which Mono cannot load: the screen's reload follows
            var vm = ViewModelFactory.GetDiscountViewModel();
            vm.onLoad();
            foreach (var (code, item) in new[] { ("SUMMER10", Rice), ("WINTER5", Salt) })
            {
                vm.SelectedItem.dc_name = code;
                // the type list's choice (the dialog's list is CouponType, its value goes to SelectedItem.Coupon_Type)
                vm.SelectedItem.Coupon_Type = (int)vm.CouponType.Single(t => t.pd_description == "PromotionCoupon").pd_id;
                vm.DiscountItemId = new List<object> { item };
                Assert.Throws<FileNotFoundException>(() => vm.Save(1));
                vm.onLoad();
            }
            vm.SelectedItem = vm.DiscountCouponColl.Single(c => c.dc_name == "SUMMER10");
            Assert.True(vm.SelectedItem.dc_id > 0 && vm.isDeleteBtnEnable);
            Assert.Equal(Rice, vm.DiscountItemsColl.Single().Item_Id);
            vm.SelectedItem.total_discount = 10;
            Assert.Throws<FileNotFoundException>(() => vm.Save(2));
            vm.onLoad();

            vm.SelectedItem = vm.DiscountCouponColl.Single(c => c.dc_name == "WINTER5");
            Assert.Equal(Salt, vm.DiscountItemsColl.Single().Item_Id);
            vm.SelectedItem = vm.DiscountCouponColl.Single(c => c.dc_name == "SUMMER10");
            Assert.Equal(Rice, vm.DiscountItemsColl.Single().Item_Id);
            // the sale's coupons (SalesViewModel.MasterData.cs) looked up by code as ApplayCoupon does
            var sale = ServiceFactory.BusinessData.GetBusinessMasterDataSetAsync(true).Result.Discount_Coupon;
            Assert.Equal(10, sale.Single(c => c.CouponCode == "SUMMER10").total_discount);
        }

        [Fact]
        public void ItemsArePickedWithTheirRates()
        {
            // the items screen refreshed (RefreshData's onLoad), then each item picked, its rate entered in the screen's rate
            // list (ItemRates, a row per price list: its first row, a new company's price list 1, is the rate a sale takes)
            // and the item updated (Save(2)); the save ends in the items' WPF cache, which Mono cannot load
            var vm = ViewModelFactory.GetItemDetailsViewModel();
            vm.onLoad();
            Assert.Equal("Retail", vm.PriceInformationsColl.First().Name);
            foreach (var (item, rate) in new[] { (Rice, 100m), (Salt, 50m) })
            {
                vm.SelectedItem = BranchSqlHelper.Instance.GetItem(item);
                vm.SelectedItem.ItemRates.First().Rate = rate;
                Assert.Throws<FileNotFoundException>(() => vm.Save(2));
            }
            // a pick on the sale, the work order or a purchase line reads the item by its id, its rate stored under price
            // list 1; the sale's line its rate (SalesViewModel.RefreshSellingRate)
            foreach (var (id, name, rate) in new[] { (Rice, "Rice", 100m), (Salt, "Salt", 50m) })
            {
                var item = RepositoryServiceRouter.Instance.GetItemById(id);
                Assert.Equal(name, item.Name);
                Assert.Equal(1, item.Item_Rates.Single(r => r.Rate == rate).PriceId);
                Assert.Equal(rate, RepositoryServiceRouter.Instance.GetItemRate(item, 0).selling_rate);
            }
            Assert.Equal(new[] { "Rice", "Salt" }, RepositoryServiceRouter.Instance.GetItemByIds(new[] { Rice, Salt }).Select(i => i.Name));
        }

        [Fact]
        public void ItemEditedOnTheItemsScreenIsReadBackWithItsOpeningStock()
        {
            long grains;
            using (var connection = InvPlusDbHelper.Instance.CreateDbConnection())
                grains = connection.Insert<long, Item_groups>(new Item_groups { GroupName = "Grains", Behavior = 1 });
            InventoryService.Instance.LoadItemGroupsDataAsync(true, default).Wait();
            GlobalProperty.CompanyId = 1;   // as start-up's RefreshMasterData sets it
            // Rice bought on the purchase screen (PurchaseViewModel.Save): two lines
            Assert.True(ServiceFactory.ItemServices.insertOrUpdatePurchaseTransactions(new Purchase_header { InvoiceNumber = "INV-8", TraderId = 3 },
                new System.Collections.ObjectModel.ObservableCollection<Purchase_invoice> { new Purchase_invoice { ItemID = Rice, Quantity = 5, Rate = 70 }, new Purchase_invoice { ItemID = Rice, Quantity = 7, Rate = 75 } }, 1, false).Result.Item1);
            // Rice picked in the screen's list (its row as the items' cache holds a saved item), put in a group that keeps
            // opening stock, a line entered in the opening-stock grid (UCItemDetailsStockOB's quantity and rate) and the item
            // updated; then renamed and updated again; each save ends in the items' WPF cache
            var vm = ViewModelFactory.GetItemDetailsViewModel();
            vm.SelectedItem = BranchSqlHelper.Instance.GetItem(Rice);
            vm.SelectedItem.ItemGroupId = grains;
            vm.BatchWiseStock.Add(new Purchase_invoice { quantity = 10, rate = 80 });
            Assert.Throws<FileNotFoundException>(() => vm.Save(2));
            vm.SelectedItem.ItemName = "Basmati rice";
            Assert.Throws<FileNotFoundException>(() => vm.Save(2));

            Assert.Equal("Basmati rice", BranchSqlHelper.Instance.GetItemById(Rice).Name);
            Assert.Equal(new[] { 5m, 7m, 10m }, RepositoryServiceRouter.Instance.GetPurchase_invoice("select * from Purchase_invoice where ItemID = " + Rice).Select(l => l.Quantity.Value).OrderBy(q => q));
        }

        [Fact]
        public void ItemPickedOnTheItemsScreenAndRenamedIsSavedAsThatItem()
        {
            // New, a name and the screen's save (Save(1)); then the item picked in the list (its row as the items' cache
            // holds a saved item), renamed and saved as btnSave_Click saves it: Save(2) when its ItemId is above zero;
            // each save ends in the items' WPF cache
            var vm = ViewModelFactory.GetItemDetailsViewModel();
            vm.SelectedItem = new Items { TaxationType = 1, ItemName = "Hammer" };
            Assert.Throws<FileNotFoundException>(() => vm.Save(1));
            vm.SelectedItem = BranchSqlHelper.Instance.GetItem(vm.SelectedItem.ID);
            vm.SelectedItem.ItemName = "Claw hammer";
            Assert.Throws<FileNotFoundException>(() => vm.Save(vm.SelectedItem.ItemId > 0 ? 2 : 1));

            Assert.Equal(new[] { "Claw hammer" }, RepositoryServiceRouter.Instance.QueryItemsAsyc("select * from Items where Name in ('Hammer', 'Claw hammer')").Result.Select(i => i.Name));
        }

        [Fact]
        public void ItemDeletedOnTheItemsScreenIsDroppedByTheCacheAndLeftOutOfTheNextLoad()
        {
            // Spade and Cement added with the screen's save (Save(1)); Spade picked in the list and deleted as
            // btnDelete_Click does: its in-use check (no invoice line), then Save(3); each save ends in the items' WPF cache
            var vm = ViewModelFactory.GetItemDetailsViewModel();
            vm.SelectedItem = new Items { TaxationType = 1, ItemName = "Spade" };
            Assert.Throws<FileNotFoundException>(() => vm.Save(1));
            long spade = vm.SelectedItem.ID;
            vm.SelectedItem = new Items { TaxationType = 1, ItemName = "Cement" };
            Assert.Throws<FileNotFoundException>(() => vm.Save(1));
            vm.SelectedItem = BranchSqlHelper.Instance.GetItem(spade);
            vm.IsItemExistInInvoice(vm.SelectedItem.ItemId, out long purchase, out long sales, out long workOrder);
            Assert.Equal((0L, 0L, 0L), (purchase, sales, workOrder));
            Assert.Throws<FileNotFoundException>(() => vm.Save((int)StatusTypes.Delete));

            // the items' cache released as the company switch releases it (ClearAllCaches), then start-up's items' load
            // (LoadAllItemsAsync, which reads InvService.GetItems into the empty cache)
            ServiceFactory.Inventory.ClearCache();
            ServiceFactory.Inventory.LoadAllItemsAsync().Wait();
            var listed = ServiceFactory.Inventory.GetAllItems().Select(i => i.Name).ToList();
            Assert.Contains("Cement", listed);
            Assert.DoesNotContain("Spade", listed);
        }

        [Fact]
        public void PaymentModeAndPriceCategoryAreSaved()
        {
            var vm = ViewModelFactory.GetSettingsViewModel();
            vm.SelectedSalesPaymentMode = new Payment_mode { Name = "Card", Payment_type = "Card" };
            vm.SavePaymentMode(1);
            vm.SelectedPriceInformations = new Price_Informations { Name = "Wholesale", PriceName = "Wholesale" };
            vm.SavePriceInformationMaster(1);

            Assert.Contains(ServiceFactory.MasterData.GetPaymentModes(false), m => m.Name == "Card");
            Assert.True(vm.SelectedPriceInformations.Id > 0);
            Assert.Contains(ServiceFactory.MasterData.GetPriceInformations(true), p => p.Name == "Wholesale");
        }

        [Fact]
        public void EstimationSummaryListsTheEstimationOfAnItem()
        {
            // an estimation of both items as the estimation screen writes it (its save takes its number from hidden strings)
            using (var connection = InvPlusDbHelper.Instance.CreateDbConnection())
                connection.Execute("insert into Estimation_header (Estimation_header_id, Customer_id, Estimation_date, Net_Amount) values (4, 9, '2024-05-02', 30); "
                    + "insert into Estimation_details (Estimation_header_id, Item_Id, Qty) values (4, @Rice, 2), (4, @Salt, 1)", new { Rice, Salt });
            // the report's view model as EstimationReport takes it; each row's customer is then looked up in the customer
            // masters, read with a hidden string, which stops it there
            var vm = ViewModelFactory.GetStockbookViewModel();
            Assert.Throws<AggregateException>(() => vm.GetAllEstimationSummary("estimation_details.item_Id = " + Salt));

            var row = Assert.Single(vm.InvoiceSummaryColl);
            Assert.Equal(4, row.Inv_No);
            Assert.Equal(9, row.custid);
            Assert.Equal(30m, row.TotalAmount);
        }

        [Fact]
        public void GroupBulkUpdateChangesThatGroupOnly()
        {
            var groups = new ItemsGroupsViewModel();
            foreach (var name in new[] { "Spices", "Oils" })
            {
                groups.SelectedGroupItem = new Item_groups { GroupName = name, group_name = name };
                // after the save the group cache is updated on the WPF dispatcher, which Mono does not have
                Assert.ThrowsAny<Exception>(() => groups.SaveGroup(1));
            }
            // the group cache reloaded, then the group chosen in ItemsBulkUpdate's lists (its view model's ItemsGroups, by ID)
            InventoryService.Instance.LoadItemGroupsDataAsync(true, default).Wait();
            var vm = ViewModelFactory.GetItemDetailsViewModel();
            long spices = vm.ItemsGroups.Single(g => g.GroupName == "Spices").ID;
            vm.UpdateTax(spices, 40);
            vm.UpdateDiscount(spices, 5, 0);
            vm.UpdateSellingPrice(spices, 12.5m);

            using (var connection = InvPlusDbHelper.Instance.CreateDbConnection())
                Assert.Equal(new[] { ("Oils", (long?)null, (decimal?)null, (decimal?)null), ("Spices", 40, 5m, 12.5m) },
                    connection.Query<(string, long?, decimal?, decimal?)>("select GroupName, Tax_LedgerId, Discount_Per, Selling_Price from Item_groups where GroupName in ('Spices', 'Oils') order by GroupName"));
            // the dialog (the groups reloaded after it) shows the group's price when the group is chosen again
            InventoryService.Instance.LoadItemGroupsDataAsync(true, default).Wait();
            Assert.Equal(12.5m, ServiceFactory.Inventory.GetItemsGroupById(spices).SellingPrice);
        }

        /// <summary>A group added in the groups window (ItemsGroups: New, Name, the Stock Type combo's ListCode as the load
        /// builds it, SaveGroup(Add)) by a user with the window's rights; the window keeps it selected.</summary>
        static ItemsGroupsViewModel GroupAddedInTheGroupsWindow(string name, string stockType)
        {
            var principal = new CustomPrincipal();
            Thread.CurrentPrincipal = principal;
            principal.Login($"1; 1; 1; admin; admin@example.com; en-GB; {DateTime.Now}; Administrator,ItemGroupsEdit,AddInventory");
            var groups = new ItemsGroupsViewModel();
            groups.onLoadItemsGroups();
            groups.SelectedGroupItem.sg_name = name;
            groups.SelectedGroupItem.sgi_stock_type = (short)GlobalProperty.Instance.StockTypes.Single(t => t.ListName == stockType).ListCode;
            Assert.ThrowsAny<Exception>(() => groups.SaveGroup((int)DataState.Add));
            return groups;
        }

        /// <summary>A new start's loads: Utility.LoadInitialData, which start-up's RefreshMasterData runs after steps that
        /// need WPF.</summary>
        static void NewStartsLoads() =>
            typeof(Utility).GetMethod("LoadInitialData", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).Invoke(Utility.Instance, null);

        [Fact]
        public void GroupAddedInTheGroupsWindowIsListedByNameOnTheItemsScreenAndItsEditAndDeleteTouchThatRow()
        {
            // as ItemsGroups saves: a new group (sgi 0) with SaveGroup(Add), then, after a new start, Edit and Delete; each
            // save ends in the group cache's update (UpdateItemsGroupInCache, RemoveItemsGroupFromCache: nothing while the
            // cache is not loaded; else the screens' lists are read again) on the WPF dispatcher, which Mono does not have,
            // so the save's reload is not reached and the window keeps the saved group selected
            var groups = GroupAddedInTheGroupsWindow("Tools", "Quantity");
            long id = groups.SelectedGroupItem.sgi;

            // a new start's loads; the items screen reads an item's group from the group cache (GetItemsGroupById)
            NewStartsLoads();
            var tools = ServiceFactory.Inventory.GetItemsGroupById(id);
            Assert.Equal(("Tools", Constants.InventoryType.Quantity), (tools.sg_name, (Constants.InventoryType)tools.sgi_stock_type));

            groups.SelectedGroupItem.sg_name = "Hand tools";
            Assert.ThrowsAny<Exception>(() => groups.SaveGroup((int)DataState.Edit));
            Assert.ThrowsAny<Exception>(() => groups.SaveGroup((int)DataState.Delete));
            using (var connection = InvPlusDbHelper.Instance.CreateDbConnection())
                Assert.Equal(("Hand tools", true), connection.QuerySingle<(string, bool)>("select GroupName, IsDeleted from Item_groups where Item_groups_ID = @id", new { id }));
        }

        [Fact]
        public void GroupsSavedAreListedOnTheItemsScreenAfterANewStartAndAnItemIsSavedWithOneOfThem()
        {
            // two groups saved, then a new start with the groups window not opened: the caches empty as a new process has
            // them (the company switch's ClearCache) and start-up's loads
            using (var connection = InvPlusDbHelper.Instance.CreateDbConnection())
                foreach (var name in new[] { "Pulses", "Flours" })
                    connection.Insert<long, Item_groups>(new Item_groups { GroupName = name, group_name = name });
            ServiceFactory.Inventory.ClearCache();
            NewStartsLoads();

            // the items screen's group box (ItemsGroups by GroupId); btnSave_Click reads the picked group (GetItemsGroupById)
            // from the group cache that start-up's group load fills once the items' load is done (LoadInitialData does not
            // wait for it)
            var vm = ViewModelFactory.GetItemDetailsViewModel();
            long pulses = vm.ItemsGroups.Single(g => g.GroupName == "Pulses").GroupId;
            Assert.Contains(vm.ItemsGroups, g => g.GroupName == "Flours");
            Assert.True(SpinWait.SpinUntil(() => ServiceFactory.Inventory.TotalItemsGroupsCount > 0, TimeSpan.FromSeconds(10)));
            Assert.Equal("Pulses", ServiceFactory.Inventory.GetItemsGroupById(pulses).GroupName);
            // the save (it ends in the items' WPF cache, which Mono cannot load) stores the picked group
            vm.SelectedItem = new Items { TaxationType = 1, ItemName = "Lentils", ItemGroupId = pulses };
            Assert.Throws<FileNotFoundException>(() => vm.Save(1));
            Assert.Equal(pulses, RepositoryServiceRouter.Instance.QueryItemsAsyc("select * from Items where Name = 'Lentils'").Result.Single().Group_id);
        }

        [Fact]
        public void ItemOfAServiceGroupPickedOnTheStockVerificationPageTakesTheServiceBranch()
        {
            // a Service group as the groups window saves it (its save ends in the group cache's WPF dispatcher), an item of
            // it added with the items screen's save (it ends in the items' WPF cache), then a new start's loads (LoadInitialData)
            var groups = GroupAddedInTheGroupsWindow("Repairs", "Service");
            var vm = ViewModelFactory.GetItemDetailsViewModel();
            vm.SelectedItem = new Items { TaxationType = 1, ItemName = "Oil change", ItemGroupId = groups.SelectedGroupItem.sgi };
            Assert.Throws<FileNotFoundException>(() => vm.Save(1));
            long item = vm.SelectedItem.ID;
            NewStartsLoads();

            // the page's pick (PhysicalStock.UpdateItemStock): the item read by its view model, its group from the group
            // cache by ItemGroup_id, the branch by the group's Item_Name
            var picked = ViewModelFactory.GetStockVerificationViewModel().getItem(item);
            Assert.Equal((int)Constants.InventoryType.Service, ServiceFactory.Inventory.GetItemsGroupById(picked.ItemGroup_id).Item_Name);
        }

        [Fact]
        public void StockSummaryGivesEachItemsClosingQuantityAndValue()
        {
            // two purchases as the purchase screen saves them (PurchaseViewModel.Save)
            foreach (var (no, date, rice, salt) in new[] { ("P-1", new DateTime(2024, 4, 5), 50m, 10m), ("P-2", new DateTime(2024, 4, 20), 60m, 12m) })
                Assert.True(ServiceFactory.ItemServices.insertOrUpdatePurchaseTransactions(new Purchase_header { InvoiceNumber = no, InvoiceDate = date, TraderId = 3 },
                    new System.Collections.ObjectModel.ObservableCollection<Purchase_invoice> { new Purchase_invoice { ItemID = Rice, Quantity = 10, Rate = rice }, new Purchase_invoice { ItemID = Salt, Quantity = 5, Rate = salt } }, 1, false).Result.Item1);
            using (var connection = InvPlusDbHelper.Instance.CreateDbConnection())
            {
                // a sale: its save is hidden SQL (SalesViewModel.Save sends ResourceTable texts), so its issues are written
                // where the stock ledger keeps issues
                connection.Execute("insert into Stock_Register_Ledger (Item_Id, ref_date, IN_Quantity, OUT_Quantity) values (@Rice, '2024-05-02', 0, 4), (@Salt, '2024-05-02', 0, 2)", new { Rice, Salt });
                // the items' group, as the items screen sets it (ItemGroupId) and saves the item
                long grains = connection.Insert<long, Item_groups>(new Item_groups { GroupName = "Grains", group_name = "Grains" });
                foreach (var item in new[] { Rice, Salt }.Select(id => connection.Get<Items>(id)))
                {
                    item.ItemGroupId = grains;
                    connection.Update(item);
                }
            }
            // the saves' cache updates run on the WPF dispatcher (Mono has none): the items cached as AddItemToCache leaves
            // them, the groups reloaded (LoadItemGroupsDataAsync)
            var items = ServiceFactory.Inventory.GetAllItems();
            foreach (var id in new[] { Rice, Salt })
            {
                items.Remove(items.FirstOrDefault(i => i.ID == id));
                items.Add(BranchSqlHelper.Instance.GetItem(id));
            }
            ServiceFactory.Inventory.InvalidateItemsByIdCache();
            InventoryService.Instance.LoadItemGroupsDataAsync(true, default).Wait();
            // Reports, Stock Summary: the page's Loaded, All in the location box (-1: every location; the page's own -2 takes
            // the first saved location when no owner location is set), then Extract Data with All Products (each group's items)
            var vm = ViewModelFactory.GetStockbookViewModel();
            vm.StockSummaryColl = new List<Sales_Ledger>();
            vm.selectedLocation = -1;
            foreach (Item_groups gp in vm.ItemGroupsColl)
                vm.GetStockSummaryReportAllItems(vm.ItemsColl.Where(s => s.item_group == gp.GroupId).ToList(), new Progress<string>());
            Assert.Equal(new[] { ("Rice", 16m, 880m), ("Salt", 8m, 88m) }, vm.StockSummaryColl.OrderBy(c => c.itemName).Select(r => (r.itemName, r.quantity, r.value.Value)));
            // the stock book's week (GetItemWiseStock)
            var week = BranchSqlHelper.Instance.GetBasicStockInfo(BranchSqlHelper.Instance.GetItem(Rice), new DateTime(2024, 5, 1), new DateTime(2024, 5, 7), null).Single();
            Assert.Equal((20m, 4m, 16m), (week.OpeningQty.Value, week.IssuedQty.Value, week.ClosingStockQty.Value));
        }

        [Fact]
        public void TwoLocationsAreSavedAndReadBack()
        {
            var vm = new LocationsViewModel();
            vm.onLoad();
            foreach (var name in new[] { "Store", "Shop" })
            {
                // as LocationsDlg saves a new location; the save reloads the list
                vm.SelectedLocations = new Locations { Name = name };
                vm.Save((int)Actions.Insert);
            }
            Assert.Equal(new[] { ("Store", 1L), ("Shop", 2L) }, vm.LocationsColl.Select(l => (l.Name, l.LocationsID)));
        }

        [Fact]
        public void StockJournalPageLoadsTheCompanyDefaultsAfterTheStockVerificationPage()
        {
            GlobalProperty.CompanyId = 1;   // as start-up's RefreshMasterData sets it (its other steps need WPF)
            // the stock verification page's Loaded (OnLoad, RefreshJournal) first: it reads the shared defaults anew
            var verification = ViewModelFactory.GetStockVerificationViewModel();
            verification.OnLoad();
            verification.RefreshJournal();
            Assert.Equal(1, verification.SelectedStockheader.currency_id);
            // as the page's Loaded runs it: OnLoad, RefreshScreen's RefreshJournal, LoadCustomFields
            var vm = ViewModelFactory.GetStockJournalViewModel();
            vm.OnLoad();
            vm.RefreshJournal();
            vm.LoadCustomFields();
            Assert.Equal(1, vm.SelectedStockheader.id);
            Assert.Equal("1", vm.SelectedStockheader.company_code);
        }

        [Fact]
        public void StockJournalSaveReachesTheCompanyDatabase()
        {
            // the journal's save is SQL Server's T-SQL (a SQL Server company): on the company file it reaches SQLite
            var error = Assert.ThrowsAny<Exception>(() => RepositoryServiceRouter.Instance.SaveNewStockJournal(new Stock_register_header { id = 1 }, ""));
            Assert.Contains("DECLARE", error.Message);
        }

        [Fact]
        public void OlderCompanyFileIsMigratedToThisVersion()
        {
            using (var connection = InvPlusDbHelper.Instance.CreateDbConnection())
                Assert.Equal(2040703L, connection.ExecuteScalar<long>("PRAGMA user_version"));

            // a file of the version before: the schema script without this version's section
            string script = SqlTemplateReader.ReadEmbeddedSqlTemplate("InventoryPlusTable.sqlite");
            string older = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "invplus-old-" + Guid.NewGuid().ToString("N") + ".idb");
            string current = InvPlusDbHelper.Instance.LastDatabasenameUsed;
            InvPlusDbHelper.Instance.Close();
            InvPlusDbHelper.Instance.LastDatabasenameUsed = older;
            try
            {
                using (var connection = InvPlusDbHelper.Instance.CreateDbConnection())
                    connection.Execute(script.Substring(0, script.IndexOf("-- 2.4.7.3:")));
                DatabaseMigrator.Instance.MigrateAsync(null).Wait();
                using (var connection = InvPlusDbHelper.Instance.CreateDbConnection())
                {
                    Assert.Equal(2040703L, connection.ExecuteScalar<long>("PRAGMA user_version"));
                    Assert.Contains("LocationOrder", connection.Query<string>("select name from pragma_table_info('BOM_Details')"));
                }
            }
            finally
            {
                InvPlusDbHelper.Instance.Close();
                System.Data.SQLite.SQLiteConnection.ClearAllPools();
                InvPlusDbHelper.Instance.LastDatabasenameUsed = current;
                System.IO.File.Delete(older);
            }
        }
    }
}
