// Methods of the InventoryPlus entities, written from their callers in 007 (the properties are in
// the class files beside this one).
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Reflection;

namespace Business.Data
{
    /// <summary>Copies the properties two entity classes share by name and type.</summary>
    internal static class PropertyCopier
    {
        internal static TTarget CopyInto<TTarget>(object source, TTarget target)
        {
            if (source == null || target == null) return target;
            var sourceProps = source.GetType().GetProperties(BindingFlags.Public | BindingFlags.Instance).Where(p => p.CanRead && p.GetIndexParameters().Length == 0);
            foreach (var sp in sourceProps)
            {
                var tp = target.GetType().GetProperty(sp.Name, BindingFlags.Public | BindingFlags.Instance);
                if (tp == null || !tp.CanWrite || tp.GetIndexParameters().Length > 0) continue;
                if (!tp.PropertyType.IsAssignableFrom(sp.PropertyType)) continue;
                tp.SetValue(target, sp.GetValue(source));
            }
            return target;
        }
    }

    public partial class Constants
    {
        /// <summary>The company a single-company database carries.</summary>
        public static long DefaultCompanyId() => 1L;

        /// <summary>The [Description] of an enumeration value, else its name.</summary>
        public static string GetDescription(Enum value)
        {
            var field = value.GetType().GetField(value.ToString());
            var attr = field?.GetCustomAttributes(typeof(DescriptionAttribute), false).OfType<DescriptionAttribute>().FirstOrDefault();
            return attr?.Description ?? value.ToString();
        }

        public static partial class BusinessSettings
        {
            /// <summary>Placeholder salt, as the program's other salts.</summary>
            public static string GetSalt() => "BUSINESS_SALT_PLACEHOLDER";
        }

        public static partial class PredefinedLedger
        {
            /// <summary>Ids of the ledgers every company database is created with.</summary>
            public static long cashId(object environment) => 1L;
            public static long bankId(object environment) => 2L;
        }
    }

    public partial class Brokerage
    {
        public static Brokerage NewBroker() => new Brokerage { created_at = DateTime.Now };
    }

    public partial class ChoiceList
    {
        /// <summary>Appends an id to the comma separated IDs.</summary>
        public void Add(string id)
        {
            IDs = string.IsNullOrEmpty(IDs) ? id : IDs + "," + id;
        }
    }

    public partial class PluginCollection
    {
        /// <summary>A report plug-in offered in the main window's report drop-down, with the company settings it runs with.</summary>
        public PluginCollection(object plugin, object companySettings)
        {
            Plugin = plugin;
            CompanySettings = companySettings;
        }

        public object Plugin { get; }
        public object CompanySettings { get; }
    }

    public partial class Discount_ItemsCollection : List<Discount_Items>
    {
    }

    public partial class Custom_field_master
    {
        /// <summary>The caption shown for the field: its label, else its column name.</summary>
        public string GetFriendlyColumnName() => string.IsNullOrWhiteSpace(Field_Label) ? field_name : Field_Label;
    }

    public partial class Customer_Master
    {
        public Customer_Master FromHeads(Heads head) => PropertyCopier.CopyInto(head, this);

        public Heads ToHead() => PropertyCopier.CopyInto(this, new Heads());
    }

    public partial class Discount_Coupon
    {
        public void AssignDetails(List<Discount_Items> items)
        {
            Discount_Items = new Discount_ItemsCollection();
            if (items != null) Discount_Items.AddRange(items);
        }

        public string GetDiscountCatogary() => DealName;
    }

    public partial class Estimation_header
    {
        public void AssigneNewRecord(List<Estimation_details> details)
        {
            EstimationDetails = details ?? new List<Estimation_details>();
        }

        public void CopyFrom(object source) => PropertyCopier.CopyInto(source, this);
    }

    public partial class Heads
    {
        public Heads BindHeadInfo_Head(Customer_Master customer) => PropertyCopier.CopyInto(customer, this);

        public Heads FromCustomerMaster(Customer_Master customer) => PropertyCopier.CopyInto(customer, this);

        /// <summary>Fills the trader details of the given trader type from the head's own fields.</summary>
        public void FindTraderDetails(string tradersType)
        {
            HeadType = tradersType;
        }

        [Dapper.NotMapped] public long Head_BSID { get; set; }

        public long GetHeadBSID() => Head_BSID;

        public long GetHeadID() => id;

        public string GetName() => string.IsNullOrEmpty(Head_Name) ? Name : Head_Name;

        /// <summary>The head's name as first saved, before edits in the open screen.</summary>
        public string GetOriginalUnChanged() => PrintName ?? GetName();

        public string GetTradersTypeName() => HeadType;

        public long Ledger_Id() => ledger_id;

        /// <summary>The head's id quoted for the bill-wise balance SQL.</summary>
        public string StringFormatting() => "'" + id + "'";
    }

    public partial class Heads_groups
    {
        public string GetTrimmedName() => (Group_name ?? "").Trim();
    }

    public partial class Invoice_BillWise_payment
    {
        /// <summary>Sales (customer) bills of a head still due, through the branch's SQL helper.</summary>
        public static List<Invoice_BillWise_payment> GetAllDueBillBalance(dynamic sqlHelper, Heads head, string type, string additionalWhereClause)
        {
            return sqlHelper.getCustomerTranBalance(head, type, additionalWhereClause);
        }

        /// <summary>Purchase (vendor) bills of a head still due, through the branch's SQL helper.</summary>
        public static List<Invoice_BillWise_payment> getAllDueBillBalance(dynamic sqlHelper, Heads head, string type, string additionalWhereClause)
        {
            return sqlHelper.getVendorTranBalance(head, type, additionalWhereClause);
        }
    }

    public partial class Item_Bundle
    {
        public static Item_Bundle Create() => new Item_Bundle { Bundle_Details = new List<Item_Bundle_Details>() };

        public void Assign(List<Item_Bundle_Details> details)
        {
            Bundle_Details = details ?? new List<Item_Bundle_Details>();
        }
    }

    public partial class Item_Bundle_Details
    {
        public static Item_Bundle_Details Create() => new Item_Bundle_Details();
    }

    public partial class Items
    {
        [Dapper.NotMapped] public List<Purchase_invoice> Batches { get; set; } = new List<Purchase_invoice>();

        public void AssignBatches(List<Purchase_invoice> batches) => Batches = batches ?? new List<Purchase_invoice>();

        public void AssignRates(List<Item_rates> rates) => Item_Rates = rates ?? new List<Item_rates>();

        public void AssignUOM(List<Item_uom> units) => Item_UoM = units ?? new List<Item_uom>();

        public long Commpany_ID() => long.TryParse(Company, out var id) ? id : Constants.DefaultCompanyId();

        /// <summary>The transaction type the item's inventory type books to.</summary>
        public string ConvertToTranstype() => ItemType == 1 ? "SERVICE" : "ITEM";

        /// <summary>The barcode of the item's sales unit: the unit's own barcode when it has one.</summary>
        public string ConvertToUnitBarcode()
        {
            var unit = (Item_UoM ?? new List<Item_uom>()).FirstOrDefault(u => u.uom_id == sales_unit && !string.IsNullOrEmpty(u.barcode));
            return unit != null ? unit.barcode : BarCode;
        }

        /// <summary>The expiry date to show, or null where the screen shows none.</summary>

        public List<Purchase_invoice> GetBatches() => Batches ?? new List<Purchase_invoice>();

        public string Gst_Policy { get; set; }

        public string GetGstPolicy() => Gst_Policy;

        public List<Item_rates> GetItemRates() => Item_Rates ?? new List<Item_rates>();

        public decimal? GetMRP() => MRP;

        public decimal? GetPurchaseRate() => Purchase_Rate;

        public decimal? GetSellingRate() => sales_rate ?? actual_rate;

        /// <summary>A copy of the item to put on a voucher line.</summary>
        public Items GetVoucher() => (Items)MemberwiseClone();

        public long StockKeepingUnit_ID() => sales_unit;
    }

    public partial class Locations
    {
        /// <summary>Names the fields that differ from the values first loaded.</summary>
        public string GetDifferences() => Original == null ? "" : string.Join(", ",
            typeof(Locations).GetProperties().Where(p => p.CanRead && p.GetIndexParameters().Length == 0 && p.Name != nameof(Original)
                && !Equals(p.GetValue(this), p.GetValue(Original))).Select(p => p.Name));

        [Dapper.NotMapped] public Locations Original { get; set; }
    }

    public partial class MasterData
    {
        public static Heads CloneCustomerObject(Customer_Master customer) => PropertyCopier.CopyInto(customer, new Heads());

        /// <summary>Sets the head's id to the account id of the transaction.</summary>
        public static void MapCustomerFromAccT(Heads head, long accountId)
        {
            if (head != null) head.id = accountId;
        }
    }

    public partial class MasterDataSet
    {
        public List<Price_Informations> GetPriceList() => Price_Informations ?? new List<Price_Informations>();

        /// <summary>The lists the master data query loaded (007 MasterDataService hands them out).</summary>
        public List<Layout_Info> GetMasterDataLayout() => Layout_Info;
        public List<Locations> GetMasterDataLocation() => Locations;
        public List<Label_Info> GetMasterDataLabel() => Label_Info;
        public List<Payment_mode> GetMasterDataPayment_Informations() => Payment_modes;
        public List<Reports_Info> GetMasterDataReports_Info() => Reports_Info;
    }

    public partial class PaperKindData
    {
        public string GetDisplayName(string unit) => Size + " " + unit;
    }

    public partial class Purchase_header
    {
        [Dapper.NotMapped] public List<Invoice_payment> InvPayments { get; set; } = new List<Invoice_payment>();

        public void AssigneInvPayments(List<Invoice_payment> payments) => InvPayments = payments ?? new List<Invoice_payment>();

        public void AssigneInvoices(List<Purchase_invoice> invoices) => purchase_invoice = invoices ?? new List<Purchase_invoice>();

        public List<Purchase_invoice> GetInvoices() => purchase_invoice ?? new List<Purchase_invoice>();
    }

    public partial class RegisterationInfo
    {
        public string ToResourceString() => RegistrationNumber + "|" + Plan;
    }

    public partial class Reports_Info
    {
        public string GetMenutype() => Convert.ToString(rpt_type);
    }

    public partial class SMS_Settings
    {
        public string Plugin_Name { get; set; }
        public string Plugin_User { get; set; }
        public string Plugin_Password { get; set; }

        public string GetHeaderName() => SMS_From;
        public void SetHeaderName(string value) => SMS_From = value;
        public string GetPluginName() => Plugin_Name;
        public void SetPluginName(string value) => Plugin_Name = value;
        public string GetPluginPassword() => Plugin_Password;
        public void SetPluginPassword(string value) => Plugin_Password = value;
        public string GetPluginUser() => Plugin_User;
        public void SetPluginUser(string value) => Plugin_User = value;
    }

    public partial class Sales_Ledger
    {
        /// <summary>Fills a new line's defaults from its invoice header.</summary>
        public void DefaultMask(Sales_header header)
        {
            if (header == null) return;
            InvNo = header.InvNo;
            InvoiceNo = header.InvoiceNo;
            Date = header.Date;
        }

        public long Party_ID() => HeadId;

        [Dapper.NotMapped] public Service_Schedule ServiceScheduleItem { get; set; }

        public void SetServiceSchedule(Service_Schedule schedule) => ServiceScheduleItem = schedule;
    }

    public partial class Sales_header
    {
        public string Discount_Category { get; set; }
        public decimal? Loyalty_Redeem_Amount { get; set; }
        public int Loyalty_Redeem_Points { get; set; }

        public string GetDiscountCatogary() => Discount_Category;

        public List<Sales_payment> GetSalesPayment() => Sales_Payment;

        public void SetLoyaltyRedeemAmount(decimal? amount) => Loyalty_Redeem_Amount = amount;

        public void SetLoyaltyRedeemPoints(int points) => Loyalty_Redeem_Points = points;
    }

    public partial class Stock_Register_Ledger
    {
        public bool IsFixedAsset() => StockType == ((long)Constants.GroupType.FIXED_ASSET).ToString();
    }

    public partial class Stock_register_header
    {
        [Dapper.NotMapped] public List<stock_adjustment_register> StockAdjustments { get; set; } = new List<stock_adjustment_register>();

        public void AssigneRegisters(List<Stock_Register_Ledger> registers) => Stock_Register_Ledger = registers ?? new List<Stock_Register_Ledger>();

        public void AssigneStockAdjustment(List<stock_adjustment_register> adjustments) => StockAdjustments = adjustments ?? new List<stock_adjustment_register>();

        public void SetStock_Register_Ledger(List<Stock_Register_Ledger> registers) => Stock_Register_Ledger = registers ?? new List<Stock_Register_Ledger>();
    }

    public partial class Unit_type
    {
        public string State_Code { get; set; }
        public decimal? Tax_Percent { get; set; }

        public string StateCode() => State_Code;

        public float TaxPertype() => (float)(Tax_Percent ?? 0m);
    }

    public partial class Users
    {
        public void AssignRoles(List<UsersRole> roles) => Roles = roles ?? new List<UsersRole>();
    }

    public partial class VRA_Print
    {
        [Dapper.NotMapped] public company_Info Company { get; set; }
        [Dapper.NotMapped] public List<General_Ledger> Voucher { get; set; } = new List<General_Ledger>();
        [Dapper.NotMapped] public cashbook VoucherHeader { get; set; }
        [Dapper.NotMapped] public string TitleText { get; set; }

        public void FillCompanyInformations(company_Info info) => Company = info;
        public void FillVoucher(List<General_Ledger> lines) => Voucher = lines ?? new List<General_Ledger>();
        public void FillVoucherType(cashbook header) => VoucherHeader = header;
        public void Title(string title) => TitleText = title;

        [Dapper.NotMapped] public string AgingHead { get; set; }
        [Dapper.NotMapped] public List<Invoice_BillWise_payment> Adjustments { get; set; } = new List<Invoice_BillWise_payment>();

        public void CreateAging(string mainHead) => AgingHead = mainHead;
        public void FillAdjustment(List<Invoice_BillWise_payment> adjustments) => Adjustments = adjustments ?? new List<Invoice_BillWise_payment>();
    }

    public partial class WorkOrder_header
    {
        [Dapper.NotMapped] public List<Stock_register> Invoices { get; set; } = new List<Stock_register>();

        public void AssigneInvoices(List<Stock_register> invoices) => Invoices = invoices ?? new List<Stock_register>();

        public List<Stock_register> GetInvoices() => Invoices ?? new List<Stock_register>();
    }

    public partial class company
    {
        /// <summary>Version of the program that last migrated the database (007 MigrateDB reads it).</summary>
        public string application_vershion { get; set; }

        /// <summary>First day of the company's financial year.</summary>
        public DateTime FinanceYearStartDate() => FiscalYearStart.Date;
    }
}

namespace Business.Data
{
    /// <summary>Helpers 007 calls on any entity.</summary>
    public static class EntityExtensions
    {
        public static bool IsNull<T>(this T entity) => entity == null;

        public static bool IsNotNull<T>(this T entity) => entity != null;

        /// <summary>Takes over the values of the properties the source shares with the entity; a number (the id a save
        /// returns) goes into the entity's key, its [Key] property, else Id.</summary>
        public static void CopyPropertiesFrom<T>(this T entity, object source)
        {
            if (!(source is long id))
            {
                PropertyCopier.CopyInto(source, entity);
                return;
            }
            var props = entity.GetType().GetProperties();
            var key = props.FirstOrDefault(p => p.IsDefined(typeof(Dapper.KeyAttribute), true)) ?? props.FirstOrDefault(p => p.Name == "Id");
            key?.SetValue(entity, Convert.ChangeType(id, key.PropertyType));
        }

        public static void CopyFrom<T>(this T entity, object source) => PropertyCopier.CopyInto(source, entity);

        /// <summary>The entity's readable properties as "Name=value" lines, for logs and audit.</summary>
        public static string ObjectToString<T>(this T entity) where T : class
        {
            if (entity == null) return "";
            return string.Join(Environment.NewLine, entity.GetType().GetProperties()
                .Where(p => p.CanRead && p.GetIndexParameters().Length == 0)
                .Select(p => p.Name + "=" + p.GetValue(entity)));
        }

        /// <summary>Empty text in place of every null string property.</summary>
        public static T FixNull<T>(this T entity) where T : class
        {
            foreach (var p in entity.GetType().GetProperties().Where(p => p.PropertyType == typeof(string) && p.CanRead && p.CanWrite && p.GetIndexParameters().Length == 0))
                if (p.GetValue(entity) == null) p.SetValue(entity, "");
            return entity;
        }
    }
}
