using System;
using System.Data.SQLite;
using System.IO;
using System.Linq;
using System.Threading.Tasks;
using Business.Data;
using Dapper;
using InventoryPlus.Library;
using InventoryPlus.Service;
using InvPlusDBProvider;
using Xunit;

namespace InventoryPlus.Tests
{
    /// <summary>A company database made from the shipped schema, opened as the program's company (InvPlusDbHelper).</summary>
    public sealed class CompanyDb : IDisposable
    {
        public readonly string Path = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "invplus-app-" + Guid.NewGuid().ToString("N") + ".idb");

        public CompanyDb()
        {
            InvPlusDbHelper.Instance.DBCompanyNamePath = Path;
            using (var cnn = new SQLiteConnection(InvPlusDbHelper.Instance.ConnectionString))
            {
                cnn.Open();
                SqlTemplateReader.ExecuteSqlTemplate(cnn, "InventoryPlusTable.sqlite");
                cnn.Execute("insert into Item_groups (GroupName, group_name) values ('Grocery', 'Grocery'), ('Hardware', 'Hardware'), ('Groceries bulk', 'Groceries bulk')");
            }
            // the program's item-group cache is shared by the tests' companies: loaded anew for this one
            InventoryService.Instance.LoadItemGroupsDataAsync(true, default).Wait();
        }

        public void Dispose()
        {
            InvPlusDbHelper.Instance.Close();
            SQLiteConnection.ClearAllPools();
            File.Delete(Path);
        }
    }

    public class InventoryTests : IClassFixture<CompanyDb>
    {
        [Fact]
        public async Task ItemGroupsComeFromTheCompanyDatabase()
        {
            var groups = await InventoryService.Instance.GetItemsGroupsAsync();
            Assert.Equal(new[] { "Grocery", "Hardware", "Groceries bulk" }, groups.Select(g => g.GroupName));
        }

        [Fact]
        public async Task GroupSearchIgnoresCaseAndAnEmptyTermListsAll()
        {
            var found = await InventoryService.Instance.SearchItemsGroupsAsync("GROC", 10);
            Assert.Equal(new[] { "Grocery", "Groceries bulk" }, found.Select(g => g.GroupName));
            Assert.Equal(2, (await InventoryService.Instance.SearchItemsGroupsAsync(" ", 2)).Count);
        }

        [Fact]
        public async Task ItemsLoadRunsPastItsProgressBar()
        {
            // the items' forced load, the first load of the refresh (RefreshAllDatasAsync, whose wait cursor needs WPF) and of
            // the work order screen's refresh: its progress bar puts up no window without WPF, and the load runs to its end and
            // lists the company's items (rows written with no delete mark: is_deleted null) once the items' cache is released
            // as a company switch releases it (ClearAllCaches)
            using (var connection = InvPlusDbHelper.Instance.CreateDbConnection())
                connection.Execute("insert into Items (Name) values ('Rice'), ('Salt')");
            ServiceFactory.Inventory.ClearCache();
            await ServiceFactory.Inventory.LoadAllItemsAsync(true);
            Assert.Equal(new[] { "Rice", "Salt" }, ServiceFactory.Inventory.GetAllItems().Select(i => i.Name));
        }

        [Fact]
        public void ScheduledReportRunsOnTheNextListedWeekday()
        {
            int tomorrow = ((int)DateTime.Today.DayOfWeek + 1) % 7;
            var schedule = new ScheduledReports { Week = tomorrow.ToString(), Hours = 9, Minute = 30 };
            Assert.Equal(DateTime.Today.AddDays(1).AddHours(9).AddMinutes(30), InventoryPlusJobs.Instance.getNetRunDate(schedule));
        }

        [Fact]
        public void ScheduledReportOfTodayOnlyWhoseTimeHasPassedRunsNextWeek()
        {
            var schedule = new ScheduledReports { Week = ((int)DateTime.Today.DayOfWeek).ToString(), Hours = 0, Minute = 0 };
            Assert.Equal(DateTime.Today.AddDays(7), InventoryPlusJobs.Instance.getNetRunDate(schedule));
        }
    }
}
