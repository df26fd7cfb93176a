/*
 * Builds the rows of three financial reports from account heads and their groups: a trial balance,
 * a two-part profit and loss statement, and a balance sheet. Both lists are loaded through Dapper
 * when the view model is built, and every report reads them from memory. Each report chooses heads
 * by group name, asks GetLedgerBalance, or its period-movement variant, for an amount and a side,
 * and sorts the heads into a debit-side list and a credit-side list. Profit and loss and the
 * balance sheet then pair the two lists row by row into Profit_Loss rows and append summary rows.
 * Stock figures come from the stored defaults when these are non-zero, and otherwise from the
 * stockbook view model that GetStockbook fills.
 */
using DevExpress.Mvvm;
using System;
using System.Collections.Generic;
using System.Data.Common;
using System.Linq;
using System.Text;
using System.Threading.Tasks;
using NLog;
using System.Windows.Controls;
using DevExpress.Xpf.Ribbon;
using DevExpress.Mvvm.POCO;
using DevExpress.Mvvm.UI;
using System.Data.SqlClient;
using DevExpress.Xpf.DocumentViewer;
using DevExpress.Xpf.Printing;
using DevExpress.Xpf.Grid;
using System.ServiceModel;
using Business.Data;
using Dapper;
using CsvHelper;
using System.Text.RegularExpressions;
using DevExpress.Xpo;
using Common.Utilities;
using InventoryPlus.Service;

namespace InventoryPlus.ViewModel
{
    /// <summary>
    /// Holds the head and group lists for the report views, with change notification through
    /// BindableBase. The report methods return new lists and never store them on the view model.
    /// </summary>
    public class FinancialReportViewModel : BindableBase
    {
        /// <summary>
        /// Used only in the catch blocks of Expenses and Undistributedvalue, which log the
        /// exception at Debug level and then return 0.
        /// </summary>
        private static NLog.Logger logger = LogManager.GetCurrentClassLogger();
        /// <summary>
        /// Backing fields for the bound lists. groups_ledger, group_items and all three reports
        /// read these lists and don't query the database again.
        /// </summary>
        private List<Heads_groups> _HeadsGroupsColl;
        private List<Heads> _HeadColl;

        /// <summary>
        /// Loads both lists at once so the reports and the group lookups have data to work on as
        /// soon as the instance exists.
        /// </summary>
        public FinancialReportViewModel()
        {

            OnLoadRFinancialReportViewModel();

        }

        public List<Heads_groups> HeadsGroupsColl
        {
            get { return _HeadsGroupsColl; }
            set
            {
                _HeadsGroupsColl = value;
                // The string must match the property name exactly, or bound views won't refresh
                // when a new list is assigned.
                RaisePropertyChanged("HeadsGroupsColl");
            }

        }
        public List<Heads> HeadColl
        {
            get { return _HeadColl; }
            set
            {
                _HeadColl = value;
                RaisePropertyChanged("HeadColl");
            }

        }

        #region "Methods"
        /// <summary>
        /// Replaces both lists through their setters, so each bound view is notified. Calling it
        /// again reloads heads and groups from the shared Dapper connection.
        /// </summary>
        public  void OnLoadRFinancialReportViewModel()
        {
            HeadsGroupsColl = Dapper.SqlMapper.Query<Heads_groups>(ServiceFactory.DapperConn.Conn, Statement.ListHeadsGroupsDapper).AsList();
            HeadColl = Dapper.SqlMapper.Query<Heads>(ServiceFactory.DapperConn.Conn, Statement.ListHeadsDapper).AsList();
        }
        /// <summary>
        /// Returns a head's balance and side as of toDate. Both outputs start at 0 and a default
        /// side, and they keep those values when no ledger rows are found. For the login date it
        /// asks for the balance across all branches. For any other date it reads the ledger rows of
        /// the current branch between the login date and toDate.
        /// </summary>
        private void GetLedgerBalance(DateTime toDate, Heads objHead, out decimal balance, out string balanceSide)
        {
            balance = 0;
            balanceSide = ResourceTable.GetString(104828);
            // Only the date parts are compared, so the time of day in either value has no effect.
            if (toDate.Date == Library.Utility.Instance.LoginDate.Date)
            {
                var objLedger = ServiceFactory.General_Ledger.GetLedgerBalanceForAllBranches(objHead);
                // A null balance from the ledger service becomes 0, and the caller then treats the
                // head as having no balance.
                balance = objLedger.balance ?? 0;
                balanceSide = objLedger.dc;
            }
            else
            {
                var ListobjLedger = ServiceFactory.General_Ledger.GetGeneralledger(Library.Utility.Instance.LoginDate, objHead,Utilities.Global.CurrentBranchId,toDate);
                // An empty result keeps the defaults. Otherwise the balance and side of the last
                // returned row are used as the position at toDate.
                if(ListobjLedger.Count>0) { 
                    balance =  ListobjLedger[ListobjLedger.Count - 1].balance ?? 0;
                balanceSide = ListobjLedger[ListobjLedger.Count - 1].dc;
                }
            }

            
        }
        /// <summary>
        /// Produces one row for each head whose balance at toDate is non-zero, then adds a
        /// round-off row and a stock row when those amounts are non-zero. Heads are taken in the
        /// order of HeadColl.
        /// </summary>
        public List<General_Ledger> trial_balance(DateTime toDate)
        {
            decimal balance = 0;
            List<General_Ledger> objGeneral_Ledgers = new List<General_Ledger>();
            string balanceSide = "C";

            foreach (var objHead in HeadColl)
            {
                balance = 0;
                balanceSide = "C";
                // balance and balanceSide are reset before each call, but the out parameters overwrite them
                // anyway. The side returned decides which column the amount goes in.
                GetLedgerBalance(toDate, objHead, out balance, out balanceSide);
                // Heads with a zero balance are left out of the report entirely.
                if (balance != 0)
                {
                    var obj = new General_Ledger
                    {
                        header = objHead.head_name,
                        head_id = objHead.ID
                    };

                    // The comparison is exact and case-sensitive, so any side other than "C",
                    // including null, takes the else branch.
                    if (balanceSide == "C")
                    {
                        obj.debit = balance;
                        obj.credit = 0;
                    }
                    else
                    {
                        obj.debit = 0;
                        obj.credit = balance;
                    }

                    obj.head_group_id = objHead.head_group_id;
                    // Unlike the other reports, this lookup gives null rather than an empty string
                    // when the head's group ID matches no group.
                    obj.Heads_groups = HeadsGroupsColl.Where(s => s.ID == objHead.head_group_id).Select(s => s.group_name).FirstOrDefault();
                    objGeneral_Ledgers.Add(obj);
                }
            }

            // The round-off amount is read from the cached defaults before Expenses on the next
            // line reloads them from the database, so it reflects the defaults as they were before
            // that reload.
            var defaultsData = Utilities.GlobalProperty.GetAppSetting().Defaults;
            decimal Roundoffvalue = defaultsData.round_off_amount ?? 0;
            var TotalValue = Expenses(Library.Utility.Instance.FinancialYearFromDate(), Library.Utility.Instance.FinancialYearFromDate());

            if (Roundoffvalue != 0)
            {
                var obj = new General_Ledger();
                obj.header = ResourceTable.GetString(104774);
                // A positive round-off goes to debit. A negative one goes to credit as its
                // absolute value, so -2.50 becomes a credit of 2.50.
                if (Roundoffvalue > 0)
                {
                    obj.debit = Roundoffvalue;
                    obj.credit = 0;
                }
                else
                {
                    obj.debit = 0;
                    obj.credit = Math.Abs(Roundoffvalue);
                }
                obj.Heads_groups = ResourceTable.GetString(104794);
                objGeneral_Ledgers.Add(obj);
            }

            // The stock figure from Expenses is always added as a credit row when it is non-zero.
            if (TotalValue != 0)
            {
                var obj = new General_Ledger();
                obj.header = ResourceTable.GetString(104837);
                obj.debit = 0;
                obj.credit = TotalValue;
                obj.Heads_groups = ResourceTable.GetString(104881);
                objGeneral_Ledgers.Add(obj);
            }

            return objGeneral_Ledgers;
        }


        /// <summary>
        /// Gives a head's movement within the period: the balance on the day before fromDate
        /// compared with the balance at toDate. The result is always non-negative, and balanceSide takes
        /// the closing side when the two sides differ.
        /// </summary>
        private void GetLedgerBalanceForProfitandLoss(DateTime fromDate, DateTime toDate, Heads objHead, out decimal balance, out string balanceSide)
        {
            decimal closing = 0;
            string type = "";
            // The opening position is taken at the day before fromDate, so entries dated on
            // fromDate itself count in the movement.
            GetLedgerBalance(fromDate.AddDays(-1), objHead, out balance, out balanceSide);
            GetLedgerBalance(toDate, objHead, out closing, out type);
            // If the sides differ, the amounts are added and the closing side is kept. For
            // example, opening 500 D and closing 200 C give 500 + 200 = 700 on side C.
            if (balanceSide != type)
            {
                balance = balance + closing;
                balanceSide = type;
            }
            else
            {
                // With matching sides the result is the difference, made positive. For example,
                // opening 300 D and closing 1000 D give 700 D, and opening 1000 D with closing 300
                // D also give 700 D.
                balance = closing - balance;
            }
            balance = Math.Abs(balance);
        }

        /// <summary>
        /// Builds the statement in two parts. Part one holds opening stock and heads from three
        /// groups, then closing stock and a fourth group, all paired into rows, followed by a
        /// balancing row. That balance is carried into part two, which adds four more groups, pairs
        /// them again and ends with a net row. When fromDate is the start of the financial year,
        /// the net figure is also sent to the database.
        /// </summary>
        public List<Profit_Loss> profit_loss(DateTime fromDate, DateTime toDate)
        {
            List<Profit_Loss> objProfit_Lossr = new List<Profit_Loss>();
            List<General_Ledger> objGeneral_Ledgers = new List<General_Ledger>();
            List<General_Ledger> objGeneral_LedgersC = new List<General_Ledger>();
            decimal count = 0;
            decimal balance = 0;
            string balanceSide = "D";
            #region Opening Stock
            // The opening stock row goes on the debit side and is added even when the amount is
            // zero. Closing stock, further down, is added only when it is non-zero.
            decimal OpeningStock = Expenses(fromDate, toDate);
            General_Ledger objOpening = new General_Ledger();
            objOpening.header = ResourceTable.GetString(104929);
            objOpening.Heads_groups = ResourceTable.GetString(104929);
            objOpening.balance = OpeningStock;
            objGeneral_Ledgers.Add(objOpening);
            #endregion
            // groups_ledger returns heads of the named group and of every group nested below it.
            // HeadColl.Where then keeps HeadColl order, not the order of the returned IDs.
            List<long> objHeads = groups_ledger(ResourceTable.GetString(104858));
            foreach (var objHead in HeadColl.Where(s => objHeads.Contains(s.ID)).ToList())
            {
                balance = 0;
                balanceSide = "D";
                GetLedgerBalanceForProfitandLoss(fromDate, toDate, objHead, out balance, out balanceSide);
                if (balance != 0)
                {
                    var obj = new General_Ledger();
                    obj.header = objHead.head_name;
                    obj.head_id = objHead.ID;
                    obj.head_group_id = objHead.head_group_id;
                    // DefaultIfEmpty("") makes the group label an empty string when the head's
                    // group ID matches no loaded group.
                    obj.Heads_groups = HeadsGroupsColl.Where(s => s.ID == objHead.head_group_id).Select(s => s.group_name).DefaultIfEmpty("").FirstOrDefault();
                    obj.balance = balance;
                    if (balanceSide == "D")
                    {
                        objGeneral_Ledgers.Add(obj);
                    }
                    else
                    {
                        objGeneral_LedgersC.Add(obj);
                    }
                }
            }
            objHeads = groups_ledger(ResourceTable.GetString(104959));
            foreach (var objHead in HeadColl.Where(s => objHeads.Contains(s.ID)).ToList())
            {
                balance = 0;
                balanceSide = "D";
                GetLedgerBalanceForProfitandLoss(fromDate, toDate, objHead, out balance, out balanceSide);
                if (balance != 0)
                {
                    var obj = new General_Ledger();
                    obj.header = objHead.head_name;
                    obj.head_id = objHead.ID;
                    obj.head_group_id = objHead.head_group_id;
                    // Here the label comes from a fixed resource string instead of the head's own
                    // group name.
                    obj.Heads_groups = ResourceTable.GetString(104909);
                    obj.balance = balance;
                    if (balanceSide == "D")
                    {
                        objGeneral_Ledgers.Add(obj);
                    }
                    else
                    {
                        objGeneral_LedgersC.Add(obj);
                    }
                }
            }
            objHeads = groups_ledger(ResourceTable.GetString(104925));
            foreach (var objHead in HeadColl.Where(s => objHeads.Contains(s.ID)).ToList())
            {
                balance = 0;
                balanceSide = "D";
                GetLedgerBalanceForProfitandLoss(fromDate, toDate, objHead, out balance, out balanceSide);
                if (balance != 0)
                {
                    var obj = new General_Ledger();
                    obj.header = objHead.head_name;
                    obj.head_id = objHead.ID;
                    obj.head_group_id = objHead.head_group_id;
                    obj.Heads_groups = HeadsGroupsColl.Where(s => s.ID == objHead.head_group_id).Select(s => s.group_name).DefaultIfEmpty("").FirstOrDefault();
                    obj.balance = balance;
                    if (balanceSide == "D")
                    {
                        objGeneral_Ledgers.Add(obj);
                    }
                    else
                    {
                        objGeneral_LedgersC.Add(obj);
                    }
                }
            }
            #region Closing Stock
            // Uses the stored closing_stock when it is non-zero, and otherwise the depreciation
            // summed from a freshly built stockbook for the period.
            decimal ClosingStockValue = Undistributedvalue(fromDate, toDate);
            if (ClosingStockValue != 0)
            {
                var obj = new General_Ledger();
                obj.header = ResourceTable.GetString(104487);
                obj.Heads_groups = ResourceTable.GetString(104487);
                obj.balance = ClosingStockValue;
                objGeneral_LedgersC.Add(obj);
            }
            #endregion
            objHeads = groups_ledger(ResourceTable.GetString(104507));
            foreach (var objHead in HeadColl.Where(s => objHeads.Contains(s.ID)).ToList())
            {
                balance = 0;
                balanceSide = "D";
                GetLedgerBalanceForProfitandLoss(fromDate, toDate, objHead, out balance, out balanceSide);
                if (balance != 0)
                {
                    var obj = new General_Ledger();
                    obj.header = objHead.head_name;
                    obj.head_id = objHead.ID;
                    obj.head_group_id = objHead.head_group_id;
                    obj.Heads_groups = ResourceTable.GetString(104459);
                    obj.balance = balance;
                    if (balanceSide == "D")
                    {
                        objGeneral_Ledgers.Add(obj);
                    }
                    else
                    {
                        objGeneral_LedgersC.Add(obj);
                    }
                }
            }
            decimal TotalExpLedger = 0;
            decimal TotalIncomeLedger = 0;
            count = 0;
            // Pairs the lists by index: row i takes the i-th debit entry into the expense columns
            // and the i-th credit entry into the income columns. With 3 debit entries and 1 credit
            // entry this gives 3 rows, and rows 2 and 3 have only expense columns filled. The loop
            // runs while either list still has entries.
            while (objGeneral_Ledgers.Count() > count || objGeneral_LedgersC.Count() > count)
            {
                Profit_Loss objResult = new Profit_Loss();
                // Both amounts are set to zero so that a row filled on one side only still adds 0
                // for the other side to the totals.
                objResult.DebitIndirectExp = 0;
                objResult.DebitIndirectInc = 0;

                if (objGeneral_Ledgers.Count() > count)
                {
                    objResult.opening_balance = objGeneral_Ledgers[(int)count].opening_balance;
                    objResult.Indirect_exp_Header = objGeneral_Ledgers[(int)count].header;
                    objResult.Indirect_exp_Ledger = objGeneral_Ledgers[(int)count].head_group_id;
                    objResult.Direct_exp_Header = objGeneral_Ledgers[(int)count].Heads_groups;
                    objResult.DebitIndirectExp = objGeneral_Ledgers[(int)count].balance ?? 0;
                }
                if (objGeneral_LedgersC.Count() > count)
                {
                    objResult.DebitOpening = objGeneral_LedgersC[(int)count].opening_balance;
                    objResult.Indirect_inc_Header = objGeneral_LedgersC[(int)count].header;
                    objResult.Indirect_inc_Ledger = objGeneral_LedgersC[(int)count].head_group_id;
                    objResult.Direct_inc_Header = objGeneral_LedgersC[(int)count].Heads_groups;
                    objResult.DebitIndirectInc = objGeneral_LedgersC[(int)count].balance ?? 0;
                }

                TotalExpLedger = TotalExpLedger + (objResult.DebitIndirectExp ?? 0);
                TotalIncomeLedger = TotalIncomeLedger + (objResult.DebitIndirectInc ?? 0);
                objProfit_Lossr.Add(objResult);
                count = count + 1;
            }
            // When both totals are zero, no balancing row is added and the lists are not cleared,
            // so their entries are paired again in part two.
            if (TotalIncomeLedger + TotalExpLedger != 0)
            {
                // Clearing the lists starts part two. Its first entry is the carried balance added
                // just below.
                objGeneral_Ledgers.Clear();
                objGeneral_LedgersC.Clear();
                Profit_Loss objProfitLoss = new Profit_Loss();

                // For example, income 1200 and expense 900 put 300 in the expense columns of the
                // summary row, and the same 300 is carried as the first credit entry of part two.
                // Equal totals take the else branch with an amount of 0.
                if (TotalIncomeLedger > TotalExpLedger)
                {
                    decimal Amount = TotalIncomeLedger - TotalExpLedger;
                    objProfitLoss.Indirect_exp_Header = ResourceTable.GetString(104477);
                    objProfitLoss.DebitIndirectExp = Amount;
                    objProfitLoss.Direct_exp_Header = ResourceTable.GetString(104556);
                    General_Ledger objGeneral_Ledger = new General_Ledger();
                    objGeneral_Ledger.header = ResourceTable.GetString(104575);
                    objGeneral_Ledger.balance = Amount;
                    objGeneral_Ledger.Heads_groups = ResourceTable.GetString(104556);
                    objGeneral_LedgersC.Add(objGeneral_Ledger);
                }
                else
                {
                    decimal Amount1 = TotalExpLedger - TotalIncomeLedger;
                    objProfitLoss.Indirect_inc_Header = ResourceTable.GetString(104525);
                    objProfitLoss.DebitIndirectInc = Amount1;
                    objProfitLoss.Direct_inc_Header = ResourceTable.GetString(104542);
                    General_Ledger objGeneral_Ledger1 = new General_Ledger();
                    objGeneral_Ledger1.header = ResourceTable.GetString(104619);
                    objGeneral_Ledger1.balance = Amount1;
                    objGeneral_Ledger1.Heads_groups = ResourceTable.GetString(104542);
                    objGeneral_Ledgers.Add(objGeneral_Ledger1);
                }

                objProfit_Lossr.Add(objProfitLoss);
            }

            #region group item
            // group_items matches only heads directly in the named group. Unlike groups_ledger, it
            // leaves out sub-groups.
            objHeads = group_items(ResourceTable.GetString(104628));
            foreach (var objHead in HeadColl.Where(s => objHeads.Contains(s.ID)).ToList())
            {
                balance = 0;
                balanceSide = "D";
                GetLedgerBalanceForProfitandLoss(fromDate, toDate, objHead, out balance, out balanceSide);
                if (balance != 0)
                {
                    var obj = new General_Ledger();
                    obj.header = objHead.head_name;
                    obj.head_id = objHead.ID;
                    obj.head_group_id = objHead.head_group_id;
                    obj.Heads_groups = ResourceTable.GetString(104579);
                    obj.balance = balance;
                    if (balanceSide == "D")
                    {
                        objGeneral_Ledgers.Add(obj);
                    }
                    else
                    {
                        objGeneral_LedgersC.Add(obj);
                    }
                }
            }
            objHeads = groups_ledger(ResourceTable.GetString(104586));
            foreach (var objHead in HeadColl.Where(s => objHeads.Contains(s.ID)).ToList())
            {
                balance = 0;
                balanceSide = "D";
                GetLedgerBalanceForProfitandLoss(fromDate, toDate, objHead, out balance, out balanceSide);
                if (balance != 0)
                {
                    var obj = new General_Ledger();
                    obj.header = objHead.head_name;
                    obj.head_id = objHead.ID;
                    obj.head_group_id = objHead.head_group_id;
                    obj.Heads_groups = ResourceTable.GetString(104606);
                    obj.balance = balance;
                    if (balanceSide == "D")
                    {
                        objGeneral_Ledgers.Add(obj);
                    }
                    else
                    {
                        objGeneral_LedgersC.Add(obj);
                    }
                }
            }
            objHeads = group_items(ResourceTable.GetString(104684));
            foreach (var objHead in HeadColl.Where(s => objHeads.Contains(s.ID)).ToList())
            {
                balance = 0;
                balanceSide = "D";
                GetLedgerBalanceForProfitandLoss(fromDate, toDate, objHead, out balance, out balanceSide);
                if (balance != 0)
                {
                    var obj = new General_Ledger();
                    obj.header = objHead.head_name;
                    obj.head_id = objHead.ID;
                    obj.head_group_id = objHead.head_group_id;
                    obj.Heads_groups = ResourceTable.GetString(104693);
                    obj.balance = balance;
                    if (balanceSide == "D")
                    {
                        objGeneral_Ledgers.Add(obj);
                    }
                    else
                    {
                        objGeneral_LedgersC.Add(obj);
                    }
                }
            }
            objHeads = groups_ledger(ResourceTable.GetString(104702));
            foreach (var objHead in HeadColl.Where(s => objHeads.Contains(s.ID)).ToList())
            {
                balance = 0;
                balanceSide = "D";
                GetLedgerBalanceForProfitandLoss(fromDate, toDate, objHead, out balance, out balanceSide);
                if (balance != 0)
                {
                    var obj = new General_Ledger();
                    obj.header = objHead.head_name;
                    obj.head_id = objHead.ID;
                    obj.head_group_id = objHead.head_group_id;
                    obj.Heads_groups = ResourceTable.GetString(104652);
                    obj.balance = balance;
                    if (balanceSide == "D")
                    {
                        objGeneral_Ledgers.Add(obj);
                    }
                    else
                    {
                        objGeneral_LedgersC.Add(obj);
                    }
                }
            }
            #endregion
            decimal TotalExpLedger1 = 0;
            decimal TotalIncomeLedger1 = 0;
            decimal count1 = 0;
            // Same pairing as the first loop. The totals here include the carried balancing entry,
            // so the net row reflects part one's result.
            while (objGeneral_Ledgers.Count() > count1 || objGeneral_LedgersC.Count() > count1)
            {
                Profit_Loss objResult = new Profit_Loss();

                if (objGeneral_Ledgers.Count() > count1)
                {
                    objResult.opening_balance = objGeneral_Ledgers[(int)count1].opening_balance;
                    objResult.Indirect_exp_Header = objGeneral_Ledgers[(int)count1].header;
                    objResult.Indirect_exp_Ledger = objGeneral_Ledgers[(int)count1].head_group_id;
                    objResult.Direct_exp_Header = objGeneral_Ledgers[(int)count1].Heads_groups;
                    objResult.DebitIndirectExp = objGeneral_Ledgers[(int)count1].balance ?? 0;
                }
                if (objGeneral_LedgersC.Count() > count1)
                {
                    objResult.DebitOpening = objGeneral_LedgersC[(int)count1].opening_balance;
                    objResult.Indirect_inc_Header = objGeneral_LedgersC[(int)count1].header;
                    objResult.Indirect_inc_Ledger = objGeneral_LedgersC[(int)count1].head_group_id;
                    objResult.Direct_inc_Header = objGeneral_LedgersC[(int)count1].Heads_groups;
                    objResult.DebitIndirectInc = objGeneral_LedgersC[(int)count1].balance ?? 0;
                }
                TotalExpLedger1 = TotalExpLedger1 + (objResult.DebitIndirectExp ?? 0);
                TotalIncomeLedger1 = TotalIncomeLedger1 + (objResult.DebitIndirectInc ?? 0);
                objProfit_Lossr.Add(objResult);
                count1 = count1 + 1;
            }
            // The net row is always appended. When the totals are equal it falls to the else
            // branch and shows 0 on the income side.
            Profit_Loss objNetProfitLoss = new Profit_Loss();
            if (TotalIncomeLedger1 > TotalExpLedger1)
            {
                objNetProfitLoss.Indirect_exp_Header = ResourceTable.GetString(104668);
                objNetProfitLoss.DebitIndirectExp = TotalIncomeLedger1 - TotalExpLedger1;
                objNetProfitLoss.Direct_exp_Header = ResourceTable.GetString(104237);
            }
            else
            {
                objNetProfitLoss.Indirect_inc_Header = ResourceTable.GetString(104250);
                objNetProfitLoss.DebitIndirectInc = TotalExpLedger1 - TotalIncomeLedger1;
                objNetProfitLoss.Direct_inc_Header = ResourceTable.GetString(104197);
            }
            objProfit_Lossr.Add(objNetProfitLoss);

            var fromDate1 = fromDate.Date;
            // The write-back happens only when fromDate falls on the first day of the financial
            // year, whatever toDate is.
            if (fromDate1 == Library.Utility.Instance.FinancialYearFromDate().Date)
            {
                // The statement text from the resource table is followed by the signed difference,
                // income minus expense. For example, income 5000 and expense 4200 append 800, and
                // the reverse appends -800.
                ServiceFactory.General_Ledger.Execute(ResourceTable.GetString(104204) + (TotalIncomeLedger1 - TotalExpLedger1).ToString());
                // Re-reads the defaults row for the current app setting ID, so later reads of the
                // cached defaults come from the database.
                Utilities.GlobalProperty.GetAppSetting().Defaults = ServiceFactory.DapperConn.Conn.QueryFirstOrDefault<defaults>(Statement.GetDefaultsDetails, new { Id = ((Utilities.GlobalProperty.GetAppSetting().ID).ToString()) });
            }
            return objProfit_Lossr;

        }

        /// <summary>
        /// Returns the stored opening_stock when it is non-zero. Otherwise it builds the stockbook
        /// for the dates given and sums the valuation of every item, treating null as 0. The
        /// defaults are reloaded from the database first, on every call. Any exception is logged
        /// and gives 0.
        /// </summary>
        private decimal Expenses(DateTime fromDate, DateTime endDate)
        {
            decimal tvalue = 0;
            try
            {
                Utilities.GlobalProperty.GetAppSetting().Defaults = ServiceFactory.DapperConn.Conn.QueryFirstOrDefault<defaults>(Statement.GetDefaultsDetails, new { Id = ((Utilities.GlobalProperty.GetAppSetting().ID).ToString()) });
                decimal OpeningStock = Utilities.GlobalProperty.GetAppSetting().Defaults.opening_stock ?? 0;
                if (OpeningStock != 0)
                {
                    return OpeningStock;
                }
                GetStockbook(fromDate, endDate);
                // GetStockbook assigns Items_StockReportsColl on the view model returned by this
                // factory, and the sum below reads that property from the factory's view model.
                StockbookViewModel aViewModel = ViewModelFactory.GetStockbookViewModel();
                if (aViewModel.Items_StockReportsColl != null)
                {
                    tvalue = aViewModel.Items_StockReportsColl.Sum(s => s.valuation ?? 0);
                }
            }
            catch (Exception ex)
            {
                logger.Debug(ex);
            }
            return tvalue;
        }

        /// <summary>
        /// Lists heads from "Sundry Debtors" and "Current Assets", including their sub-groups, at
        /// toDate, and pairs them into rows the same way profit_loss does, without totals. It then
        /// appends the stored profit and loss figure, a round-off row when that amount is non-zero,
        /// and a closing stock row when that amount is non-zero.
        /// </summary>
        public List<Profit_Loss> Balance_sheet(DateTime toDate)
        {
            List<Profit_Loss> objProfit_Lossr = new List<Profit_Loss>();
            List<General_Ledger> objGeneral_Ledgers = new List<General_Ledger>();
            List<General_Ledger> objGeneral_LedgersC = new List<General_Ledger>();
            decimal count = 0;
            decimal balance = 0;
            string balanceSide = "C";
            #region Group Item
            // The group names here are literal strings, not resource lookups. group_items compares
            // them case-insensitively.
            List<long> objHeads = groups_ledger("Sundry Debtors");
            foreach (var objHead in HeadColl.Where(s => objHeads.Contains(s.ID)).ToList())
            {
                balance = 0;
                balanceSide = "C";
                GetLedgerBalance(toDate, objHead, out balance, out balanceSide);
                if (balance != 0)
                {
                    var obj = new General_Ledger();
                    obj.header = objHead.head_name;
                    obj.head_id = objHead.ID;
                    obj.head_group_id = objHead.head_group_id;
                    obj.Heads_groups = HeadsGroupsColl.Where(s => s.ID == objHead.head_group_id).Select(s => s.group_name).DefaultIfEmpty("").FirstOrDefault();
                    obj.balance = balance;
                    // Heads on side "C" go into the expense columns and every other side into the
                    // income columns.
                    if (balanceSide == "C")
                    {
                        objGeneral_Ledgers.Add(obj);
                    }
                    else
                    {
                        objGeneral_LedgersC.Add(obj);
                    }

                }
            }
            objHeads = groups_ledger("Current Assets");
            foreach (var objHead in HeadColl.Where(s => objHeads.Contains(s.ID)).ToList())
            {
                balance = 0;
                balanceSide = "C";
                GetLedgerBalance(toDate, objHead, out balance, out balanceSide);
                if (balance != 0)
                {
                    var obj = new General_Ledger();
                    obj.header = objHead.head_name;
                    obj.head_id = objHead.ID;
                    obj.head_group_id = objHead.head_group_id;
                    obj.Heads_groups = HeadsGroupsColl.Where(s => s.ID == objHead.head_group_id).Select(s => s.group_name).DefaultIfEmpty("").FirstOrDefault();
                    obj.balance = balance;
                    if (balanceSide == "C")
                    {
                        objGeneral_Ledgers.Add(obj);
                    }
                    else
                    {
                        objGeneral_LedgersC.Add(obj);
                    }

                }
            }
            #endregion
            count = 0;
            while (objGeneral_Ledgers.Count() > count || objGeneral_LedgersC.Count() > count)
            {
                Profit_Loss objResult = new Profit_Loss();

                if (objGeneral_Ledgers.Count() > count)
                {
                    objResult.opening_balance = objGeneral_Ledgers[(int)count].opening_balance;
                    objResult.Indirect_exp_Header = objGeneral_Ledgers[(int)count].header;
                    objResult.Indirect_exp_Ledger = objGeneral_Ledgers[(int)count].head_group_id;
                    objResult.Direct_exp_Header = objGeneral_Ledgers[(int)count].Heads_groups;
                    objResult.DebitIndirectExp = objGeneral_Ledgers[(int)count].balance ?? 0;
                }
                if (objGeneral_LedgersC.Count() > count)
                {
                    objResult.DebitOpening = objGeneral_LedgersC[(int)count].opening_balance;
                    objResult.Indirect_inc_Header = objGeneral_LedgersC[(int)count].header;
                    objResult.Indirect_inc_Ledger = objGeneral_LedgersC[(int)count].head_group_id;
                    objResult.Direct_inc_Header = objGeneral_LedgersC[(int)count].Heads_groups;
                    objResult.DebitIndirectInc = objGeneral_LedgersC[(int)count].balance ?? 0;
                }

                objProfit_Lossr.Add(objResult);
                count = count + 1;
            }

            // Defaults are reloaded before profit_loss, round_off_amount and closing stock are
            // read. A profit_loss run from the start of the financial year that wrote back
            // beforehand is therefore seen here.
            Utilities.GlobalProperty.GetAppSetting().Defaults = ServiceFactory.DapperConn.Conn.QueryFirstOrDefault<defaults>(Statement.GetDefaultsDetails, new { Id = ((Utilities.GlobalProperty.GetAppSetting().ID).ToString()) });
            decimal ProfitLossValue = Utilities.GlobalProperty.GetAppSetting().Defaults.profit_loss ?? 0;
            decimal Roundoffvalue = Utilities.GlobalProperty.GetAppSetting().Defaults.round_off_amount ?? 0;
            // Closing stock is measured from the start of the financial year to toDate, using the
            // closing_stock just reloaded when that value is non-zero.
            decimal Closingstockvalue = Undistributedvalue(Library.Utility.Instance.FinancialYearFromDate(), toDate);

            #region Profit & Loss A/c
            Profit_Loss objProfitLoss = new Profit_Loss();
            // Positive values go to the expense columns. Zero or negative values go to the income
            // columns as an absolute value, so this row is appended even when the figure is 0.
            if (ProfitLossValue > 0)
            {
                objProfitLoss.Indirect_exp_Header = ResourceTable.GetString(104385);
                objProfitLoss.DebitIndirectExp = ProfitLossValue;
                objProfitLoss.Direct_exp_Header = ResourceTable.GetString(104385);
            }
            else
            {
                objProfitLoss.Indirect_inc_Header = ResourceTable.GetString(104385);
                objProfitLoss.DebitIndirectInc = Math.Abs(ProfitLossValue);
                objProfitLoss.Direct_inc_Header = ResourceTable.GetString(104385);
            }
            objProfit_Lossr.Add(objProfitLoss);
            #endregion
            if (Roundoffvalue != 0)
            {
                Profit_Loss obj = new Profit_Loss();
                // Same sign rule as the round-off in trial_balance. For example, 1.25 lands in the
                // expense columns and -1.25 lands in the income columns as 1.25.
                if (Roundoffvalue > 0)
                {
                    obj.Indirect_exp_Header = ResourceTable.GetString(104407);
                    obj.DebitIndirectExp = Roundoffvalue;
                    obj.Direct_exp_Header = ResourceTable.GetString(103979);
                }
                else
                {
                    obj.Indirect_inc_Header = ResourceTable.GetString(104407);
                    obj.DebitIndirectInc = Math.Abs(Roundoffvalue);
                    obj.Direct_inc_Header = ResourceTable.GetString(103979);
                }
                objProfit_Lossr.Add(obj);
            }
            #region Closing Stock
            // Closing stock always lands in the income columns, as an absolute value.
            if (Closingstockvalue != 0)
            {
                Profit_Loss obj = new Profit_Loss();
                obj.Indirect_inc_Header = ResourceTable.GetString(103938);
                obj.DebitIndirectInc = Math.Abs(Closingstockvalue);
                obj.Direct_inc_Header = ResourceTable.GetString(103954);
                objProfit_Lossr.Add(obj);
            }
            #endregion
            return objProfit_Lossr;
        }

        /// <summary>
        /// Collects head IDs for a group and, through recursion, for every group whose
        /// sub_head_groups names it, case-insensitively. For example, A with child B, which has
        /// child C, gives the heads of A, B and C. A name matching no group gives an empty list.
        /// </summary>
        public List<long> groups_ledger(string gpname)
        {
            var Groups = group_items(gpname);
            foreach (var subGroup in HeadsGroupsColl.Where(s => s.sub_head_groups.ToLower() == gpname.ToLower()).ToList())
            {
                // The recursion passes the child's own group_name, so each level searches for its
                // own children.
                Groups.AddRange(groups_ledger(subGroup.group_name));
            }
            return Groups;
        }

        /// <summary>
        /// Returns IDs of heads whose head_group_id belongs to any group with this name,
        /// case-insensitively. Several groups with the same name all count.
        /// </summary>
        public List<long> group_items(string gname)
        {
            return HeadColl.Where(s => HeadsGroupsColl.Where(hs => hs.group_name.ToLower() == gname.ToLower()).Select(hs => hs.ID).Contains(s.head_group_id)).Select(s => s.ID).ToList();
        }
        /// <summary>
        /// Replaces the stockbook list with a new empty list, then fetches stock for all items in
        /// batches of 500, in parallel. Rows from different batches arrive in no fixed order.
        /// </summary>
        private void GetStockbook(DateTime fromDate, DateTime endDate)
        {
            StockbookViewModel viewModel = ViewModelFactory.GetStockbookViewModel();
            viewModel.Items_StockReportsColl = new List<Items_StockReports>();
            // The lock object is local to each call, so it orders only the batches within this one
            // fill.
            object syncRoot = new object();
            Parallel.ForEach(InventoryPlus.Service.ServiceFactory.Inventory.GetAllItems(false).Batch(500), (currentItem) =>
            {
                var Sysdata = viewModel.GetAllItemsStock(currentItem, fromDate, endDate, null);
                // Batches that return null or no rows add nothing to the list.
                if (Sysdata != null)
                {
                    if (Sysdata.Count > 0)
                    {
                        // List<T>.AddRange isn't thread-safe, so concurrent batches must append
                        // under the lock.
                        lock (syncRoot)
                        {
                            viewModel.Items_StockReportsColl.AddRange(Sysdata);
                        }
                    }
                }
            });
        }
        /// <summary>
        /// Returns the cached closing_stock when it is non-zero. Otherwise it builds the stockbook
        /// and sums Depreciation, not valuation, treating null as 0. Unlike Expenses, it doesn't
        /// reload the defaults first. Any exception is logged and gives 0.
        /// </summary>
        private decimal Undistributedvalue(DateTime fromDate, DateTime endDate)
        {
            // The view model is fetched before GetStockbook runs, and Items_StockReportsColl is
            // read from it afterwards.
            StockbookViewModel aViewModel = ViewModelFactory.GetStockbookViewModel();
            decimal tvalue = 0;
            try
            {
                decimal ClosingStock = Utilities.GlobalProperty.GetAppSetting().Defaults.closing_stock ?? 0;
                if (ClosingStock != 0)
                {
                    return ClosingStock;
                }
                GetStockbook(fromDate, endDate);
                if (aViewModel.Items_StockReportsColl != null)
                {
                    tvalue = aViewModel.Items_StockReportsColl.Sum(s => s.Depreciation ?? 0);
                }
            }
            catch (Exception ex)
            {
                logger.Debug(ex);

            }
            return tvalue;
        }
        #endregion
    }
}
