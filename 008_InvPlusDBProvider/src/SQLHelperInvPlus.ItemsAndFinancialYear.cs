/*
 * Loads inventory items with their rate and unit-of-measure rows through Dapper, and checks
 * whether a chosen database file holds the next or previous financial year. getItem and
 * GetItemByIds each send one multi-statement query and read its result sets in statement order.
 * They then attach an item group and an FYValue to each item. getItemRate first searches the rates
 * already attached to an item, so it expects one of the loaders to have filled Item_Rates. The
 * financial-year check compares a separately opened file against BranchContext.Current.Company.
 */
using System;
using System.Collections.Generic;
using System.Data.SQLite;
using System.Linq;
using Business.Data;
using Dapper;
using IDBProvider;

namespace InvPlusDBProvider
{
    public partial class SQLHelperInvPlus : ISqlHelper
    {
        private static readonly NLog.Logger logger = NLog.LogManager.GetCurrentClassLogger();
        public Items getItem(long Id)
        {
            logger.Debug(Properties.Resources.FS_getItemStart);
            // When no row matches Id, null is returned before any rate or unit query runs.
            var Item = SimpleCRUD.Get<Items>(DbInstnace.DbConnection, Id);
            if (Item == null)
            {
                logger.Debug(Properties.Resources.FS_getItemEnd);
                return Item;
            }
            // The IfNull(item_id,0) in (0, Id) filter also brings back shared rows whose item_id
            // is null or 0. For example, Id 42 yields rows with item_id 42, 0 or null.
            string qry = "select * from item_rates where IfNull(item_id,0) in (0," + Id + ");"
                + "select * from item_uom where IfNull(item_id,0) in (0," + Id + ");";
            // The key joins the ids with no separator, and a null id adds nothing. For example,
            // ids 5, 2, 7, null and 3 give "5273".
            Item.rate_key = string.Concat(Convert.ToString(Item.itm_id), Convert.ToString(Item.itm_groups_id), Convert.ToString(Item.ledger_id), Convert.ToString(Item.proj_id), Convert.ToString(Item.category_id));
            using (var result = SqlMapper.QueryMultiple(DbInstnace.DbConnection, qry, null, null, null))
            {
                // Reads must follow the statement order in qry: rates first, then units.
                Item.Item_Rates = result.Read<Item_rates>().ToList();
                Item.Item_uom = result.Read<Item_uom>().ToList();
                // The group comes from the cached BranchContext list and is null when no group
                // matches.
                Item.itmGrp = BranchContext.Current.Item_groups.Where(g => g.itm_group_id == Item.itm_groups_id).FirstOrDefault();
                // FYValue here comes from the item's own fiscal_year and falls back to 1 when that
                // is null.
                Item.FYValue = Item.fiscal_year == null ? 1 : Convert.ToDouble(Item.fiscal_year);
            }
            logger.Debug(Properties.Resources.FS_getItemEnd);
            return Item;
        }

        public IEnumerable<Items> GetItemByIds(IEnumerable<long> Id)
        {
            logger.Debug(Properties.Resources.FS_GetItemByIdsStart);
            // An empty Id list returns an empty result without querying.
            if (!Id.Any())
            {
                logger.Debug(Properties.Resources.FS_GetItemByIdsEnd);
                return new List<Items>();
            }
            // For example, ids {3, 8} give "3,8", so the queries filter on in (3,8) and in
            // (0,3,8).
            string idStr = string.Join(",", Id);
            string qry = "select * from Items where itm_id in (" + idStr
                + ");select * from item_rates where IfNull(item_id,0) in (0," + idStr + ");"
                + "select * from item_uom where IfNull(item_id,0) in (0," + idStr + ");";
            IEnumerable<Items> items = new List<Items>();
            List<Item_rates> Rates = new List<Item_rates>();
            List<Item_uom> Units = new List<Item_uom>();

            using (var result = SqlMapper.QueryMultiple(DbInstnace.DbConnection, qry))
            {
                // These three reads match the three statements in qry, in the same order.
                items = result.Read<Items>().ToList();
                Rates = result.Read<Item_rates>().ToList();
                Units = result.Read<Item_uom>().ToList();
            }
            // Items are processed in parallel, and each iteration fills the lists of its own item.
            System.Threading.Tasks.Parallel.ForEach(items, itm =>
            {
                // Each rate row is tested against the rules in order: item plus group, then ledger
                // via link_inv_id, then project, then category. A row attaches under the first
                // rule that matches and is labelled by it. The same row can attach to several
                // items.
                foreach (var rt in Rates)
                {
                    if (rt.itm_groups_id == itm.itm_groups_id && itm.itm_id == rt.item_id)
                    {
                        rt.rate_name = "ITEM RATE";
                        itm.Item_Rates.Add(rt);
                    }
                    else if (rt.link_inv_id == itm.ledger_id)
                    {
                        rt.rate_name = "LEDGER RATE";
                        itm.Item_Rates.Add(rt);
                    }
                    else if (itm.proj_id != null && rt.proj_id == itm.proj_id)
                    {
                        rt.rate_name = "PROJECT RATE";
                        itm.Item_Rates.Add(rt);
                    }
                    else if (itm.category_id != null && rt.cat_id == itm.category_id)
                    {
                        rt.rate_name = "CATEGORY RATE";
                        itm.Item_Rates.Add(rt);
                    }
                }
                // Every item gets a final DEFAULT RATE with rate_id 0, built from its own rate
                // fields, with null values mapped to 0.
                itm.Item_Rates.Add(new Item_rates()
                {
                    rate_name = "DEFAULT RATE",
                    rate_id = 0,
                    actual_rate = itm.actual_rate != null ? (decimal)itm.actual_rate : 0,
                    wholesale_rate = itm.wholesale_rate != null ? (decimal)itm.wholesale_rate : 0,
                    wholesale_rate_vatinc = itm.wholesale_rate_vatinc != null ? (decimal)itm.wholesale_rate_vatinc : 0,
                });

                // A unit belongs to the item when its item_id matches or when its link_inv_id
                // equals the item's ledger_id.
                itm.Item_uom = Units.Where(x => x.item_id == itm.itm_id || x.link_inv_id == itm.ledger_id).ToList();
                if(itm.Item_uom == null)
                    itm.Item_uom = new List<Item_uom>();
                // When no unit with a positive uom_conv matches sales_unit, a 1:1 unit is added,
                // so the sales unit always has a conversion entry.
                if (!itm.Item_uom.Any(u => u.uom_conv >0 && u.uom_id == itm.sales_unit))
                {
                    //if no configured sales uom adding one
                    logger.Warn("invalid unit for :" + itm.itm_id + " set pc as sales units");
                    itm.Item_uom.Add(new Item_uom()
                    {
                        uom_id = itm.sales_unit,
                        base_result = 1,
                        uom_conv = 1
                    });
                }
                // Each item runs a query for all groups and then filters them in memory.
                itm.itmGrp = SqlMapper.Query<Item_groups>(DbInstnace.DbConnection, @"SELECT * FROM Item_groups")
                .Where(ig => ig.itm_group_id == itm.itm_groups_id).FirstOrDefault();
                var fy = SqlMapper.Query<company>(DbInstnace.DbConnection, @"select fiscal_year from company").FirstOrDefault();
                // FYValue comes from the company row and is 0 when that row or its fiscal_year is
                // missing.
                itm.FYValue = (fy == null ? 0 : fy.fiscal_year == null ? 0 : Convert.ToDouble(fy.fiscal_year));
            });
            logger.Debug(Properties.Resources.FS_GetItemByIdsEnd);
            return items;
        }

        public Item_rates getItemRate(Items itm, long priceId)
        {
            // priceId 0 selects the DEFAULT RATE that GetItemByIds appends.
            Item_rates rate = itm.Item_Rates.Where(r => r.rate_id == priceId).FirstOrDefault();
            if (rate == null)
            {
                long limit = 1;
                // The fallback takes the item's item_rates row with the lowest link_inv_id. It
                // returns null when the item has no such row.
                rate = SqlMapper.Query<Item_rates>(DbInstnace.DbConnection, "select * from item_rates where item_id = " + itm.itm_id
                                                                + " order by link_inv_id LIMIT " + limit).FirstOrDefault();
            }
            return rate;
        }

        /// <summary>
        /// Check to see if selected Database has a valid FY
        /// </summary>
        /// <param name="DbName">Path of the Database selected</param>
        /// <param name="MoveToNextFy">True to move to next FY false to stay in the current</param>
        /// <returns></returns>
        public bool CheckValidFinancialYearFileSelected(string DbName, bool MoveToNextFy, string connectionString = "")
        {
            DBHelperInvPlus dbHelper = new DBHelperInvPlus() { DBCompanyNamePath = DbName };

            // With a current fiscal-year start D, the file must start at D plus one year when
            // moving forward, or at D minus one year otherwise.
            int MoveByYear = MoveToNextFy ? 1 : -1;
            bool retValue = false;
            company db;
            DateTime d;
            using (SQLiteConnection conn = new SQLiteConnection(dbHelper.ConnectionString))
            {
                conn.Open();
                // FirstOrDefault returns null when the company table is empty, and such a file
                // is treated as invalid.
                db = conn.Query<company>("select fiscal_year from company").FirstOrDefault();
                d = BranchContext.Current.Company.FiscalYearStart;
                d = d.Date;
                // Only the date parts are compared, so time-of-day differences are ignored.
                if (db == null || d.AddYears(MoveByYear) != db.FiscalYearStart.Date)
                {
                    retValue = false;
                }
                else
                {
                    try
                    {
                        // Once the start dates line up, the file counts as valid if its
                        // fiscal_year is empty or equals the current company's fiscal_year.
                        db = conn.Query<company>("select fiscal_year from company").FirstOrDefault();
                        if (db.fiscal_year.IsNullOrEmpty() || Equals(db.fiscal_year, BranchContext.Current.Company.fiscal_year))
                        {
                            retValue = true;
                        }
                        else
                        {
                            retValue = false;
                        }
                    }
                    catch
                    {
                        // Any exception in this second check makes the file count as valid.
                        retValue = true;
                    }
                }
            }
            return retValue;
        }
    }
}
