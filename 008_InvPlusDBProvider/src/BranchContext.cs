using System;
using System.Collections.Generic;
using System.Linq;
using Business.Data;

namespace InvPlusDBProvider
{
    /// <summary>
    /// The branch, company and financial year the program works in; the program fills it when it
    /// opens a company, and the SQL helpers read it.
    /// </summary>
    public class BranchContext
    {
        public static BranchContext Current { get; set; } = new BranchContext();

        public static BranchContext Instance => Current;

        public long BranchId { get; set; }
        public long Branch_Id { get => BranchId; set => BranchId = value; }
        public long Store_Id { get; set; }
        public CompanyInfo Company { get; set; } = new CompanyInfo();
        public BranchSettings Settings { get; set; } = new BranchSettings();
        public FinancialYearInfo FinancialYear { get; set; } = new FinancialYearInfo();
        public DateTime WorkingDate { get; set; } = DateTime.Today;
        public List<long> Branches { get; set; } = new List<long>();
        public string[] SpecialHeadIds { get; set; } = new string[0];
        public List<Item_groups> Item_groups { get; set; } = new List<Item_groups>();
        public List<Item_groups> ItemGroups => Item_groups;
        public List<Unit_type> Unit_types { get; set; } = new List<Unit_type>();
        public long LossAndProfitHeadId { get; set; }
        public long SalesLedgersHeadId { get; set; }
        public long SalesHeadId { get; set; }
        public long PurchaseLedgersHeadId { get; set; }
        public long PurchaseHeadId { get; set; }
        public long TaxLedgersHeadId { get; set; }
    }

    public class CompanyInfo
    {
        public long CompanyId { get; set; }
        public DateTime FiscalYearStart { get; set; }
        public string fiscal_year { get; set; }
        public int DecimalPlaces { get; set; } = 2;

        /// <summary>Language code of the open company's GST report texts (007 GeneralLedgerViewModel passes it to the GST queries).</summary>
        public static string LangCode { get; set; }
    }

    public class BranchSettings
    {
        public bool IsEnabled { get; set; }
        public bool IsActive { get; set; }
    }

    public class FinancialYearInfo
    {
        public long YearId { get; set; }
        public DateTime StartDate { get; set; }
        public DateTime EndDate { get; set; }
    }

    /// <summary>The company row of the database being migrated.</summary>
    public class CompanyContext
    {
        public static CompanyContext Current { get; } = new CompanyContext();

        public company Company { get; set; }
    }

    /// <summary>Ways a stock value is costed.</summary>
    internal enum RateType
    {
        Sales,
        SalesLIFO,
        Purchase,
        PurchaseStockInHand
    }

    /// <summary>Kinds of store a stock row lies in: a normal store, or a settlement store.</summary>
    internal enum StoreTypes
    {
        مخزن_عادي = 0,
        مخزن_تسوية = 1
    }

    internal class CommonFunc
    {
        internal static readonly CommonFunc Instance = new CommonFunc();

        /// <summary>The item's balance value in the given unit, by that unit's conversion.</summary>
        internal decimal todecimal(Items item, long unitId)
        {
            var unit = (item.Item_UoM ?? new List<Item_uom>()).FirstOrDefault(u => u.uom_id == unitId);
            decimal conversion = unit != null && unit.uom_conv > 0 ? unit.uom_conv : 1m;
            return (item.Balance_Value ?? 0m) * conversion;
        }
    }
}
