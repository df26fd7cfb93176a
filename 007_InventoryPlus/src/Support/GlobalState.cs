using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Globalization;
using Business.Data;

/// <summary>
/// The program-wide state the code reads as GlobalProperty / GlobalProperty.Instance (also named
/// Business.Data.Common.GlobalProperty and Common.Session.GlobalProperty): company, branch, financial year,
/// culture and the cached master lists. The company is set when a company database is opened
/// (InvPlusDbHelper / Utility), the rest when the screens load them.
/// </summary>
public partial class GlobalProperty
{
    public static GlobalProperty Instance { get; set; } = new GlobalProperty();

    /// <summary>The open company (its id in the company database).</summary>
    public static long CompanyId { get; set; }

    /// <summary>The culture the dates are written in for the database and reports.</summary>
    public static string CultureName { get; set; } = CultureInfo.CurrentCulture.Name;

    /// <summary>The start of the open financial year.</summary>
    public static DateTime FinancialYearFrom { get; set; } = new DateTime(DateTime.Today.Month >= 4 ? DateTime.Today.Year : DateTime.Today.Year - 1, 4, 1);

    /// <summary>The shared instance (the code calls it GetProperty(), GetAppIni() and CreateInstance()).</summary>
    public static GlobalProperty GetProperty() => Instance;
    public static GlobalProperty GetAppIni() => Instance;
    public static GlobalProperty CreateInstance() => Instance = new GlobalProperty();

    public string Theme { get; set; }
    public long BranchId { get; set; }
    public List<Branch_Info> BranchInfo { get; set; } = new List<Branch_Info>();
    /// <summary>The open company's code as its statements compare it (a number, unquoted): the company's id.</summary>
    public string CompanyCode => CompanyId.ToString();
    public long DefaultLocation { get; set; }
    public defaults DefaultSettings { get; set; }
    public defaults Defaults { get => DefaultSettings; set => DefaultSettings = value; }
    public DateTime FyearStart { get; set; } = FinancialYearFrom;
    public DateTime FyearEnd { get; set; } = FinancialYearFrom.AddYears(1).AddDays(-1);
    public ObservableCollection<Item_groups> ItemsGroups { get; set; } = new ObservableCollection<Item_groups>();
    public List<Label_Info> LabelInfo { get; set; } = new List<Label_Info>();
    public ObservableCollection<ChoiceList> StockTypes { get; set; } = new ObservableCollection<ChoiceList>();
    public List<Unit_type> UnitTypes { get; set; } = new List<Unit_type>();
}

/// <summary>The session of the signed-in user (Session.Current / Session.Instance): company, branch and period.</summary>
public partial class Session
{
    public static Session Current { get; set; } = new Session();
    public static Session Instance => Current;

    public long BranchId { get; set; }
    public long CompanyID { get => GlobalProperty.CompanyId; set => GlobalProperty.CompanyId = value; }
    public long CompanyId { get => CompanyID; set => CompanyID = value; }
    public long Company_id { get => CompanyID; set => CompanyID = value; }
    public DateTime FinancialYearFrom { get; set; } = GlobalProperty.FinancialYearFrom;
    public DateTime FinancialYearTo { get; set; } = GlobalProperty.FinancialYearFrom.AddYears(1).AddDays(-1);
    public DateTime AccountingYearFrom { get; set; } = GlobalProperty.FinancialYearFrom;
    public List<Branch_Info> Branches => GlobalProperty.Instance.BranchInfo;
    public static List<Branch_Info> BranchInfoList { get => GlobalProperty.Instance.BranchInfo; set => GlobalProperty.Instance.BranchInfo = value; }
}

namespace Business.Data.Common
{
    /// <summary>The same state under the name Business.Data.Common.GlobalProperty.</summary>
    public partial class GlobalProperty : global::GlobalProperty { }

    /// <summary>The same session under the name Business.Data.Common.Session.</summary>
    public partial class Session : global::Session { }
}

namespace Business.Data
{
    /// <summary>The same session under the name Business.Data.Session.</summary>
    public partial class Session : global::Session { }
}

namespace Common
{
    /// <summary>Common.Session.GlobalProperty: the program-wide state.</summary>
    public static partial class Session
    {
        public static global::GlobalProperty GlobalProperty => global::GlobalProperty.Instance;
    }
}
