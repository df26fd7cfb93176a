/*
 * Builds a head's ledger for a date range from database queries. When fromDate equals the firm's
 * first date, one union query returns opening-balance rows plus every transaction up to toDate.
 * Otherwise a single batch returns a summed opening row for everything before fromDate, followed
 * by the period's rows. Multi-currency accounts also get rows from getSpecialLedgerExtract, and
 * the merged list is re-sorted by date. Last, each row gets the head attached and signs reversed,
 * by a rule chosen by whether the account is the firm's default ML account.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;
using Common.Utilities;
using Dapper;
using IDBProvider;


namespace InvPlusDBProvider
{
	public partial class SQLHelperInvPlus : ISqlHelper
	{
		public List<Business.Data.General_Ledger> getLedgerTransactions(Business.Data.Heads head, DateTime fromDate,
			DateTime toDate)
		{
			// The branch filter is added only when the firm has more than one branch, and it is
			// passed as the last format argument of every query below.
			string headControl = "";
			if (Constants.GetBranches(Constants.GetFirm()).Count() > 1)
				headControl = " AND A.Branch_Id = " + ResolvedBranchId.ToString();

			var innerQuery = new StringBuilder();
			List<Business.Data.General_Ledger> tempLedger = new List<Business.Data.General_Ledger>();
			// This is an exact DateTime comparison, so a fromDate carrying a time of day on the
			// first date falls into the summed-opening path.
			if (fromDate == Constants.GetFirstDate(Constants.GetFirm()))
			{
				innerQuery.Append(string.Format(SQLTraderTransactionOB, head.Head_Number, headControl));
				innerQuery.Append("UNION ");
				if (Constants.GetDefaultMLAccount(Constants.GetFirm()) == head.Account_Number)
				{
					// For the default ML account, the extra condition limits rows to default heads
					// of account type 8, or type 7 with a matching default pair code.
					innerQuery.Append(string.Format(SQLTraderTransaction, head.Head_Number, Constants.ToDBDate(Constants.GetFirstDate(Constants.GetFirm())), Constants.ToDBDate(toDate.Date), " WHERE (((A.Account_Type=8) AND (A.DefaultHead = 1)) OR ((A.Account_Type=7) AND (A.DefaultHead = 1) AND (BI.Default_Pair_Code = :PairCode))) AND ", headControl));
				}
				else
				{
					// For other accounts the template's " WHERE " text is removed and the
					// condition argument is empty, so no account-type restriction is added.
					innerQuery.Append(string.Format(SQLTraderTransaction.Replace(" WHERE ", ""), head.Head_Number, Constants.ToDBDate(Constants.GetFirstDate(Constants.GetFirm())), Constants.ToDBDate(toDate.Date), "", headControl));
				}
				logger.Info(innerQuery.ToString());

				var traderRows =
					DbInstnace.DbConnection.Query<object>(innerQuery.ToString(), (object)null, null, false);
				tempLedger = traderRows.Select(item => LDMapper.MapObjectToTableData(item, false)).ToList();
				string[] multiCurrency = Constants.GetMultiCurrency(Constants.GetFirm());
				// Account numbers are matched as strings against the firm's multi-currency list.
				if (multiCurrency.Contains(head.Account_Number.ToString()))
				{
					List<Business.Data.General_Ledger> specialLedgerList = getSpecialLedgerExtract(head, fromDate, toDate);
					if (specialLedgerList != null && specialLedgerList.Count > 0)
						tempLedger.AddRange(specialLedgerList);

					// The special rows are appended at the end, so sorting is needed to interleave
					// them. OrderBy is stable, so rows sharing a date keep their order.
					tempLedger = tempLedger.OrderBy(l => l.Trans_Date).ToList();

				}
				if (head != null)
					tempLedger.AsParallel().ForAll(l => l.OHead = head);
			}
			else
			{
				// Sums the opening entries and all transactions before fromDate into one row
				// carrying the current branch id. For example, with fromDate March 10, the sum
				// covers the first date through March 9.
				innerQuery.Append("SELECT SUM(Amount_Lcy) AS Total_Amount, " + ResolvedBranchId.ToString() + " AS Branch_Id FROM (");
				innerQuery.Append(string.Format(SQLTraderTransactionOB, head.Head_Number, headControl));
				innerQuery.Append("UNION ");
				if (Constants.GetDefaultMLAccount(Constants.GetFirm()) == head.Account_Number)
				{
					innerQuery.Append(string.Format(SQLTraderTransaction, head.Head_Number, Constants.ToDBDate(Constants.GetFirstDate(Constants.GetFirm())), Constants.ToDBDate(fromDate.Date.AddDays(-1)), " WHERE (((A.Account_Type=8) AND (A.DefaultHead = 1)) OR ((A.Account_Type=7) AND (A.DefaultHead = 1) AND (BI.Default_Pair_Code = :PairCode))) AND ", headControl));
				}
				else
				{
					innerQuery.Append(string.Format(SQLTraderTransaction.Replace(" WHERE ", ""), head.Head_Number, Constants.ToDBDate(Constants.GetFirstDate(Constants.GetFirm())), Constants.ToDBDate(fromDate.Date.AddDays(-1)), "", headControl));
				}
				innerQuery.Append(") ");
				// Logged before the separator, so only the opening-sum statement appears in the
				// log.
				logger.Info(innerQuery.ToString());
				// The semicolon splits the batch into two result sets, which QueryMultiple reads
				// in this order.
				innerQuery.Append("; ");
				if (Constants.GetDefaultMLAccount(Constants.GetFirm()) == head.Account_Number)
				{
					innerQuery.Append(string.Format(SQLTraderTransaction, head.Head_Number, Constants.ToDBDate(fromDate), Constants.ToDBDate(toDate), " WHERE (((A.Account_Type=8) AND (A.DefaultHead = 1)) OR ((A.Account_Type=7) AND (A.DefaultHead = 1) AND (BI.Default_Pair_Code = :PairCode))) AND ", headControl));
				}
				else
				{
					innerQuery.Append(string.Format(SQLTraderTransaction.Replace(" WHERE ", ""), head.Head_Number, Constants.ToDBDate(fromDate), Constants.ToDBDate(toDate), "", headControl));
				}

				using (var reader = DbInstnace.DbConnection.QueryMultiple(innerQuery.ToString(), null, null, default(int?), default(CommandType?)))
				{
					// The first result set holds the single summed opening row. FirstOrDefault
					// yields null if that set is empty.
					var ledgerObj = reader.Read<Business.Data.General_Ledger>(true).FirstOrDefault();

					// Stamps the opening row with the period start date and this head's number.
					LDMapper.MapOpeningDate(ledgerObj, fromDate.Date);
					LDMapper.MapHeadNumber(ledgerObj, head.Head_Number);
					var traderRows = reader.Read<object>(true);

					List<Business.Data.General_Ledger> ledgerList = traderRows.Select(l => LDMapper.MapObjectToTableData(l)).ToList();

					// The opening row goes first so that the period rows follow the balance
					// brought forward.
					tempLedger.Insert(0, ledgerObj);
					if (ledgerList != null && ledgerList.Count > 0)
						tempLedger.AddRange(ledgerList);
				}

				string[] multiCurrency = Constants.GetMultiCurrency(Constants.GetFirm());
				if (multiCurrency.Contains(head.Account_Number.ToString()))
				{
					List<Business.Data.General_Ledger> specialLedgerList = getSpecialLedgerExtract(head, fromDate, toDate);

					if (specialLedgerList != null && specialLedgerList.Count() > 0)
						tempLedger.AddRange(specialLedgerList);
					
					tempLedger = tempLedger.OrderBy(l => l.Trans_Date).ToList();

				}

			}

			if (head != null)
				tempLedger.AsParallel().ForAll(l => l.OHead = head);
			// Sign reversal for the listed voucher types uses one helper for the default ML
			// account and another for every other account.
			if (Constants.GetDefaultMLAccount(Constants.GetFirm()) == head.Account_Number)
			{
				tempLedger= LDHelper.ReverseSignOtherMode(new ReversedVoucherTypes(), tempLedger);
			}
			else
			{
				tempLedger = LDHelper.ReverseSignMiscInvsTransfer(new ReversedVoucherTypes(), tempLedger);
			}
			return tempLedger;
		}

		/// <summary>
		/// Fetches the special-pair ledger rows for a head using the same two paths as the main
		/// ledger: plain rows from the first date, or a summed opening row followed by the period's
		/// rows.
		/// </summary>
		public List<Business.Data.General_Ledger> getSpecialLedgerExtract(Business.Data.Heads head, DateTime fromDate,
			DateTime toDate)
		{

			var innerQuery = new StringBuilder();
			var ledgerList = new List<Business.Data.General_Ledger>();

			if (fromDate == Constants.GetFirstDate(Constants.GetFirm()))
			{
				innerQuery.Append(string.Format(getSpecialLedgerString(head), head.Head_Number, Constants.ToDBDate(fromDate), Constants.ToDBDate(toDate)));
				logger.Info(innerQuery.ToString());

				var innerTVExtract = DbInstnace.DbConnection.Query<object>(innerQuery.ToString(), (object)null, null, false);
				ledgerList = innerTVExtract.Select(l => LDMapper.MapObjectToTableData(l)).ToList();

			}
			else
			{
				
				string strSpecialLedger = getSpecialLedgerString(head);

				// The special-ledger SQL is wrapped in a SUM for the first date up to the day
				// before fromDate. Placeholders are {0} head number, {1} start and {2} end.
				innerQuery.Append(string.Format("SELECT SUM(Amount_Lcy) AS Total_Amount FROM (" + strSpecialLedger + ") ", head.Head_Number, Constants.ToDBDate(Constants.GetFirstDate(Constants.GetFirm())), Constants.ToDBDate(fromDate.Date.AddDays(-1))));
				logger.Info("Executing Query[1] For Special Case:" + innerQuery.ToString());
				innerQuery.Append("; ");
				innerQuery.Append(string.Format(strSpecialLedger, head.Head_Number, Constants.ToDBDate(fromDate), Constants.ToDBDate(toDate)));

				using (var reader = DbInstnace.DbConnection.QueryMultiple(innerQuery.ToString(), null, null, default(int?), default(CommandType?)))
				{
					var ledgerObj = reader.Read<Business.Data.General_Ledger>(true).FirstOrDefault();

					LDMapper.MapOpeningDate(ledgerObj, fromDate.Date);
					logger.Info("Executing Query For Special Case:" + innerQuery.ToString());
					var innerTVExtract = reader.Read<object>(true);

					List<Business.Data.General_Ledger> extractList = innerTVExtract.Select(l => LDMapper.MapObjectToTableData(l)).ToList();

					// The opening row is added ahead of the extract rows.
					ledgerList.Add(ledgerObj);
					if (extractList != null && extractList.Count > 0)
						ledgerList.AddRange(extractList);
				}

			}

			// The filter also applies to the opening row. It is kept only if it is flagged
			// Special_Pair and its account number equals the firm's default head.
			return
				ledgerList.Where(
					l =>
						l.Special_Pair && l.Account_Number == Common.Utilities.Constants.GetDefaultHead(Constants.GetFirm())).ToList();
		}
	}
	
}
