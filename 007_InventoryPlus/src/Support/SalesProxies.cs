// Readers and writers of the sales invoice (header, lines, payments, customer, coupons) and the SQL text pieces
// that SalesViewModel builds its statements and totals from: each one call, each reading or doing the one thing it names.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using Business.Data;

internal static class NullableAmountReader
{
    public static decimal? Read(Sales_Ledger l) => l.Amount;
}

internal static class LedgerLong2
{
    public static long? Read(Sales_Ledger l) => l.Broker_id;
}

internal static class HeadActiveReader
{
    public static bool? Read(Heads head) => head.IsActive;
}

internal static class Holder137
{
    public static Customer_Master Build(Customer_Master customer, Heads head) { customer.CustomerName = head.Name; customer.CustomerMobile = head.Mobile; customer.Address = head.Address; customer.email = head.Email; customer.head_id = head.ID; return customer; }
}

internal static class IdListConverter
{
    public static IEnumerable<long> Convert(List<long> ids) => ids;
}

internal static class ItemCodeFormatter
{
    public static string Format(DateTime? date) => date.HasValue ? "'" + date.Value.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture) + "'" : "NULL";
    public static string ToSqlValue(string value) => "'" + (value ?? "").Replace("'", "''") + "'";
}

internal static class NullableDecimalFormatter
{
    public static string Format(decimal? value) => value.HasValue ? value.Value.ToString(CultureInfo.InvariantCulture) : "NULL";
}

internal static class StringBuilderAppender
{
    public static void Write(StringBuilder builder, string text) { builder.AppendLine(text); }
}

internal static partial class BranchCodeReader
{
    public static int Read(string value) => int.TryParse(value, out int code) ? code : 0;
}

internal static class DecimalAdder
{
    public static decimal Apply(decimal quantity, decimal factor) => factor == 0 ? quantity : quantity / factor;
}

internal static class DecimalRemainder
{
    public static decimal Apply(decimal quantity, decimal factor) => factor == 0 ? 0 : quantity % factor;
}

internal static class DateNormalizer
{
    public static DateTime Normalize(ref DateTime date) => date.Date;
}

internal static class DateSecondsAdder
{
    public static DateTime Add(ref DateTime date, int seconds) => date.AddSeconds(seconds);
}

internal static partial class StaticHolder464
{
    public static byte[] ToArray(Stream stream) { using (var copy = new MemoryStream()) { stream.Position = 0; stream.CopyTo(copy); return copy.ToArray(); } }
}

internal static class LedgerValueReader
{
    public static long GetValue(ref long? value) => value.GetValueOrDefault();
}

