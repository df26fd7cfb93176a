/*
 * Maps a dynamic query row into a General_Ledger entry and offers small checks and setters that
 * compare or assign its fields against StringTable entries.
 */
using System;
using Business.Data;
using IDBProvider;

namespace InvPlusDBProvider
{
    public partial class SQLHelperInvPlus : ISqlHelper

    {
        private sealed partial class DelegateCache
        {

            /// <summary>
            /// Dates, amounts and AID go through Convert; ID, Nt and PR are assigned dynamically as
            /// they come.
            /// </summary>
            internal General_Ledger MapLedger2(dynamic row)
            {
                General_Ledger ledger = new General_Ledger();
                ledger.Debit = Convert.ToDecimal(row.Dr);
                ledger.Credit = Convert.ToDecimal(row.Cr);
                ledger.TransDate = Convert.ToDateTime(row.Dt);
                ledger.ConsignDepositID = row.ID;
                ledger.AccountID = Convert.ToInt64(row.AID);
                ledger.Note = row.Nt;
                ledger.PR = row.PR;
                return ledger;
            }


            /// <summary>
            /// Tests TableName, while the matching setter writes PR instead.
            /// </summary>
            internal bool CheckEntryFlag(General_Ledger entry)
            {
                return entry.TableName == StringTable.Get(28479);
            }


            internal void SetEntryFlag(General_Ledger entry)
            {
                entry.PR = StringTable.Get(28477);
            }


            internal bool CheckEntryStatus(General_Ledger entry)
            {
                return entry.TableName == StringTable.Get(28472);
            }


            internal void SetEntryStatus(General_Ledger entry)
            {
                entry.PR = StringTable.Get(28454);
            }


            /// <summary>
            /// True when at least one side is zero: Debit 5 with Credit 0 passes, 5 with 3 fails,
            /// and 0 with 0 passes.
            /// </summary>
            internal bool ValidateAmount(General_Ledger entry)
            {
                return entry.Debit == 0m || entry.Credit == 0m;
            }

        }
    }
}
