/*
 * Builds brokerage ledger report rows for one broker and date range and appends them to
 * BrokerageRepoColl. Two Dapper queries run on separate connections. The first unions payment,
 * purchase and JV records found by account code, and each row is copied into a new
 * BrokerageReport. The second unions commission payments, purchase commissions and JV entries
 * found by account id and the type argument, and maps them straight to BrokerageReport. Those rows
 * are then adjusted by the broker's opening balance, according to OperationName, and appended
 * after the first set.
 */
using Business.Data;
using DevExpress.Mvvm;
using Dapper;
using System;
using System.Collections.Generic;
using System.Data.Common;
using System.Linq;

namespace InventoryPlus.ViewModel
{
    public partial class GeneralLedgerViewModel : BindableBase
    {
        /// <summary>
        /// Both bounds are passed as .Date, so the time of day is dropped and each bound is
        /// midnight of its day.
        /// </summary>
        void GenerateBrokerageReports(Brokerage objBrokerage, DateTime fromDate, DateTime toDate, string type)
        {
            // A missing opening balance counts as zero. A missing OperationName gives mode 0,
            // which matches none of the branches 1 to 3 below, so Debit and Period keep their
            // queried values.
            decimal openingBalance = objBrokerage.OpeningBalance ?? 0;
            int openingMode = objBrokerage.OperationName.GetValueOrDefault();

            DbConnection db = InvPlusDbHelper.Instance.CreateDbConnection();
            // Only PaymentBrokerage is read through MasterTablePrefix and filtered by company. The
            // JV branch finds its rows through the AccountId that AccountLedgers holds for the
            // code. UNION drops rows duplicated across branches, but the first two branches differ
            // in the 'Payment ' literal, so rows from those two never merge.
            string query = @"Select * from(
                                Select (bussType) as Accountcode,(trdDate) as trdDate,refNumber,bussName as Particulars,refNo as RefNumber,'Payment ' as Type  from " + InvPlusDbHelper.Instance.MasterTablePrefix + @"PaymentBrokerage where CompanyId = " + AppSettingsViewModel.Instance.CompanyId + @" and bussType = @AccountCode and trdDate between @FromDate and @ToDate
                                Union 
                                Select (bussType) as Accountcode,(trdDate) as trdDate,refNumber,bussName as Particulars,refNo as RefNumber, 'Payment' as Type  from " + InvPlusDbHelper.Instance.TablePrefix + @"PurchaseBrokerage where bussType = @AccountCode and trdDate between @FromDate and @ToDate
                                Union 
                                Select Accountcode,BillDate as trdDate,BillNumber as refNumber,bussName as Particulars,ReferenceNumber as RefNumber, 'JV Voucher ' as Type from " + InvPlusDbHelper.Instance.TablePrefix + @"JV where Accountcode in(Select AccountId from " + InvPlusDbHelper.Instance.TablePrefix + @"AccountLedgers where AccountCode in (@AccountCode)) and BillDate between @FromDate and @ToDate
                            )tbl Order by trdDate";
            IEnumerable<cashbook> cashbookRows = db.Query<cashbook>(query, new { AccountCode = objBrokerage.AccountCode, FromDate = fromDate.Date, ToDate = toDate.Date });
            foreach (cashbook cashbookRow in cashbookRows)
            {
                BrokerageReport reportRow = new BrokerageReport();
                reportRow.ShortName = objBrokerage.ShortName;
                reportRow.AccountCode = objBrokerage.AccountCode;
                reportRow.BrokerName = objBrokerage.BrokerName;
                reportRow.Particulars = Convert.ToString(cashbookRow.Particulars);
                // A missing trade date becomes DateTime.MinValue.
                reportRow.TrdDate = cashbookRow.trdDate.GetValueOrDefault();
                reportRow.Credit = cashbookRow.creditamount;
                // Every row from this query is labelled CashBook, whatever Type the query
                // returned.
                reportRow.Type = AppSettingsViewModel.Instance.CashBook;

                BrokerageRepoColl.Add(reportRow);
            }

            DbConnection db1 = InvPlusDbHelper.Instance.CreateDbConnection();
            // This query is keyed on AccountId rather than AccountCode. Amounts are rounded to the
            // configured decimal places, and JV rows carry a null Amount, so they always take the
            // non-positive branch below.
            string query1 = @"Select * from(
                    Select (PC.trdDate) as trdDate,(PC.trdDate) as BillDate,refNumber as BillNumber ,'CostCentreName '+CostCentreName as Particulars,refNumber as RefNo,'Payment ' as Type,bussName,Round(PC.Amount, " + AppSettingsViewModel.Instance.Decimals + @") as Amount from " + InvPlusDbHelper.Instance.TablePrefix + @"PaymentCommission as PC 
                    Left Join " + InvPlusDbHelper.Instance.MasterTablePrefix + @"CostCentre as CC On PC.costCenterId = CC.CostCentreId Where bussType = @AccountId and trdDate between @FromDate and @ToDate and type = @Type
                    Union 
                    Select (PC.trdDate) as trdDate,(PC.trdDate) as BillDate,refNumber as BillNumber ,'CostCentreName '+CostCentreName as Particulars,refNumber as RefNo,'Payment ' as Type,bussName,Round(PC.Amount, " + AppSettingsViewModel.Instance.Decimals + @") as Amount from " + InvPlusDbHelper.Instance.MasterTablePrefix + @"PurchaseCommission as PC 
                    Left Join " + InvPlusDbHelper.Instance.MasterTablePrefix + @"CostCentre as CC On PC.costCenterId = CC.CostCentreId 
                    Where PC.CompanyId = " + AppSettingsViewModel.Instance.CompanyId + @" and bussType = @AccountId and trdDate between @FromDate and @ToDate and type = @Type
                    Union 
                Select JV.BillDate as trdDate,JV.BillDate as BillDate,BillNumber as BillNumber ,'CostCentreName '+CostCentreName as Particulars,ReferenceNumber as RefNo,'JV' as Type,bussName,null as Amount from " + InvPlusDbHelper.Instance.TablePrefix + @"JV 
                    Left Join " + InvPlusDbHelper.Instance.TablePrefix + @"CostCentre as CC On JV.CostCenterId = CC.CostCentreId Where JV.AccountCode = @AccountId and JV.BillDate between @FromDate and @ToDate and type = @Type
                    )tbl Order By tbl.trdDate";

            List<BrokerageReport> commissionRows = db1.Query<BrokerageReport>(query1, new { AccountId = objBrokerage.AccountId, FromDate = fromDate.Date, ToDate = toDate.Date, Type = type }).ToList();
            foreach (BrokerageReport s in commissionRows)
            {
                s.ShortName = objBrokerage.ShortName;
                s.AccountCode = objBrokerage.AccountCode;
                s.BrokerName = objBrokerage.BrokerName;
                // Balance starts as the row amount, and the positive-amount branches then change
                // it by mode.
                s.Balance = s.Amount;
                // Null, zero and negative amounts all go to the else branch.
                if ((s.Amount ?? 0) > decimal.Zero)
                {

                    // In mode 2 the row amount is dropped from Balance, which becomes the opening
                    // balance alone.
                    if (openingMode == 2)
                    {
                        s.Balance = openingBalance;
                        s.Debit = openingBalance;
                        s.Period = AppSettingsViewModel.Instance.BackDate;

                    }
                    if (openingMode == 1)
                    {
                        // With Amount 150, opening balance 1000 and Decimals 2, Balance is 1150
                        // passed through IsRounding(2).
                        s.Balance = ((s.Balance ?? 0) + openingBalance).IsRounding(AppSettingsViewModel.Instance.Decimals);
                        s.Debit = openingBalance;
                        s.Period = AppSettingsViewModel.Instance.Today;
                    }
                    if (openingMode == 3)
                    {
                        // Balance is computed from the queried Debit before the next line
                        // overwrites Debit, so these two lines must stay in this order.
                        s.Balance = openingBalance + s.Debit;
                        s.Debit = openingBalance;
                        s.Period = AppSettingsViewModel.Instance.FromDate;
                    }
                }
                else
                {
                    // Here Balance keeps the raw Amount, and only Debit and Period are set for the
                    // mode.
                    if (openingMode == 2)
                    {
                        s.Debit = openingBalance;
                        s.Period = AppSettingsViewModel.Instance.BackDate;
                    }
                    if (openingMode == 1)
                    {
                        s.Debit = openingBalance;
                        s.Period = AppSettingsViewModel.Instance.Today;
                    }
                    if (openingMode == 3)
                    {
                        s.Debit = openingBalance;
                        s.Period = AppSettingsViewModel.Instance.FromDate;
                    }
                }
            }
            if (commissionRows != null)
            {
                if (commissionRows.Count > 0)
                {
                    // Rows typed "Opening" are relabelled with the In label.
                    List<BrokerageReport> listDeptR = commissionRows.Where((s) => s.Type == "Opening").ToList();
                    listDeptR.ForEach(s => s.Type = AppSettingsViewModel.Instance.In);

                    // This filter runs after the relabel above, so it only finds rows whose Type
                    // is still "Opening" at this point.
                    List<BrokerageReport> listDeptRReturn = commissionRows.Where((s) => s.Type == "Opening").ToList();
                    listDeptRReturn.ForEach(s => s.Type = AppSettingsViewModel.Instance.Ex);

                    // The commission rows follow the cashbook rows without a combined re-sort, so
                    // dates are ordered only within each set.
                    BrokerageRepoColl.AddRange(commissionRows);
                }
            }
        }
    }
}
