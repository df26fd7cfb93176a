namespace InvPlusDBProvider
{
    using Business.Data;
    using Common;
    using Common.Utilities;
    using Dapper;
    using IDBProvider;
    using NLog;
    using System;
    using System.Collections.Generic;
    using System.Data.SQLite;
    using System.Linq;
    using System.Linq.Expressions;

    public partial class SQLHelperInvPlus : ISqlHelper
    {
        private sealed partial class DelegateCache
        {
            internal bool IsTaxReportMatched(clsTaxReport report)
            {
                return report.RoundUp == EmbeddedResources.GetInt(1);
            }

            internal void ApplyTaxReport(clsTaxReport report)
            {
                report.VatAmount = report.Tax;
            }

            internal bool HasTaxReportValue(clsTaxReport report)
            {
                long? value = report.CustomerId;
                // A null value is treated as GetInt(0) by ?? before comparing.
                return (value ?? EmbeddedResources.GetInt(0)) > EmbeddedResources.GetInt(0);
            }

            internal long GetTaxReportValue(clsTaxReport report)
            {
                long? value = report.CustomerId;
                return value.GetValueOrDefault();
            }

            internal bool HasTaxReportBalance(clsTaxReport report)
            {
                long? value = report.CustomerId;
                // Uses the same value and test as HasTaxReportValue.
                return (value ?? EmbeddedResources.GetInt(0)) > EmbeddedResources.GetInt(0);
            }

            internal bool IsPaymentPosted(Invoice_BillWise_payment payment)
            {
                return payment.Tran_Type == StringTable.Get(27657);
            }

            internal void ApplyPaymentAmounts(Invoice_BillWise_payment payment)
            {
                decimal? amount = payment.DrAmt;
                // Each null amount is replaced with zero before Math.Abs runs, so the stored
                // value is never null.
                payment.DrAmt = new decimal?(Math.Abs(amount ?? decimal.Zero));
                amount = payment.Cramt;
                payment.Cramt = new decimal?(Math.Abs(amount ?? decimal.Zero));
            }

            internal bool IsPaymentValid(Invoice_BillWise_payment payment)
            {
                // Payments whose Tran_Type does not match this string fail immediately without
                // reading the number.
                if (!(payment.Tran_Type == StringTable.Get(27895)))
                {
                    return EmbeddedResources.GetInt(0) != 0;
                }
                int? number = payment.CreditDays;
                int expected = EmbeddedResources.GetInt(0);
                // Valid only when the payment number's GetValueOrDefault() equals expected and
                // HasValue also holds; & evaluates both sides even when the first is false.
                return number.GetValueOrDefault() == expected & number.HasValue;
            }

            internal bool HasPaymentNumber(Invoice_BillWise_payment payment)
            {
                int? number = payment.CreditDays;
                // A missing payment number is treated as GetInt(0) by ??, so a null never counts
                // as present.
                return (number ?? EmbeddedResources.GetInt(0)) > EmbeddedResources.GetInt(0);
            }

            internal void SetPaymentDate(Invoice_BillWise_payment payment)
            {
                DateTime date = payment.BillDate;
                int? days = payment.CreditDays;
                // The due date is computed by AddDays from BillDate and the payment number; a
                // missing number falls back to GetInt(0) through ??.
                payment.DueDate = new DateTime?(date.AddDays(days ?? EmbeddedResources.GetInt(0)));
            }

            internal bool HasPaymentDateValue(Invoice_BillWise_payment payment)
            {
                DateTime? date = payment.DueDate;
                // Compares HasValue as 1 or 0 against GetInt(0), so the result is true only when it is
                // false and the returned int is zero.
                return (date.HasValue ? 1 : 0) == EmbeddedResources.GetInt(0);
            }

            internal bool IsPaymentSettled(Invoice_BillWise_payment payment)
            {
                return payment.Tran_Type == StringTable.Get(27893);
            }

            /// <summary>
            /// Performs the same steps as ApplyPaymentAmounts on the same fields.
            /// </summary>
            internal void ApplyPaymentBalances(Invoice_BillWise_payment payment)
            {
                decimal? amount = payment.DrAmt;
                payment.DrAmt = new decimal?(Math.Abs(amount ?? decimal.Zero));
                amount = payment.Cramt;
                payment.Cramt = new decimal?(Math.Abs(amount ?? decimal.Zero));
            }

            internal bool IsPaymentComplete(Invoice_BillWise_payment payment)
            {
                if (!(payment.Tran_Type == StringTable.Get(27891)))
                {
                    return EmbeddedResources.GetInt(0) != 0;
                }
                int expected = EmbeddedResources.GetInt(0);
                int? number = payment.CreditDays;
                // Same number rule as IsPaymentValid, applied only to payments whose Tran_Type
                // matches a different string.
                return number.GetValueOrDefault() == expected & number.HasValue;
            }

            internal void SetNormalizedPaymentDate(Invoice_BillWise_payment payment)
            {
                DateTime date = payment.BillDate;
                // The date is cut to its Date before the number is applied, which is the only
                // difference from SetPaymentDate.
                date = date.Date;
                int? days = payment.CreditDays;
                payment.DueDate = new DateTime?(date.AddDays(days ?? EmbeddedResources.GetInt(0)));
            }
        }

        private sealed class SalesLookupState
        {
            public List<Sales_Ledger> SalesLedgers;
            public string[] AllowedCodes;
            public string[] ExcludedCodes;
            public Items Item;
            public Func<Items_StockReports, bool> ItemPredicate;

            internal List<Sales_Ledger> CloneSalesLedgers()
            {
                // Returns a deep copy, so changes to the result do not alter SalesLedgers.
                return Common.Utilities.Extensions.DeepClone<List<Sales_Ledger>>(SalesLedgers);
            }

            internal bool MatchesStockCode(Items_StockReports stock)
            {
                // A stock code passes when it is in AllowedCodes; otherwise it passes only if it
                // is in ExcludedCodes, so a code in either list matches.
                if (!AllowedCodes.Contains(stock.CategoryName))
                {
                    return ExcludedCodes.Contains(stock.CategoryName);
                }
                return EmbeddedResources.GetInt(1) != 0;
            }
        }

        private sealed class BatchAllocation
        {
            public Items_StockReports CurrentStock;
            public Sales_Ledger CurrentLedger;
            public SalesLookupState Filter;

            internal bool MatchesAllowedStock(Items_StockReports stock)
            {
                // A stock row matches only when its code is allowed and both its BatchNo and its
                // ItemId equal those of CurrentStock.
                if (Filter.AllowedCodes.Contains(stock.CategoryName)
                    && stock.BatchNo == CurrentStock.BatchNo)
                {
                    return stock.ItemId == CurrentStock.ItemId;
                }
                return EmbeddedResources.GetInt(0) != 0;
            }

            internal bool MatchesExcludedStock(Items_StockReports stock)
            {
                if (Filter.ExcludedCodes.Contains(stock.CategoryName)
                    && stock.BatchNo == CurrentStock.BatchNo)
                {
                    return stock.ItemId == CurrentStock.ItemId;
                }
                return EmbeddedResources.GetInt(0) != 0;
            }

            /// <summary>
            /// A ledger line matches CurrentStock only when IsPosted holds, its item id equals
            /// Filter.Item's, and its BatchNo and Unit_Id equal the BatchNo and ItemId of
            /// CurrentStock; any failed check returns false before quantities are read.
            /// </summary>
            internal bool MatchesLedgerEntry(Sales_Ledger ledger)
            {
                if (!ledger.IsPosted
                    || ledger.Item_Id.GetValueOrDefault() != Filter.Item.Item_Id
                    || !(ledger.BatchNo == CurrentStock.BatchNo)
                    || ledger.Unit_Id != CurrentStock.ItemId)
                {
                    return EmbeddedResources.GetInt(0) != 0;
                }
                // Both quantities are nullable, so the comparison of their GetValueOrDefault() results is
                // combined with equal HasValue results; two nulls or two values must agree on both
                // parts.
                decimal? ledgerQuantity = ledger.Balance_Qty;
                decimal? stockQuantity = CurrentStock.quantity;
                // A non-short-circuit & is used, so both sides are always evaluated.
                return ledgerQuantity.GetValueOrDefault() == stockQuantity.GetValueOrDefault()
                    & ledgerQuantity.HasValue == stockQuantity.HasValue;
            }

            /// <summary>
            /// Both unit methods compare the unit's Unit_Id with the Unit_Id of CurrentLedger, so
            /// CurrentLedger must be set first.
            /// </summary>
            internal bool MatchesUnitType(Unit_type unit)
            {
                return unit.Unit_Id == CurrentLedger.Unit_Id;
            }

            internal bool IsSameUnitType(Unit_type unit)
            {
                return unit.Unit_Id == CurrentLedger.Unit_Id;
            }
        }

        private sealed partial class BatchInvoiceQuery
        {
            public Items Item;
        }
    }
}
