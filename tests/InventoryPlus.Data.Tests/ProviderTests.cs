using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Business.Data;
using Dapper;
using InvPlusDBProvider;
using InventoryPlus;
using Xunit;

namespace InventoryPlus.Data.Tests
{
    [Collection("db")]
    public class ProviderTests
    {
        private readonly CompanyDb db;

        public ProviderTests(CompanyDb db)
        {
            this.db = db;
        }

        [Fact]
        public void GetItemReadsTheItemByKeyWithItsRateKeyAndGroup()
        {
            var item = db.Sql.getItem(5);
            Assert.Equal("Rice", item.Item_Name);
            Assert.Equal("534079", item.rate_key);
            Assert.Equal(1d, item.FYValue);
            Assert.Equal("Grocery", item.itmGrp.group_name);
            Assert.Null(db.Sql.getItem(999));
        }

        [Fact]
        public void GetItemByIdsGivesEachItemADefaultRateAndASalesUnit()
        {
            var items = db.Sql.GetItemByIds(new long[] { 5, 6 }).OrderBy(i => i.itm_id).ToList();
            Assert.Equal(new[] { "Rice", "Salt" }, items.Select(i => i.Item_Name));
            var rate = items[0].Item_Rates.Single(r => r.rate_name == "DEFAULT RATE");
            Assert.Equal(0, rate.rate_id);
            Assert.Equal(55.5m, rate.actual_rate);
            Assert.Equal(0m, items[1].Item_Rates.Single().wholesale_rate);
            Assert.All(items, i => Assert.Contains(i.Item_uom, u => u.uom_id == 2 && u.uom_conv == 1));
            Assert.All(items, i => Assert.Equal(20240401d, i.FYValue));
        }

        [Fact]
        public void GetItemByIdsOfNoIdsIsEmpty()
        {
            Assert.Empty(db.Sql.GetItemByIds(new long[0]));
        }

        [Fact]
        public void GetItemRatePrefersALoadedRateElseTheLowestLinkedRow()
        {
            var item = new Items { itm_id = 5 };
            item.Item_Rates.Add(new Item_rates { rate_id = 11, rate_name = "loaded" });
            Assert.Equal("loaded", db.Sql.getItemRate(item, 11).rate_name);
            Assert.Equal(12, db.Sql.getItemRate(item, 99).rate_id);
        }

        [Fact]
        public void StockValueByItemCostsTheClosingStockByWeightedAverage()
        {
            var item = db.Sql.getItem(5);
            var row = db.Sql.getStockValueByItem(item, new DateTime(2024, 5, 1), new DateTime(2024, 5, 31)).Single();
            Assert.Equal("Rice", row.Name);
            Assert.Equal(20m, row.OpeningQty);
            Assert.Equal(5m, row.IssuedQty);
            Assert.Equal(15m, row.ClosingStockQty);
            Assert.Equal(75m, row.ClosingValue);
        }

        [Fact]
        public void StockValueByItemCostsFifoFromTheNewestReceipts()
        {
            db.Sql.DbInstnace.DbConnection.Execute("insert into Stock_Register_Ledger (Item_Id, BatchNo, ref_date, IN_Quantity, OUT_Quantity, Purchase_Rate) values (6, 'S1', '2024-04-05 00:00:00', 10, 0, 2), (6, 'S1', '2024-05-20 00:00:00', 0, 10, 0)");
            var row = db.Sql.getStockValueByItem(db.Sql.getItem(6), new DateTime(2024, 5, 1), new DateTime(2024, 5, 31)).Single();
            Assert.Equal(6m, row.ClosingStockQty);
            Assert.Equal(12m, row.ClosingValue);
        }

        [Fact]
        public void SpecialLedgerOfTheSalesHeadSelectsItsBranchSalesTaxAndBalanceSheetHeads()
        {
            var fragment = db.Sql.getSpecialLedgerString(new Heads { HeadId = 900 });
            var names = db.Db.DbConnection.Query<string>("select LedgerName, LedgerHeadId, LedgerGroup, ValSign, isDebit, EmpID, Flag, LedgerRemark, SpecialHeadNature, AddedBy, EntryDate, LupDate, ModifiedBy, IsConsideredForTax from SpecialHeads where 0" + fragment);
            Assert.Equal(new[] { "Capital", "Output Tax", "Sales Account" }, names.OrderBy(n => n));
            Assert.Equal("", db.Sql.getSpecialLedgerString(new Heads { HeadId = 1 }));
        }

        [Fact]
        public void FinancialYearFileOfTheSameYearIsNotTheNextOne()
        {
            Assert.False(db.Sql.CheckValidFinancialYearFileSelected(db.Path, true));
        }

        [Fact]
        public void SharedConnectionIsReusedUntilClosedAndVacuumRuns()
        {
            Assert.Equal("Data Source=" + db.Path + ";Version=3;New=False;Compress=False;", db.Db.ConnectionString);
            var first = db.Db.DbConnection;
            Assert.Same(first, db.Db.DbConnection);
            db.Db.Close();
            Assert.NotSame(first, db.Db.DbConnection);
            Assert.True(db.Db.VACUUMdb());
        }

        [Fact]
        public void UnknownSqlTemplateIsReported()
        {
            Assert.Throws<FileNotFoundException>(() => SqlTemplateReader.ReadEmbeddedSqlTemplate("missing.sqlite"));
        }
    }
}
