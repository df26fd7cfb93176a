using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using Business.Data;

namespace InvPlusDBProvider
{
    /// <summary>Maps ledger query rows onto General_Ledger by column name.</summary>
    internal static class LDMapper
    {
        /// <summary>
        /// Copies each column of the row to the property of that name. With splitAmount, a signed
        /// Amount_Lcy becomes Debit (positive) or Credit (negative).
        /// </summary>
        internal static General_Ledger MapObjectToTableData(object row, bool splitAmount = true)
        {
            var ledger = new General_Ledger();
            if (!(row is IDictionary<string, object> columns)) return ledger;
            foreach (var column in columns)
            {
                var prop = typeof(General_Ledger).GetProperty(column.Key) ?? typeof(General_Ledger).GetProperties().FirstOrDefault(p => string.Equals(p.Name, column.Key, StringComparison.OrdinalIgnoreCase));
                if (prop == null || !prop.CanWrite || column.Value == null || column.Value is DBNull) continue;
                var target = Nullable.GetUnderlyingType(prop.PropertyType) ?? prop.PropertyType;
                try { prop.SetValue(ledger, target.IsInstanceOfType(column.Value) ? column.Value : Convert.ChangeType(column.Value, target, CultureInfo.InvariantCulture)); }
                catch (FormatException) { }
                catch (InvalidCastException) { }
            }
            if (splitAmount && columns.TryGetValue("Amount_Lcy", out var amount) && amount != null && !(amount is DBNull))
            {
                decimal value = Convert.ToDecimal(amount, CultureInfo.InvariantCulture);
                ledger.Debit = value > 0 ? value : 0m;
                ledger.Credit = value < 0 ? -value : 0m;
            }
            return ledger;
        }

        internal static void MapOpeningDate(General_Ledger ledger, DateTime date)
        {
            if (ledger != null) ledger.Trans_Date = date;
        }

        internal static void MapHeadNumber(General_Ledger ledger, long headNumber)
        {
            if (ledger != null) ledger.Account_Number = headNumber;
        }
    }

    /// <summary>Voucher types whose ledger sign is booked the other way round.</summary>
    internal class ReversedVoucherTypes
    {
        internal readonly string[] TransferTypes = { "TRANSFER", "STOCK_TRANSFER", "MISC_TRANSFER" };
    }

    internal static class LDHelper
    {
        /// <summary>Every row of an account kept the other way round has debit and credit swapped.</summary>
        internal static List<General_Ledger> ReverseSignOtherMode(ReversedVoucherTypes voucherTypes, List<General_Ledger> ledgers)
        {
            foreach (var l in ledgers.Where(l => l != null)) Swap(l);
            return ledgers;
        }

        /// <summary>Only the transfer rows have debit and credit swapped.</summary>
        internal static List<General_Ledger> ReverseSignMiscInvsTransfer(ReversedVoucherTypes voucherTypes, List<General_Ledger> ledgers)
        {
            foreach (var l in ledgers.Where(l => l != null && voucherTypes.TransferTypes.Contains((l.VOUCHER_TYPE ?? "").ToUpperInvariant()))) Swap(l);
            return ledgers;
        }

        private static void Swap(General_Ledger l)
        {
            var debit = l.Debit;
            l.Debit = l.Credit;
            l.Credit = debit;
        }
    }
}
