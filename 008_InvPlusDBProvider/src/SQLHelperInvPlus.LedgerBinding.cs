using System;
using IDBProvider;
using Business.Data;

namespace InvPlusDBProvider
{
    /// <summary>
    /// SQLHelper for the Inventory Plus database type.
    /// </summary>
    public partial class SQLHelperInvPlus : ISqlHelper
    {
        #region Methods

        #region Internal Helper Methods

        private sealed partial class DelegateCache
        {
            /// <summary>
            /// Builds a ledger record from a dynamic row, converting the amounts and the date.
            /// </summary>
            /// <param name="row"></param>
            /// <returns></returns>
            internal General_Ledger BindLedger2(dynamic row)
            {
                General_Ledger result = new General_Ledger();

                // Convert rather than a cast, so a stored integer or double still becomes a
                // decimal. A null amount gives 0, while DBNull throws.
                result.m_Debit = Convert.ToDecimal(row.m_Debit);
                result.m_Credit = Convert.ToDecimal(row.m_Credit);
                // A null date yields DateTime.MinValue, and a text date is parsed with the current
                // culture.
                result.m_Date = Convert.ToDateTime(row.m_Date);
                // A nullable cast lets a row without a key pass through as null.
                result.m_General_LedgerPK = (long?)row.m_General_LedgerPK;
                // This throws when the account key is null.
                result.m_AccountFK = (long)row.m_AccountFK;
                result.m_Description = (string)row.m_Description;
                result.m_Reference = (string)row.m_Reference;

                return result;
            }
        }
        #endregion // INTERNAL HELPER METHODS

        #endregion // Methods
    }
}
