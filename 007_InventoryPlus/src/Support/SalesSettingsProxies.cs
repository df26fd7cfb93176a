// Settings, constants and small services SalesViewModel calls under the names of its several origins (one call each).
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Globalization;
using System.Linq;
using System.Threading.Tasks;
using System.Windows;
using Business.Data;
using DevExpress.XtraReports.UI;
using DevExpress.XtraPrinting;
using InventoryPlus.Library;
using InventoryPlus.Service;
using InventoryPlus.Views;
using InventoryPlus.GeneralSettings;

internal static class ACC_ID
{
    public static long CHEQUE => 2L;
    public static Heads VALUE => ServiceFactory.Accounting.GetHeadById(Utility.Instance.CashHeadId) ?? new Heads();
}

internal static partial class AppSettings
{
    public static long SelectedOrganizationId => SessionState.Current.CompanyId;
}

internal static class BranchComparer
{
    public static bool Contains(string text, string part) => (text ?? "").Contains(part ?? "");
}

internal static class CacheService
{
    public static SessionUser CurrentUser => SessionUser.Current;
}

internal static class Calculations
{
    public static decimal RoundOffManualRateAmount(decimal rate) => Math.Round(rate, SessionState.Current.Company.Decimal_Places, MidpointRounding.AwayFromZero);
}

internal static class CompanyLedger1
{
    public static long Read(CompanySettings company) => Utility.Instance.CashHeadId;
}

internal static class CompanyLedger2
{
    public static long Read(CompanySettings company) => Utility.Instance.CreditSalesBillId;
}

internal static class ConfigurationFunc
{
    public static bool GetAlternativeCurrencyStatus(string connection) => !string.IsNullOrEmpty(Utility.Instance.DefaultSettings?.AlternativeCurrency);
}

internal static class ConstKeys
{
    public static string Cash => "Cash";
    public static string Cashinvno => "CASHINVNO";
    public static string ChequeString => "Cheque";
    public static string Stamps => "Stamps";
}

internal static class CurrentAppSettings
{
    public static Heads GetCompanyHead() => ServiceFactory.Accounting.GetHeadById(Utility.Instance.CashHeadId);
}

internal static partial class Database
{
    public static string InvPlusConnectionString => InvPlusDbHelper.Instance.ConnectionString;
}

internal static class DefaultService
{
    public static string PayNow() => "PayNow";
}

internal static class DeletedType
{
    public static string No => "N";
    public static string Yes => "Y";
}

internal static class DiscountOn
{
    public static decimal? AllItems => 0m;
    public static decimal? Items => 1m;
    public static decimal? Category => 2m;
    public static decimal? MinimumPurchase => 3m;
}

internal static class DiscountType
{
    public static int Percentage => 1;
    public static int Amount => 2;
}

internal static class EntryType
{
    public static EntryCode Debit => new EntryCode("D", 1);
    public static EntryCode Credit => new EntryCode("C", 2);
}

/// <summary>A ledger entry side: the code stored in Sales_Ledger.EntryType ("D"/"C") and its number (SalesViewModel.PaymentButtonsAndEstimate.cs:153
/// stores (long)EntryType.Debit in Come_from_area).</summary>
internal readonly struct EntryCode
{
    private readonly string text;
    private readonly long number;
    public EntryCode(string text, long number) { this.text = text; this.number = number; }
    public static implicit operator string(EntryCode code) => code.text;
    public static explicit operator long(EntryCode code) => code.number;
    public override string ToString() => text;
}

internal static class ErrorParser
{
    public static string ParseError(Exception exception) => exception?.GetBaseException().Message ?? "";
}

internal static class FormatManagerFunc
{
    public static string GetCurrencyCodes(string connection) => Utility.Currency ?? "";
    public static string GetAlternativeCurrencyCode(string connection) => Utility.Instance.DefaultSettings?.AlternativeCurrency ?? "";
    public static string GetCurrencySymbol(string connection) => Utility.Currency ?? "";
    public static string GetCurrencySymbolFormat(int decimals) => "N" + decimals;
}

internal static class DefaultFunc
{
    public static CurrencyDefaults GetdefaultValues(string connection) => new CurrencyDefaults { amount_after_decimal = SessionState.Current.Company.Decimal_Places };
}

internal static class Functions
{
    public static decimal? GetCashorCredCustString(bool cash) => cash ? 1m : 0m;
    public static string GetLocationAddress() => Utility.Instance.CompanyInfo?.Address ?? "";
    public static string GetLocationName() => Utility.Instance.CompanyInfo?.CompanyName ?? "";
    public static string GetLocationLogoPath() => Utility.Instance.CompanyInfo?.LogoPath ?? "";
    public static string GetLocationStampPath() => Utility.Instance.CompanyInfo?.StampPath ?? "";
    public static string SetLogoPath(string key, string path) => string.IsNullOrEmpty(path) ? "" : System.IO.Path.GetFullPath(path);
}

internal static partial class Globals
{
    public static string CacheLanguage { get; set; } = CultureInfo.CurrentUICulture.Name;
}

internal static class EstimationStatus
{
    public static int Still => 0;
}

internal static class ExceptionMessages
{
    public static string ExcelColumnDoesNotExists => ResourceText.Get("ExceptionMessages.ExcelColumnDoesNotExists");
    public static string ExcelColumnExpenceDoesNotExists => ResourceText.Get("ExceptionMessages.ExcelColumnExpenceDoesNotExists");
    public static string ExceptionOccurred => ResourceText.Get("ExceptionMessages.ExceptionOccurred");
    public static string ItemDoesNotExists => ResourceText.Get("ExceptionMessages.ItemDoesNotExists");
}

internal static class FilterOperator
{
    public static string Equal => "=";
    public static string In => "IN";
}

internal static class InvoiceQRCode
{
    public static string Generate(string sellerName, string taxNumber, DateTime? date, string total, string tax) => string.Join("|", sellerName, taxNumber, date?.ToString("s", CultureInfo.InvariantCulture), total, tax);
}

internal static partial class Item_Type
{
    public static int Product => 0;
    public static int Service => 1;
    public static int Spare => 2;
    public static int FixedAsset => 3;
}

internal static class ItemHelper
{
    public static decimal? FindMRP(Items item) => item?.MRP;
    public static long? GetItemIdForProductKey(long productKey) => ServiceFactory.Inventory.GetItemById(productKey)?.Item_Id;
    public static List<Item_rates> GetItemRates(long? itemId) => ServiceFactory.Inventory.GetItemById(itemId.GetValueOrDefault())?.Item_Rates ?? new List<Item_rates>();
}

internal static class MessageTokens
{
    public static string InvoiceLoadMessage => "InvoiceLoaded";
    public static string ReCalculateCreditAmount => "ReCalculateCreditAmount";
}

internal static class PAYMENT_TYPE
{
    public static string CASH => "CASH";
    public static string CREDIT => "CREDIT";
}

internal static class PreviewBinder
{
    public static void zju(DevExpress.Xpf.Printing.DocumentPreviewControl preview, XtraReport report) { preview.DocumentSource = report; report.CreateDocument(); }
}

internal static class PreviewShower
{
    public static void zjy(DxPreview preview, bool activate) { if (activate) preview.Activate(); }
    public static void Apply(Window window, bool modal) { if (modal) window.ShowDialog(); else window.Show(); }
}

internal static class ScreenName
{
    public static int mainLayout => 1;
    public static int salesGridLayout => 2;
    public static int SalesScreenControls => 3;
}

internal static class SERVICE_TYPE
{
    public static char SERVICE => 'S';
}

internal static class ServiceSchedule_Status
{
    public static int Scheduled => 1;
}

internal static class SettingsProperties
{
    public static bool IsFrench(string language) => (language ?? "").StartsWith("fr", StringComparison.OrdinalIgnoreCase);
    public static object getCustomControlSettings() => new System.Dynamic.ExpandoObject();
}

internal static class StringResources
{
    public static string BEGIN => "{0} begins";
    public static string PaymentIdCash => "1";
    public static string PaymentIdWallet => "5";
}

internal static class UnitTypeFunc
{
    public static List<Unit_type> GetActiveUnitTypes(string connection) => ServiceFactory.Inventory.GetUnitType().Where(u => !u.IsDeleted).ToList();
}

internal static class VCH_TYPE
{
    public static long PURCHASE_INVOICE => 2L;
}

internal static class VOUCHER_TYPE
{
    public static string SALES_INVOICE => "SI";
}

internal static class XMLExtraction
{
    public static string Sales_TabName(string language, string key) => key.Replace("_Label", "").Replace("_", " ");
}

internal static class StaticHolder356
{
    public static void LoadLayout(XtraReport report, System.IO.Stream layout) { layout.Position = 0; report.LoadLayout(layout); }
}

internal static class SingletonHolder84
{
    public static bool Check(CompanySettings company) => PropertySettings.Instance.EnableKFCCess;
}

internal static class EnvironmentData
{
    public static SessionUser Instance => SessionUser.Current;
}

internal static class UserApplicationContext
{
    public static SessionUser Instance => SessionUser.Current;
}

internal static class User
{
    public static SessionUser Current => SessionUser.Current;
}

internal static class POSSetting
{
    public static PosSettings Instance => PosSettings.Current;
}

internal static class FieldRetriver
{
    public static Task<Sales_header> DefaultSalesHeaderProperty() => Task.FromResult(new Sales_header { Sales_Date = DateTime.Now, SalesType = "Sales", LocationId = SessionState.Current.LocationId });
    public static Task<ObservableCollection<Sales_Ledger>> GenerateInvoiceNumber() => Task.FromResult(new ObservableCollection<Sales_Ledger>());
}

