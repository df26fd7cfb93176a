using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Threading;
using Business.Data;
using Dapper;
using InventoryPlus.Library;
using InventoryPlus.Service;
using InventoryPlus.Services;
using InventoryPlus.ViewModel;
using Xunit;

namespace InventoryPlus.Tests
{
    /// <summary>The items screen's save, the stock book's all-items extract and a one-location stock report, on a new
    /// company (CompanyTests' NewCompany) with two groups and two units (their saves end in the WPF dispatcher's cache
    /// updates, which Mono cannot load: the rows are written as they write them and the caches reloaded).</summary>
    public class ItemsStockReportsTests : IClassFixture<NewCompany>
    {
        private readonly Item_groups Spices, Oils;
        private readonly Unit_type Kg, Litre;

        public ItemsStockReportsTests(NewCompany company)
        {
            InvPlusDbHelper.Instance.LastDatabasenameUsed = company.Path;
            var principal = new CustomPrincipal();
            Thread.CurrentPrincipal = principal;
            principal.Login($"1; 1; 1; admin; admin@example.com; en-GB; {DateTime.Now}; Administrator,AddNewItem,EditItems,DeleteItems,Inventory");
            string tag = Guid.NewGuid().ToString("N").Substring(0, 6);
            using (var connection = InvPlusDbHelper.Instance.CreateDbConnection())
            {
                foreach (var group in new[] { Spices = new Item_groups { GroupName = "Spices " + tag }, Oils = new Item_groups { GroupName = "Oils " + tag } })
                    connection.Insert<long, Item_groups>(group);
                foreach (var unit in new[] { Kg = new Unit_type { Name = "Kg " + tag }, Litre = new Unit_type { Name = "Litre " + tag } })
                    unit.UnitTypeID = RepositoryServiceRouter.Instance.SaveUnitType(false, "", unit, "");
            }
            InventoryService.Instance.LoadItemGroupsDataAsync(true, default).Wait();
        }

        private long SaveItem(string name, Item_groups group, Unit_type unit)
        {
            using (var connection = InvPlusDbHelper.Instance.CreateDbConnection())
                return connection.Insert<long, Items>(new Items { Name = name, Group_id = group.Item_groups_ID, UnitId = unit.unit_type_ID });
        }

        [Fact]
        public void ItemSavedWithTheScreensFieldsIsReadBackWithItsNameGroupAndUnit()
        {
            // the lists ItemsDetail.xaml binds (the page's LoadPageLoad reaches the WPF dispatcher), then New and the
            // fields as it binds them: the name box, the group list (ItemsGroups by GroupId), the unit list (UnitType by UnitTypeId)
            var vm = ViewModelFactory.GetItemDetailsViewModel();
            Assert.Contains(vm.ItemsGroups, g => g.GroupId == Oils.Item_groups_ID);
            Assert.Contains(vm.UnitType, u => u.UnitTypeId == Litre.unit_type_ID);
            vm.SelectedItem = new Items { TaxationType = 1, UnitTypeId = Kg.UnitTypeId };
            vm.SelectedItem.ItemName = "Olive oil";
            vm.SelectedItem.ItemGroupId = vm.ItemsGroups.Single(g => g.GroupName == Oils.GroupName).GroupId;
            vm.SelectedItem.UnitTypeId = vm.UnitType.Single(u => u.Name == Litre.Name).UnitTypeId;
            // after the save the item cache is updated on the WPF dispatcher, which Mono does not have
            Assert.Throws<FileNotFoundException>(() => vm.Save(1));

            var saved = RepositoryServiceRouter.Instance.QueryItemsAsyc("select * from Items where Name = 'Olive oil'").Result.Single();
            Assert.Equal((Oils.Item_groups_ID, Litre.unit_type_ID), (saved.Group_id, saved.UnitId));
            Assert.Equal("Olive oil", saved.ItemName);
        }

        [Fact]
        public void NewItemsOpeningStockIsStoredUnderItsNewId()
        {
            long grains;
            using (var connection = InvPlusDbHelper.Instance.CreateDbConnection())
                grains = connection.Insert<long, Item_groups>(new Item_groups { GroupName = "Grains", Behavior = 1 });
            InventoryService.Instance.LoadItemGroupsDataAsync(true, default).Wait();
            // New, the fields, a group that keeps opening stock and a line in the opening-stock grid; the save (SaveItems)
            // gives the line the new item's id
            var vm = ViewModelFactory.GetItemDetailsViewModel();
            vm.SelectedItem = new Items { TaxationType = 1, UnitTypeId = Kg.UnitTypeId, ItemName = "Wheat", ItemGroupId = grains };
            vm.BatchWiseStock.Add(new Purchase_invoice { quantity = 7, rate = 80 });
            Assert.Throws<FileNotFoundException>(() => vm.Save(1));

            var saved = RepositoryServiceRouter.Instance.QueryItemsAsyc("select * from Items where Name = 'Wheat'").Result.Single();
            Assert.Equal(7m, RepositoryServiceRouter.Instance.GetPurchase_invoice("select * from Purchase_invoice where ItemID = " + saved.ID).Single().Quantity);
        }

        [Fact]
        public void BatchGroupItemsOpeningStockIsStored()
        {
            long batches;
            using (var connection = InvPlusDbHelper.Instance.CreateDbConnection())
                batches = connection.Insert<long, Item_groups>(new Item_groups { GroupName = "Batches", Behavior = 2 });
            InventoryService.Instance.LoadItemGroupsDataAsync(true, default).Wait();
            // a batch group's save keeps the grid's lines that have a quantity (Qty > 0); the grid sets quantity
            var vm = ViewModelFactory.GetItemDetailsViewModel();
            vm.SelectedItem = new Items { TaxationType = 1, UnitTypeId = Kg.UnitTypeId, ItemName = "Barley", ItemGroupId = batches };
            vm.BatchWiseStock.Add(new Purchase_invoice { quantity = 10, rate = 30 });
            Assert.Throws<FileNotFoundException>(() => vm.Save(1));

            var saved = RepositoryServiceRouter.Instance.QueryItemsAsyc("select * from Items where Name = 'Barley'").Result.Single();
            var line = RepositoryServiceRouter.Instance.GetPurchase_invoice("select * from Purchase_invoice where ItemID = " + saved.ID).Single();
            Assert.Equal((10m, 30m), (line.Quantity, line.Rate));
        }

        [Fact]
        public void ReportLayoutSavedFromTheReportBuilderIsReadBack()
        {
            // a report the company holds; the report builder's storage (InventoryPlusReportStorage) sets the layout and saves
            string name = "Invoice " + Guid.NewGuid().ToString("N");
            RepositoryServiceRouter.Instance.SaveReportInfo(1, "", new Reports_Info { ReportName = name }, "");
            ServiceFactory.MasterData.LoadMasterDataAsync(true).GetAwaiter().GetResult();
            var vm = new ReportConfigViewModel();
            var report = vm.ReportsInfo.Single(r => r.ReportName == name);
            report.report_data = new byte[] { 60, 88, 47, 62 };
            report.Layout_Data_Is_Null = true;
            // after the save the reports' cache is updated on the WPF dispatcher, which Mono does not have
            Assert.Throws<FileNotFoundException>(() => vm.SaveReport(report));

            var read = RepositoryServiceRouter.Instance.GetReportsInfo("All").Single(r => r.ReportName == name);
            Assert.Equal(new byte[] { 60, 88, 47, 62 }, read.report_data);
        }

        [Fact]
        public void ReportVersionsPastFifteenDropTheOldestOfTheirType()
        {
            // a report's versions as the report builder's view model saves them: one of type 2, then sixteen of type 1
            var report = new Reports_Info { Report_Details_Id = DateTime.Now.Ticks, Report_Name = "Invoice" };
            var vm = new ReportConfigViewModel();
            var first = new DateTime(2026, 1, 1);
            report.Last_Issued_Date = first;
            vm.SaveReportVersion(report, 2);
            for (int day = 1; day <= 16; day++)
            {
                report.Last_Issued_Date = first.AddDays(day);
                vm.SaveReportVersion(report, 1);
            }
            using (var connection = InvPlusDbHelper.Instance.CreateDbConnection())
                Assert.Equal(new[] { 0 }.Concat(Enumerable.Range(2, 15)).Select(d => first.AddDays(d)),
                    connection.Query<DateTime>("select Last_Issued_Date from Reports_Info_version where Report_Details_Id = @Id order by Last_Issued_Date", new { Id = report.Report_Details_Id }));
        }

        [Fact]
        public void ReportBuilderReadsTheSavedLayoutOverTheOldOne()
        {
            // a save stores the layout in report_data and marks the old Layout_Data as null
            var report = new Reports_Info { ReportName = "Invoice", Layout_Data = new byte[] { 1 }, report_data = new byte[] { 60, 88, 47, 62 }, Layout_Data_Is_Null = true };
            Assert.Equal(report.report_data, new InventoryPlusReportStorage(new ReportConfigViewModel(), report).GetData(report.ReportName));
        }

        [Fact]
        public void StockBooksAllItemsExtractListsEachItemsGroupAndUnit()
        {
            // as the scheduled "Stock Book Summary" and the stock book page run it, over the company's items
            var items = new[] { SaveItem("Pepper", Spices, Kg), SaveItem("Mustard oil", Oils, Litre) }.Select(BranchSqlHelper.Instance.GetItem).ToList();
            var rows = ViewModelFactory.GetStockbookViewModel().GetAllItemsStock(items, new DateTime(2024, 4, 1), new DateTime(2025, 3, 31));
            Assert.Equal(new[] { ("Mustard oil", Oils.GroupName, Litre.Name), ("Pepper", Spices.GroupName, Kg.Name) },
                rows.Select(r => (r.Name, r.ItemGroupName, r.UnitType)));
        }

        [Fact]
        public void StockBooksWeeklyReportCountsEachWeeksSevenDays()
        {
            long cumin = SaveItem("Cumin", Spices, Kg);
            using (var connection = InvPlusDbHelper.Instance.CreateDbConnection())
                connection.Execute("insert into Stock_Register_Ledger (Item_Id, ref_date, IN_Quantity, OUT_Quantity) values (@cumin, '2024-05-01', 10, 0), (@cumin, '2024-05-03', 0, 4)", new { cumin });
            // Reports, Stock Book: the item picked over a fortnight (StockbookReport's ItemSelected), not detailed
            var weeks = ReportingServiceClient.Instance.GetItemWiseStock(BranchSqlHelper.Instance.GetItem(cumin), new DateTime(2024, 5, 1), new DateTime(2024, 5, 14), false);
            Assert.Equal(new[] { (new DateTime(2024, 5, 1), 0m, 10m, 4m), (new DateTime(2024, 5, 8), 6m, 0m, 0m) },
                weeks.Select(w => (w.WK_DATE, w.OpeningQty.Value, w.ReceivedQty.Value, w.IssuedQty.Value)));
        }

        [Fact]
        public void StockReportOfOneLocationCountsThatLocationOnly()
        {
            long rice = SaveItem("Basmati", Spices, Kg);
            var locations = new LocationsViewModel();
            locations.onLoad();
            foreach (var name in new[] { "North", "South" })
            {
                locations.SelectedLocations = new Locations { Name = name };
                locations.Save((int)Actions.Insert);
            }
            long north = locations.LocationsColl.Single(l => l.Name == "North").LocationsID, south = locations.LocationsColl.Single(l => l.Name == "South").LocationsID;
            // a purchase at each location, as the purchase screen saves it with its location, and an issue at the other one
            foreach (var (no, location, quantity) in new[] { ("N-1", north, 10m), ("S-1", south, 4m) })
                Assert.True(ServiceFactory.ItemServices.insertOrUpdatePurchaseTransactions(new Purchase_header { InvoiceNumber = no, InvoiceDate = new DateTime(2024, 4, 5), TraderId = 3, location_id = location },
                    new System.Collections.ObjectModel.ObservableCollection<Purchase_invoice> { new Purchase_invoice { ItemID = rice, Quantity = quantity, Rate = 50 } }, 1, false).Result.Item1);
            using (var connection = InvPlusDbHelper.Instance.CreateDbConnection())
                connection.Execute("insert into Stock_Register_Ledger (Item_Id, ref_date, IN_Quantity, OUT_Quantity, location) values (@rice, '2024-05-02', 0, 1, @south)", new { rice, south });
            // the saves' cache updates (WPF dispatcher): the item cached as AddItemToCache leaves it, the locations reloaded
            var cached = ServiceFactory.Inventory.GetAllItems();
            cached.Remove(cached.FirstOrDefault(i => i.ID == rice));
            cached.Add(BranchSqlHelper.Instance.GetItem(rice));
            ServiceFactory.Inventory.InvalidateItemsByIdCache();
            ServiceFactory.MasterData.LoadMasterDataAsync(true).GetAwaiter().GetResult();

            // Reports, Stock Summary with North chosen in the location box, then Extract Data
            var vm = ViewModelFactory.GetStockbookViewModel();
            vm.StockSummaryColl = new List<Sales_Ledger>();
            vm.selectedLocation = north;
            vm.GetStockSummaryReportAllItems(new List<Items> { BranchSqlHelper.Instance.GetItem(rice) }, new Progress<string>());
            Assert.Equal(10m, vm.StockSummaryColl.Single().quantity);
        }
    }
}
