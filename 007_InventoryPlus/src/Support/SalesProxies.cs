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

/// <summary>The invoice's number.</summary>
internal static class InvoiceIdConverter
{
    public static long GetId(Sales_header h) => h.Sales_no;
}

internal static class InvoiceIdProvider
{
    public static long? GetId(Sales_header h) => h.CustomerID;
}

internal static class InvoiceTextReader
{
    public static string GetText(Sales_header h) => h.SalesType;
}

internal static class HeaderNumbers
{
    public static DateTime GetDate(Sales_header h) => h.Sales_Date;
}

internal static class HeaderDateWriter
{
    public static void Write(Sales_header h, DateTime date) { h.Sales_Date = date; }
}

internal static class HeaderKeyReader
{
    public static long GetKey(Sales_header h) => h.Sales_Header_PKey;
    public static long GetHeadId(Sales_header h) => h.Head_id;
}

internal static class HeaderLong1
{
    public static long Read(Sales_header h) => h.LocationId;
}

internal static class HeaderDecimal1
{
    public static decimal? Read(Sales_header h) => h.Discount_amount;
}

internal static class HeaderDecimal2
{
    public static decimal? Read(Sales_header h) => h.Round_off;
}

internal static class HeaderDecimal3
{
    public static decimal? Read(Sales_header h) => h.Advance_amount;
}

internal static class HeaderDecimal4
{
    public static decimal? Read(Sales_header h) => h.Returns_amount;
}

internal static class HeaderDecimal5
{
    public static decimal? Read(Sales_header h) => h.KFCCessAmount;
}

internal static class HeaderDecimal6
{
    public static decimal? Read(Sales_header h) => h.BrokerageAmount;
}

internal static class HeaderDecimal7
{
    public static decimal? Read(Sales_header h) => h.NetAmount;
}

internal static class HeaderDecimal8
{
    public static decimal? Read(Sales_header h) => h.BrokeragePercentage;
}

internal static class HeaderDecimal9
{
    public static decimal? Read(Sales_header h) => h.AdditionalChargesAmt;
}

internal static class HeaderDecimal10
{
    public static decimal? Read(Sales_header h) => h.CGSTTaxAmt;
}

internal static class HeaderDecimal11
{
    public static decimal? Read(Sales_header h) => h.SGSTTaxAmt;
}

internal static class HeaderDecimalWriter
{
    public static void Write(Sales_header h, decimal value) { h.Returns_amount = value; }
}

internal static class HeaderCount1
{
    public static int? Read(Sales_header h) => h.Extra_charge;
}

internal static class HeaderCount2
{
    public static long? Read(Sales_header h) => h.Account_Id;
}

internal static class HeaderCustomField1
{
    public static string Read(Sales_header h) => h.CustomField1;
}

internal static class HeaderCustomField2
{
    public static string Read(Sales_header h) => h.CustomField2;
}

internal static class HeaderCustomField3
{
    public static string Read(Sales_header h) => h.CustomField3;
}

internal static class HeaderCustomField4
{
    public static string Read(Sales_header h) => h.CustomField4;
}

internal static class HeaderCustomField5
{
    public static string Read(Sales_header h) => h.CustomField5;
}

internal static class HeaderCustomField6
{
    public static string Read(Sales_header h) => h.CustomField6;
}

internal static class HeaderCustomField7
{
    public static string Read(Sales_header h) => h.CustomField7;
}

internal static class HeaderCustomField8
{
    public static string Read(Sales_header h) => h.CustomField8;
}

internal static class HeaderCustomField9
{
    public static string Read(Sales_header h) => h.CustomField9;
}

internal static class HeaderCustomField10
{
    public static string Read(Sales_header h) => h.CustomField10;
}

internal static class HeaderDate1
{
    public static DateTime? Read(Sales_header h) => h.DueDate;
}

internal static class HeaderDate2
{
    public static DateTime? Read(Sales_header h) => h.PostedDate;
}

internal static class HeaderText1
{
    public static string Read(Sales_header h) => h.Narration;
}

internal static class HeaderText2
{
    public static string Read(Sales_header h) => h.note;
}

internal static class HeaderText3
{
    public static string Read(Sales_header h) => h.DispatchThrough;
}

internal static class HeaderText4
{
    public static string Read(Sales_header h) => h.RefWO;
}

internal static class HeaderText5
{
    public static string Read(Sales_header h) => h.place_of_supply;
}

internal static class InvoiceNumberReader
{
    public static long? GetValue(Sales_header h) => h.transaction_performed_by;
}

internal static class InvoiceSecondaryReader
{
    public static long? GetValue(Sales_header h) => h.BrokerageID;
    public static string Read(Sales_header h) => h.BrokerageID?.ToString();
}

internal static class DiscountCouponResolver
{
    public static string GetCode(Sales_header h) => h.Coupon_Code;
}

internal static class LedgerAmountReaderOne
{
    public static decimal? Read(Sales_Ledger l) => l.CGST_SalesTaxAmount;
}

internal static class LedgerAmountReaderTwo
{
    public static decimal? Read(Sales_Ledger l) => l.SGST_SalesTaxAmount;
}

internal static class LedgerAmountReaderThree
{
    public static decimal? Read(Sales_Ledger l) => l.IGST_SalesTaxAmount;
}

internal static class NullableAmountReader
{
    public static decimal? Read(Sales_Ledger l) => l.Amount;
}

internal static class AmountFromLedgerReader
{
    public static decimal? Read(Sales_Ledger l) => l.NetAmount;
}

internal static class LedgerCustomField1
{
    public static string Read(Sales_Ledger l) => l.CustomField1;
}

internal static class LedgerCustomField2
{
    public static string Read(Sales_Ledger l) => l.CustomField2;
}

internal static class LedgerCustomField3
{
    public static string Read(Sales_Ledger l) => l.CustomField3;
}

internal static class LedgerCustomField4
{
    public static string Read(Sales_Ledger l) => l.CustomField4;
}

internal static class LedgerCustomField5
{
    public static string Read(Sales_Ledger l) => l.CustomField5;
}

internal static class LedgerDate1
{
    public static DateTime? Read(Sales_Ledger l) => l.Due_Date;
}

internal static class LedgerDateReader
{
    public static DateTime? Read(Sales_Ledger l) => l.Date;
}

internal static class LedgerDecimal1
{
    public static decimal? Read(Sales_Ledger l) => l.SellingPrice;
}

internal static class LedgerDecimal2
{
    public static decimal? Read(Sales_Ledger l) => l.PurchaseRate;
}

internal static class LedgerDecimal3
{
    public static decimal? Read(Sales_Ledger l) => l.Discount_Amount;
}

internal static class LedgerDecimal4
{
    public static decimal? Read(Sales_Ledger l) => l.DiscountPercentage;
}

internal static class LedgerDecimal5
{
    public static decimal? Read(Sales_Ledger l) => l.Central_Tax_amount;
}

internal static class LedgerDecimal6
{
    public static decimal? Read(Sales_Ledger l) => l.State_Tax_amount;
}

internal static class LedgerDecimal7
{
    public static decimal? Read(Sales_Ledger l) => l.Cess_percentage;
}

internal static class LedgerDecimal8
{
    public static decimal? Read(Sales_Ledger l) => l.CostRate;
}

internal static class LedgerDescriptionReader
{
    public static string Read(Sales_Ledger l) => l.Description;
}

internal static class LedgerFlag1
{
    public static bool Read(Sales_Ledger l) => l.IsFreeQty;
}

internal static class LedgerFlag2
{
    public static bool Read(Sales_Ledger l) => l.IsIndent;
}

internal static class LedgerFlag3
{
    public static bool Read(Sales_Ledger l) => l.IsPosted;
}

internal static class LedgerFlag4
{
    public static bool Read(Sales_Ledger l) => l.IsQtyChanged;
}

internal static class LedgerItemIdProvider
{
    public static long GetId(Sales_Ledger l) => l.ItemID;
    public static long GetItemId(Sales_Ledger l) => l.ItemID;
}

internal static partial class LedgerLocationReader
{
    public static long Read(Sales_Ledger l) => l.LocationId;
}

internal static class LedgerLong1
{
    public static long? Read(Sales_Ledger l) => l.Uom_id;
}

internal static class LedgerLong2
{
    public static long? Read(Sales_Ledger l) => l.Broker_id;
}

internal static class LedgerLong3
{
    public static long Read(Sales_Ledger l) => l.Batch_Number;
}

internal static class LedgerSalesIdReader
{
    public static long Read(Sales_Ledger l) => l.SalesHeaderID;
}

internal static class LedgerText1
{
    public static string Read(Sales_Ledger l) => l.Narration;
}

internal static class LedgerText2
{
    public static string Read(Sales_Ledger l) => l.Remarks;
}

internal static class LedgerText3
{
    public static string Read(Sales_Ledger l) => l.Special;
}

internal static class LedgerText4
{
    public static string Read(Sales_Ledger l) => l.Order_Code;
}

internal static class LedgerText6
{
    public static string Read(Sales_Ledger l) => l.SerialNo;
}

internal static class LedgerCountProvider
{
    public static int Count(List<Sales_Ledger> lines) => lines?.Count ?? 0;
}

internal static partial class ItemNameFormatter
{
    public static string Format(Items item) => item?.ItemName ?? "";
}

internal static partial class ItemPartReader
{
    public static long Read(Items item) => (long)(item?.UomId ?? 0);
    public static long GetUomId(Items item) => (long)(item?.UomId ?? 0);
}

internal static class UomIdSelector
{
    public static long GetUomId(Item_uom uom) => uom?.UomId ?? 0;
}

internal static class UomFactorReader
{
    public static decimal Read(Item_uom uom) => uom?.factor ?? 1m;
}

internal static class UnitTypeHelper
{
    public static long GetUnitTypeKey(Unit_type unitType) => unitType.UnitTypeID;
}

internal static class PaymentModeWriter
{
    public static void Write(Sales_payment p, long modeId) { p.PaymentModeID = modeId; }
}

internal static class PaymentModeIdReader
{
    public static long Read(Payment_mode mode) => mode.Payment_mode_id;
    public static long GetModeId(Payment_mode mode) => mode.Payment_mode_id;
}

internal static class NullableSalesPaymentAmount
{
    public static decimal? Read(Sales_payment p) => p.Amount;
}

internal static class PaymentExtraAmount
{
    public static decimal? Read(Sales_payment p) => p.ChangeTheBalance;
}

internal static class PaymentLedgerReader
{
    public static long Read(Sales_payment p) => p.Pay_Mode_Id;
    public static long GetLedgerId(Sales_payment p) => p.Pay_Mode_Id;
}

internal static class PaymentText1
{
    public static string Read(Sales_payment p) => p.Payment_Type;
}

internal static class PaymentText2
{
    public static string Read(Sales_payment p) => Convert.ToString(p.Cash_Recd);
}

internal static class SalesPaymentCounter
{
    public static int Count(List<Sales_payment> payments) => payments?.Count ?? 0;
}

internal static class HeadActiveReader
{
    public static bool? Read(Heads head) => head.IsActive;
}

internal static class HeadFlagReader
{
    public static bool Check(Heads head) => head.IsCreditCustomer;
}

internal static class CustomerKeyReader
{
    public static long GetKey(Heads head) => head.CustomerKey;
}

internal static class CustomerBalanceResolver
{
    public static decimal Read(Heads head) => ((decimal?)head.Loyalty_Balance).GetValueOrDefault();
}

internal static class Holder137
{
    public static Customer_Master Build(Customer_Master customer, Heads head) { customer.CustomerName = head.Name; customer.CustomerMobile = head.Mobile; customer.Address = head.Address; customer.email = head.Email; customer.head_id = head.ID; return customer; }
}

internal static class CustomerLoyaltyWriter
{
    public static void SetLoyaltyBalance(Customer_Master customer, decimal balance) { customer.MarketProfendAmt = balance; }
}

internal static class IdListConverter
{
    public static IEnumerable<long> Convert(List<long> ids) => ids;
}

internal static partial class WorkOrderDateProvider
{
    public static DateTime Read(WorkOrder_header workOrder) => ((DateTime?)workOrder.Date).GetValueOrDefault();
}

internal static class DbTokenReader
{
    public static string Read(InvPlusDbHelper db) => db.TablePrefix;
}

internal static class DbTokenReader2
{
    public static string Read(InvPlusDbHelper db) => db.MasterTablePrefix;
}

internal static class ConnectionStringLookup
{
    public static string Read(InvPlusDbHelper db) => db.ConnectionString;
}

internal static class DateStringFormatter2
{
    public static string Format(DateTime date) => date.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture);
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

internal static class StringEqualityChecker
{
    public static bool AreEqual(string a, string b) => string.Equals(a, b);
}

internal static class SalesTypeComparer
{
    public static bool AreEqual(string a, string b) => string.Equals(a, b);
}

internal static class StringEmptyChecker
{
    public static bool IsEmpty(string value) => string.IsNullOrEmpty(value);
}

internal static partial class BranchKeyExtractor
{
    public static string Extract(string value) => (value ?? "").Trim();
}

internal static partial class BranchCodeReader
{
    public static int Read(string value) => int.TryParse(value, out int code) ? code : 0;
}

internal static class DecimalComparer
{
    public static bool Check(decimal a, decimal b) => a == b;
}

internal static class DecimalAdder
{
    public static decimal Apply(decimal quantity, decimal factor) => factor == 0 ? quantity : quantity / factor;
}

internal static class DecimalRemainder
{
    public static decimal Apply(decimal quantity, decimal factor) => factor == 0 ? 0 : quantity % factor;
}

internal static partial class DecimalRounder
{
    public static decimal Round(decimal value, int decimals) => Math.Round(value, decimals, MidpointRounding.AwayFromZero);
}

internal static partial class DecimalTruncator
{
    public static decimal Truncate(decimal value) => Math.Truncate(value);
}

internal static class DecimalSubtractor
{
    public static decimal Subtract(decimal a, decimal b) => a - b;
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

