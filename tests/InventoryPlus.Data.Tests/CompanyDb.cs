using System;
using System.Data.SQLite;
using System.IO;
using Dapper;
using InvPlusDBProvider;
using InventoryPlus;
using Xunit;

namespace InventoryPlus.Data.Tests
{
    /// <summary>A company database made from the shipped schema (through SqlTemplateReader), with a few rows.</summary>
    public sealed class CompanyDb : IDisposable
    {
        public readonly string Path = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "invplus-" + Guid.NewGuid().ToString("N") + ".idb");
        public readonly DBHelperInvPlus Db;
        public readonly SQLHelperInvPlus Sql;

        public CompanyDb()
        {
            Db = new DBHelperInvPlus { DBCompanyNamePath = Path };
            using (var cnn = new SQLiteConnection(Db.ConnectionString))
            {
                cnn.Open();
                SqlTemplateReader.ExecuteSqlTemplate(cnn, "InventoryPlusTable.sqlite");
                cnn.Execute(@"insert into company (CompanyName, fiscal_year) values ('Acme Traders', '20240401');
insert into Item_groups (Item_groups_ID, itm_group_id, group_name) values (1, 3, 'Grocery');
insert into Items (ID, Name, itm_groups_id, ledger_id, proj_id, category_id, sales_unit, actual_rate, wholesale_rate, CostingMethod, purchase_rate)
  values (5, 'Rice', 3, 40, 7, 9, 2, 55.5, 50, 2, 4.5), (6, 'Salt', 3, 41, null, null, 2, 12, null, 0, 1);
insert into Item_rates (Id, Item_Id, rate_id, link_inv_id, actual_rate) values (1, 5, 11, 3, 60), (2, 5, 12, 1, 58);
insert into Stock_Register_Ledger (Item_Id, BatchNo, ref_date, IN_Quantity, OUT_Quantity, Purchase_Rate) values
  (5, 'B1', '2024-04-02 00:00:00', 10, 0, 4), (5, 'B1', '2024-04-10 00:00:00', 10, 0, 6), (5, 'B1', '2024-05-03 00:00:00', 0, 5, 0),
  (6, 'S1', '2024-04-02 00:00:00', 10, 0, 1), (6, 'S1', '2024-05-02 00:00:00', 0, 4, 0);
insert into SpecialHeads (LedgerHeadId, LedgerName, GROUPName, Flag, IsConsideredForTax, BranchID) values
  (100, 'Sales Account', 'PL', 'S', 0, 1), (101, 'Output Tax', 'Tax', 'PC', 1, 1), (102, 'Capital', 'BalanceSheet', 'X', 0, 1), (103, 'Purchase Account', 'PL', 'P', 0, 1), (104, 'Other branch sales', 'PL', 'S', 0, 2);");
            }
            BranchContext.Current = new BranchContext { BranchId = 1, SalesHeadId = 900, PurchaseHeadId = 901 };
            BranchContext.Current.Company.CompanyId = 1;
            BranchContext.Current.Company.FiscalYearStart = new DateTime(2024, 4, 1);
            BranchContext.Current.Company.fiscal_year = "20240401";
            BranchContext.Current.Item_groups.Add(new Business.Data.Item_groups { itm_group_id = 3, group_name = "Grocery" });
            Sql = new SQLHelperInvPlus(Db, 1);
        }

        public void Dispose()
        {
            Db.Close();
            SQLiteConnection.ClearAllPools();
            File.Delete(Path);
        }
    }

    [CollectionDefinition("db")]
    public class DbCollection : ICollectionFixture<CompanyDb>
    {
    }
}
