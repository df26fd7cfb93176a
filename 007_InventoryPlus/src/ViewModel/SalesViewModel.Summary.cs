/*
 * Predicates over Sales_Ledger entries that compare one or more amount fields of an entry with a
 * single decimal held by their instance, ready to pass to a filter over ledger rows. AmountFilter
 * tests amounts alone. HsnAmountMatcher first requires the entry's item HSN code to equal the code
 * in a shared HsnFilter, then applies the same kinds of amount tests. Nullable amounts read as
 * zero, so an Amount of zero also matches entries whose nullable field is empty. Callers set
 * Amount, and Filter for HsnAmountMatcher, before running any predicate.
 */
using Business.Data;
using DevExpress.Mvvm;
using System;

namespace InventoryPlus.ViewModel
{
    public partial class SalesViewModel : BindableBase, IDisposable
    {
        #region Summary

        /// <summary>
        /// Matches ledger entries whose amounts equal the selected amount.
        /// </summary>
        private sealed partial class AmountFilter
        {
            /// <summary>
            /// Succeeds when any of five fields equals Amount, tested in order: Amount, NetAmount,
            /// then CGST, SGST and IGST; with Amount 180, an entry with NetAmount 1000 and
            /// CGST_SalesTaxAmount 180 matches on the third test.
            /// </summary>
            internal bool MatchesLedgerAmount(Sales_Ledger s)
            {
                return s.Amount == Amount
                    || s.NetAmount.GetValueOrDefault() == Amount
                    || s.CGST_SalesTaxAmount.GetValueOrDefault() == Amount
                    || s.SGST_SalesTaxAmount.GetValueOrDefault() == Amount
                    || s.IGST_SalesTaxAmount.GetValueOrDefault() == Amount;
            }

            /// <summary>
            /// Compares only the entry's own Amount; MatchesClosingAmount uses the same test, so
            /// both accept the same entries.
            /// </summary>
            internal bool MatchesOpeningAmount(Sales_Ledger s)
            {
                return s.Amount == Amount;
            }

            internal bool MatchesClosingAmount(Sales_Ledger s)
            {
                return s.Amount == Amount;
            }

            /// <summary>
            /// A null NetAmount reads as zero, so with Amount 0 an entry lacking a net amount is
            /// accepted; MatchesDiscountAmount behaves the same.
            /// </summary>
            internal bool MatchesReturnAmount(Sales_Ledger s)
            {
                return s.NetAmount.GetValueOrDefault() == Amount;
            }

            internal bool MatchesDiscountAmount(Sales_Ledger s)
            {
                return s.NetAmount.GetValueOrDefault() == Amount;
            }

            /// <summary>
            /// Reads only CGST_SalesTaxAmount, as MatchesFreightAmount also does.
            /// </summary>
            internal bool MatchesTaxAmount(Sales_Ledger s)
            {
                return s.CGST_SalesTaxAmount.GetValueOrDefault() == Amount;
            }

            internal bool MatchesFreightAmount(Sales_Ledger s)
            {
                return s.CGST_SalesTaxAmount.GetValueOrDefault() == Amount;
            }

            /// <summary>
            /// Reads only SGST_SalesTaxAmount, as MatchesNetAmount also does, while
            /// MatchesCreditAmount reads only IGST_SalesTaxAmount.
            /// </summary>
            internal bool MatchesTotalAmount(Sales_Ledger s)
            {
                return s.SGST_SalesTaxAmount.GetValueOrDefault() == Amount;
            }

            internal bool MatchesNetAmount(Sales_Ledger s)
            {
                return s.SGST_SalesTaxAmount.GetValueOrDefault() == Amount;
            }

            internal bool MatchesCreditAmount(Sales_Ledger s)
            {
                return s.IGST_SalesTaxAmount.GetValueOrDefault() == Amount;
            }
        }

        /// <summary>
        /// Holds the HSN code selected for filtering.
        /// </summary>
        private sealed class HsnFilter
        {
            /// <summary>
            /// Compared through string.Equals against each entry's code, so every
            /// HsnAmountMatcher sharing this instance sees a change at once.
            /// </summary>
            public string selectedHSN;
        }

        /// <summary>
        /// Matches ledger entries of the selected HSN code whose amounts equal the selected amount.
        /// </summary>
        private sealed partial class HsnAmountMatcher
        {
            /// <summary>
            /// Decimal equality ignores trailing zeros, so a stored 5.00 matches an Amount of 5.0.
            /// </summary>
            public decimal Amount;
            /// <summary>
            /// Held by reference, so changing selectedHSN on it changes what every matcher holding
            /// it accepts; it must be non-null before any predicate runs.
            /// </summary>
            public HsnFilter Filter;

            /// <summary>
            /// Same five-field test as AmountFilter.MatchesLedgerAmount, applied only after the HSN
            /// check passes; HsnMatchesCreditLimit repeats it exactly.
            /// </summary>
            internal bool HsnMatchesAllAmounts(Sales_Ledger s)
            {
                // An entry with no Item, or an item with no HSN code, compares as an empty string;
                // string.Equals is ordinal and case-sensitive, and a null selectedHSN matches no
                // entry.
                if (!string.Equals(s.Item?.HSNCode ?? "", Filter.selectedHSN))
                    return false;
                return s.Amount == Amount
                    || s.NetAmount.GetValueOrDefault() == Amount
                    || s.CGST_SalesTaxAmount.GetValueOrDefault() == Amount
                    || s.SGST_SalesTaxAmount.GetValueOrDefault() == Amount
                    || s.IGST_SalesTaxAmount.GetValueOrDefault() == Amount;
            }

            internal bool HsnMatchesCreditLimit(Sales_Ledger s)
            {
                if (!string.Equals(s.Item?.HSNCode ?? "", Filter.selectedHSN))
                    return false;
                return s.Amount == Amount
                    || s.NetAmount.GetValueOrDefault() == Amount
                    || s.CGST_SalesTaxAmount.GetValueOrDefault() == Amount
                    || s.SGST_SalesTaxAmount.GetValueOrDefault() == Amount
                    || s.IGST_SalesTaxAmount.GetValueOrDefault() == Amount;
            }

            /// <summary>
            /// After the HSN check, compares only the entry's own Amount; HsnMatchesClosingBalance
            /// is identical.
            /// </summary>
            internal bool HsnMatchesOpeningBalance(Sales_Ledger s)
            {
                if (!string.Equals(s.Item?.HSNCode ?? "", Filter.selectedHSN))
                    return false;
                return s.Amount == Amount;
            }

            internal bool HsnMatchesClosingBalance(Sales_Ledger s)
            {
                if (!string.Equals(s.Item?.HSNCode ?? "", Filter.selectedHSN))
                    return false;
                return s.Amount == Amount;
            }

            /// <summary>
            /// After the HSN check, compares NetAmount with null read as zero;
            /// HsnMatchesDiscountValue is identical.
            /// </summary>
            internal bool HsnMatchesTaxValue(Sales_Ledger s)
            {
                if (!string.Equals(s.Item?.HSNCode ?? "", Filter.selectedHSN))
                    return false;
                return s.NetAmount.GetValueOrDefault() == Amount;
            }

            internal bool HsnMatchesDiscountValue(Sales_Ledger s)
            {
                if (!string.Equals(s.Item?.HSNCode ?? "", Filter.selectedHSN))
                    return false;
                return s.NetAmount.GetValueOrDefault() == Amount;
            }

            /// <summary>
            /// After the HSN check, reads only CGST_SalesTaxAmount; HsnMatchesRoundOffValue is
            /// identical.
            /// </summary>
            internal bool HsnMatchesFreightValue(Sales_Ledger s)
            {
                if (!string.Equals(s.Item?.HSNCode ?? "", Filter.selectedHSN))
                    return false;
                return s.CGST_SalesTaxAmount.GetValueOrDefault() == Amount;
            }

            internal bool HsnMatchesRoundOffValue(Sales_Ledger s)
            {
                if (!string.Equals(s.Item?.HSNCode ?? "", Filter.selectedHSN))
                    return false;
                return s.CGST_SalesTaxAmount.GetValueOrDefault() == Amount;
            }

            /// <summary>
            /// After the HSN check, reads only SGST_SalesTaxAmount; HsnMatchesNetValue is
            /// identical.
            /// </summary>
            internal bool HsnMatchesServiceCharge(Sales_Ledger s)
            {
                if (!string.Equals(s.Item?.HSNCode ?? "", Filter.selectedHSN))
                    return false;
                return s.SGST_SalesTaxAmount.GetValueOrDefault() == Amount;
            }

            internal bool HsnMatchesNetValue(Sales_Ledger s)
            {
                if (!string.Equals(s.Item?.HSNCode ?? "", Filter.selectedHSN))
                    return false;
                return s.SGST_SalesTaxAmount.GetValueOrDefault() == Amount;
            }
        }

        #endregion Summary
    }
}
