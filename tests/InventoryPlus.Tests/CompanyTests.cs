using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.Serialization;
using System.Security;
using System.Threading;
using Business.Data;
using Dapper;
using InventoryPlus.Service;
using InventoryPlus.ViewModel;
using InvPlusDBProvider;
using Xunit;

namespace InventoryPlus.Tests
{
    /// <summary>
    /// A company made as "New Company" makes it (MainWindow.InitializeCompanyDB): Initial.idb copied beside the program,
    /// MainViewModel.UpdateNewCompanyDetails, then the master data loaded as start-up's refresh loads it
    /// (Utility.RefreshAsync → MasterData.LoadMasterDataAsync; Utility's own steps need WPF).
    /// </summary>
    public sealed class NewCompany : IDisposable
    {
        public readonly string Path = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "invplus-new-" + Guid.NewGuid().ToString("N") + ".idb");

        public NewCompany()
        {
            File.Copy(System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Initial.idb"), Path);
            InvPlusDbHelper.Instance.LastDatabasenameUsed = Path;
            ViewModelFactory.GetMainViewModel().UpdateNewCompanyDetails("Acme Traders", new DateTime(2024, 4, 1), "1.0", (int)software_type.WholeSaleandRetail, "India");
            ServiceFactory.MasterData.LoadMasterDataAsync(true).GetAwaiter().GetResult();
        }

        public void Dispose()
        {
            InvPlusDbHelper.Instance.Close();
            System.Data.SQLite.SQLiteConnection.ClearAllPools();
            File.Delete(Path);
        }
    }

    public class CompanyTests : IClassFixture<NewCompany>
    {
        /// <summary>Signs in as the login window does (UserAuthenticator, then the principal's Login).</summary>
        private static CustomPrincipal SignIn(string user, string password)
        {
            var principal = new CustomPrincipal();
            Thread.CurrentPrincipal = principal;
            var authenticator = new UserAuthenticator();
            authenticator.ClearUserCache();
            var s = authenticator.Authenticate(user, password);
            principal.Login($"{s.Id}; {s.Branch_Id}; {s.Default_Loc_Id}; {s.Username}; {s.Email}; {s.LocalCulture}; {DateTime.Now}; {string.Join(",", s.Roles ?? new string[0])}");
            return principal;
        }

        [Fact]
        public void NewCompanyHasItsCompanyRowSettingsAndSystemParameters()
        {
            var company = ServiceFactory.MasterData.GetCompanySettings();
            Assert.Equal("Acme Traders", company.CompanyName);
            Assert.Equal(new DateTime(2024, 4, 1), company.FiscalYearStart);
            Assert.NotNull(ServiceFactory.MasterData.GetDefaultSettings());
            Assert.Single(ServiceFactory.MasterData.GetBranchInfo());
            Assert.NotNull(GlobalProperties.SystemParameters);
            Assert.False(GeneralSettings.PropertySettings.Instance.EnableMultipleBranch);
            // the unit the items screen's new item takes (ItemsDetail.NewItem)
            Assert.Equal("Nos", ServiceFactory.Inventory.GetUnitType(false).Single(u => u.UnitTypeId == 1).Name);
        }

        [Fact]
        public void SavedMasterDataIsTheSetTheServiceHandsOut()
        {
            // a set read as the load reads it, the company renamed, saved through the service
            var set = RepositoryServiceRouter.Instance.GetMasterDataSetAsync(UserSession.Current.BranchId).Result;
            set.company.CompanyName = "Acme Wholesale";
            MasterDataService.Instance.SaveMasterData(set, default).Wait();
            try { Assert.Equal("Acme Wholesale", ServiceFactory.MasterData.GetCompanySettings().CompanyName); }
            finally { ServiceFactory.MasterData.LoadMasterDataAsync(true).GetAwaiter().GetResult(); }
        }

        [Fact]
        public void TheFinancialYearListAndTheTitleNameTheCompanysYear()
        {
            // as the main window fills its year switcher after the sign-in (LoginWindow_Closed)
            var main = ViewModelFactory.GetMainViewModel();
            main.LoadAllFyColection();
            Assert.Equal("2024-2025", main.FinancialYearColl.Single().FYPeriod);
            main.RefreshCompanyDetails();
            Assert.StartsWith("Acme Traders", main.CompanyName);
            Assert.EndsWith("2024-2025", main.CompanyName);
        }

        [Fact]
        public void AdminSavesAUserWithARoleWhoThenSignsIn()
        {
            Assert.True(SignIn("admin", "admin").IsAdmin);
            var users = new UsersViewModel();
            users.NewUser();
            users.SelectedItem.Username = "clerk";
            users.SelectedItem.Password = "pw";
            users.RoleColl.First(r => r.AccessRights == "SalesEntry").IsEnabled = true;
            users.RoleColl.First(r => r.AccessRights == "CheckLocal").IsEnabled = true;
            users.SaveUser(1);

            Assert.True(SignIn("clerk", "pw").IsInRole("SalesEntry"));
            Assert.Throws<SecurityException>(() => SignIn("clerk", "wrong"));

            SignIn("admin", "admin");
            users.SelectedItem = users.UsersColl.Single(u => u.Username == "clerk");
            users.RoleColl.First(r => r.AccessRights == "Reports").IsEnabled = true;   // frmUsers' role list binds IsEnabled
            users.RoleColl.First(r => r.AccessRights == "SalesEntry").IsEnabled = false;
            users.SaveUser(2);   // frmUsers' save of an existing user
            var clerk = SignIn("clerk", "pw");
            Assert.True(clerk.IsInRole("Reports") && clerk.IsInRole("CheckLocal") && !clerk.IsInRole("SalesEntry"));
        }

        [Fact]
        public void PasswordCheckFindsNoUserForAWrongPasswordAfterARightOne()
        {
            // the password check window (UsersPasswordCheck) asks the users view model with a right, then a wrong password
            var users = new UsersViewModel();
            Assert.Equal("admin", users.GetUser("admin", "admin").Username);
            Assert.Null(users.GetUser("admin", "wrong"));
        }

        [Fact]
        public void ForgottenPasswordIsReplaced()
        {
            // The login window offers it before anyone is signed in.
            Thread.CurrentPrincipal = new CustomPrincipal();
            var users = new UsersViewModel();
            try
            {
                Assert.True(users.UpdatePassword(1, "n3w"));
                Assert.True(SignIn("admin", "n3w").IsAdmin);
            }
            finally
            {
                users.UpdatePassword(1, "admin");
            }
        }

        [Fact]
        public void UnitAndCategoryAreSavedAndReadBack()
        {
            SignIn("admin", "admin");
            var units = new UnitViewModel();
            units.OnLoadUnitType();
            units.SelectedUnitItem.UnitType = "Box";
            // The save is followed by the unit cache's update on the WPF dispatcher, which Mono does not have.
            Assert.Throws<FileNotFoundException>(() => units.SaveUnit((int)UpdateTypeEnum.Add));
            Assert.Contains(RepositoryServiceRouter.Instance.GetUnit_typeAsync("select * from Unit_type").Result, u => u.UnitType == "Box");

            var categories = new ItemsCategoryViewModel();
            categories.onLoadItemsCategory();
            categories.SelectedItemCategory.Name = "Food";
            categories.SaveCategory(1);
            categories.onLoadItemsCategory();
            Assert.Contains(categories.ItemsCategories, c => c.Name == "Food");
        }

        [Fact]
        public void AUnitIsRenamedInPlaceAndADeletedUnitLeavesTheUnitLists()
        {
            SignIn("admin", "admin");
            var units = new UnitViewModel();
            units.OnLoadUnitType();
            foreach (var name in new[] { "Kg", "Pcs" })
            {
                // as ItemsUnits' New (a blank unit of key 0), the name box and Save; each save ends in the unit cache's
                // update on the WPF dispatcher, which Mono does not have, so the window's reload after it is run here
                units.SelectedUnitItem = new Unit_type { Conversion_factor = 0.0f, Name = name, Symble = "", Visible = false };
                Assert.Throws<FileNotFoundException>(() => units.SaveUnit((int)UpdateTypeEnum.Add));
                units.OnLoadUnitType();
            }
            // Pcs picked in the grid (its key set, so Save updates it) and renamed
            units.SelectedUnitItem = units.UnitType.Single(u => u.Name == "Pcs");
            units.SelectedUnitItem.Name = "Pieces";
            Assert.Throws<FileNotFoundException>(() => units.SaveUnit((int)UpdateTypeEnum.Update));
            // Kg picked in the grid and deleted (btnDelete_Click's SaveUnit(DELETE)), then the window's reload
            units.SelectedUnitItem = units.UnitType.Single(u => u.Name == "Kg");
            Assert.Throws<FileNotFoundException>(() => units.SaveUnit((int)UpdateTypeEnum.Delete));
            units.OnLoadUnitType();

            Func<IEnumerable<Unit_type>, IEnumerable<string>> listed = list => list.Select(u => u.Name).Where(n => n == "Nos" || n == "Kg" || n == "Pcs" || n == "Pieces");
            Assert.Equal(new[] { "Nos", "Pieces" }, listed(units.UnitType));
            // the items screen's unit list
            Assert.Equal(new[] { "Nos", "Pieces" }, listed(new ItemDetailsViewModel().UnitType));
        }

        [Fact]
        public void AnotherCompanyOpenedListsItsOwnUnitsGroupsAndQuickLinksAndThisOnesAgainWhenReopened()
        {
            SignIn("admin", "admin");
            // this company: a unit and a group saved as their windows save them (each save ends in its cache's update on
            // the WPF dispatcher, which Mono does not have), a quick link written by the quick-link window's save (a new
            // link has no window of its own), then the lists read, so they are cached; Litre, as another test adds Kg
            var units = new UnitViewModel();
            units.OnLoadUnitType();
            units.SelectedUnitItem = new Unit_type { Conversion_factor = 0.0f, Name = "Litre", Symble = "", Visible = false };
            Assert.Throws<FileNotFoundException>(() => units.SaveUnit((int)UpdateTypeEnum.Add));
            units.OnLoadUnitType();
            var groups = new ItemsGroupsViewModel { SelectedGroupItem = new Item_groups { GroupName = "Tools" } };
            Assert.ThrowsAny<Exception>(() => groups.SaveGroup((int)DataState.Add));
            new SalesQuickLinkModel { SelectedSalesQuicklink = new sales_quicklink { Account_GUID = "a-1", Name = "Rice", QuicklinkId = 1 } }.Save(DBAction.Upd);
            // the units of the items screen and the sale, the groups, the sale's quick links
            Func<(string, string, string)> lists = () => (string.Join(", ", ServiceFactory.Inventory.GetUnitType(false).Select(u => u.Name)),
                string.Join(", ", ServiceFactory.Inventory.GetItemsGroups().Select(g => g.GroupName)),
                string.Join(", ", ServiceFactory.Inventory.GetSalesQuicklinks().Select(q => q.Name)));
            lists();

            // another company opened as Open Company and New Company open it: the inventory cache released as their
            // ViewModelFactory.Cleanup releases it (ClearAllCaches; the rest needs WPF), the file, the master data load;
            // it gets a quick link of its own; then this company opened again the same way
            string a = InvPlusDbHelper.Instance.LastDatabasenameUsed;
            ServiceFactory.Inventory.ClearCache();
            var b = new NewCompany();
            try
            {
                new SalesQuickLinkModel { SelectedSalesQuicklink = new sales_quicklink { Account_GUID = "b-1", Name = "Salt", QuicklinkId = 1 } }.Save(DBAction.Upd);
                Assert.Equal(("Nos", "", "Salt"), lists());
            }
            finally
            {
                ServiceFactory.Inventory.ClearCache();
                InvPlusDbHelper.Instance.LastDatabasenameUsed = a;
                ServiceFactory.MasterData.LoadMasterDataAsync(true).GetAwaiter().GetResult();
                b.Dispose();
            }
            var (unitsOfA, groupsOfA, quickLinksOfA) = lists();
            Assert.Contains("Litre", unitsOfA);
            Assert.Equal(("Tools", "Rice"), (groupsOfA, quickLinksOfA));
        }

        [Fact]
        public void TwoItemsAreSavedWithTheirRatesAndTheConnectionStaysOpen()
        {
            SignIn("admin", "admin");
            var items = new ItemDetailsViewModel();
            foreach (var name in new[] { "Rice", "Salt" })
            {
                items.SelectedItem = new Items { Name = name };
                items.SelectedItem.Item_rates = new List<Item_rates> { new Item_rates { Rate = 10 }, new Item_rates { Rate = 12 } };
                // After the save the item cache is updated on the WPF dispatcher, which Mono does not have.
                Assert.Throws<FileNotFoundException>(() => items.Save(1));
            }
            var saved = RepositoryServiceRouter.Instance.QueryItemsAsyc("select * from Items").Result.ToList();
            Assert.Equal(new[] { "Rice", "Salt" }, saved.Select(i => i.Name));
            var sql = new SQLHelperInvPlus(InvPlusDbHelper.Instance, 1);
            Assert.Equal(new decimal?[] { 10, 12 }, sql.getItem(saved[0].ID).Item_Rates.Select(r => r.Rate));
            Assert.Equal(System.Data.ConnectionState.Open, InvPlusDbHelper.Instance.Connection.State);
            Assert.Equal(2, RepositoryServiceRouter.Instance.GetItem_BundleAsync("select * from Items").Result.Count());
        }

        [Fact]
        public void ChangedSettingIsReadBackAfterAReload()
        {
            // a company that holds the parameter (a new one holds none; a parameter's id is a hidden constant)
            using (var connection = InvPlusDbHelper.Instance.CreateDbConnection())
                connection.Execute("insert into SystemParameter (param_id, parm_name, param_value) values (@id, 'ServiceLabel', 'Service')", new { id = ConstantProvider.DecodeInt(108) });
            ServiceFactory.MasterData.LoadMasterDataAsync(true).GetAwaiter().GetResult();
            SignIn("admin", "admin");
            // as the note dialog (EditNoteDlg) sets it and saves
            GeneralSettings.PropertySettings.Instance.ServiceLabel = "Repair";
            ViewModelFactory.GetSettingsViewModel().SaveSystemParameter();

            ServiceFactory.MasterData.LoadMasterDataAsync(true).GetAwaiter().GetResult();
            Assert.Equal("Repair", GeneralSettings.PropertySettings.Instance.ServiceLabel);
        }

        [Fact]
        public void ABoundViewReadsTheNewWorkOrderNoteFormatWhenItIsChanged()
        {
            using (var connection = InvPlusDbHelper.Instance.CreateDbConnection())
                connection.Execute("insert into SystemParameter (param_id, parm_name, param_value) values (@id, 'WOSalesImportNoteFormat', 'WO {0}')", new { id = ConstantProvider.DecodeInt(136) });
            ServiceFactory.MasterData.LoadMasterDataAsync(true).GetAwaiter().GetResult();
            SignIn("admin", "admin");
            var settings = GeneralSettings.PropertySettings.Instance;
            // a binding re-reads the property when told it changed
            string shown = null;
            System.ComponentModel.PropertyChangedEventHandler binding = (s, e) => { if (e.PropertyName == nameof(settings.WOSalesImportNoteFormat)) shown = settings.WOSalesImportNoteFormat; };
            settings.PropertyChanged += binding;
            try { settings.WOSalesImportNoteFormat = "Job {0}"; }
            finally { settings.PropertyChanged -= binding; }
            Assert.Equal("Job {0}", shown);
        }

        [Fact]
        public void WorkOrderSettingsAreSavedAndReadBack()
        {
            // the work-order screen's load, then the options window's fields and its Save
            var vm = ViewModelFactory.GetWorkOrderViewModel();
            vm.onLoad();
            vm.WorkOrderSettings.NoSeriesNo = 40;
            vm.WorkOrderSettings.PrinterName = "Counter";
            vm.UpdateWorkOrderSettings();
            vm.RefreshJournal();

            vm.onLoad();
            Assert.Equal(40, vm.WorkOrderSettings.NoSeriesNo);
            Assert.Equal("Counter", vm.WorkOrderSettings.PrinterName);
            vm.RefreshJournal();
            Assert.Equal(40, vm.SelectedWorkOrderheader.RefNo);
        }

        [Fact]
        public void ServiceCalendarSavesAScheduleWithItsDates()
        {
            SignIn("admin", "admin");
            // as the calendar's Save Changes saves the selected schedule
            ViewModelFactory.GetWorkOrderViewModel().SaveServiceCalendar(new Service_Schedule { Item_Id = 1, Job_No = 7, Job_Date = new DateTime(2026, 12, 15), WorkFlowStage = "Polish", PreScanDetails2 = "0", ScheduleDate = new DateTime(2026, 12, 16), CreatedOn = DateTime.Now });
            using (var connection = InvPlusDbHelper.Instance.CreateDbConnection())
                Assert.Equal(1, connection.ExecuteScalar<int>("select count(*) from Ser_Schedule where Job_No = 7 and WorkFlowStage = 'Polish' and Job_Date is not null and Schedule_Date is not null"));
        }

        [Fact]
        public void HeadsScreensOpenWithTheNewCompanysEmptyHeadsList()
        {
            SignIn("admin", "admin");
            Assert.Empty(ServiceFactory.Accounting.GetAllHeads(true));
            Assert.Empty(new PurchaseViewModel().TranderColl);
            Assert.Empty(new VoucherViewModel().HeadsColl);
            Assert.Empty(new ReportsViewModel().HeaderColl);
            var settings = new SettingsViewModel();
            settings.LoadContent();   // as SettingsDlg loads it
            Assert.Empty(settings.SalesLedgerColl);
        }

        [Fact]
        public void ReadersGivenAConditionAloneReadTheirTable()
        {
            Assert.Single(RepositoryServiceRouter.Instance.Getdefaults("WHERE company_id = 1"));
            Assert.Empty(RepositoryServiceRouter.Instance.GetLocations(""));
            Assert.Empty(RepositoryServiceRouter.Instance.GetBranch_Locations("WHERE Branch_Info_Key=1 AND IsActive=1"));
        }

        [Fact]
        public void ReportSchedulesAreSavedWithTheirOwnIdsAndNextRunsAndAStatusChangeTouchesOne()
        {
            SignIn("admin", "admin");
            // two reports, as a company that holds them (a new one holds none)
            foreach (var name in new[] { "Stock Book Summary", "Stock Book Detail" })
                RepositoryServiceRouter.Instance.SaveReportInfo(1, "", new Reports_Info { ReportName = name }, "");
            // as the scheduling page loads and its new-schedule dialog saves each: the report chosen in its list (name and
            // id), weekly on one day, at 00:00 (today's already past)
            var vm = new SchedulingViewModel();
            foreach (var (name, day) in new[] { ("Stock Book Summary", DateTime.Today), ("Stock Book Detail", DateTime.Today.AddDays(1)) })
            {
                vm.OnLoadCreateNewReport();
                var report = vm.ReportsColl.Single(r => r.ReportName == name);
                vm.SelectedScheduledReport.ReportName = report.ReportName;
                vm.SelectedScheduledReport.ReportId = report.ReportID;
                vm.SelectedScheduledReport.Frequency = vm.FrequencyColl.Single(f => f.Name == "Weekly").Id;
                vm.SelectedScheduledReport.Days = day.DayOfWeek.ToString();
                vm.Save(1);
            }
            using (var connection = InvPlusDbHelper.Instance.CreateDbConnection())
            {
                var saved = connection.Query<ScheduledReports>("select * from ScheduledReports order by ScheduleID").ToList();
                Assert.Equal(new[] { ("Stock Book Summary", DateTime.Today.AddDays(7)), ("Stock Book Detail", DateTime.Today.AddDays(1)) },
                    saved.Select(s => (s.ReportName, s.NextRunDatetime.Value)));
                Assert.True(saved[0].ScheduleID > 0 && saved[1].ScheduleID > saved[0].ScheduleID && saved[1].ReportID > saved[0].ReportID);
                // the page's Enabled box on the first schedule
                saved[0].IsEnable = false;
                vm.UpdateReportJobStatus(saved[0]);
                Assert.Equal(new[] { false, true }, connection.Query<ScheduledReports>("select * from ScheduledReports order by ScheduleID").Select(s => s.IsEnable));
            }
        }

        [Fact]
        public void AuditTrailListsTheAuditRowsOfThePeriod()
        {
            InvPlusDbHelper.Instance.Connection.Execute("insert into AuditTrial (company_name, shortnote, operation, created_date, created_user, Description) values ('Acme Traders', 'Settings', 2, '2024-05-02 10:00:00', 'admin', 'Tax changed')");
            var ledger = new GeneralLedgerViewModel();
            ledger.GetAllAuditDetails(new DateTime(2024, 5, 1), new DateTime(2024, 5, 31));
            var row = Assert.Single(ledger.AuditTrialColl);
            Assert.Equal("Tax changed", row.Description);
            Assert.Equal("admin", row.User_Name);
        }
    }
}
