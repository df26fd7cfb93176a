using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using Business.Data;
using InventoryPlus.Library;

/// <summary>
/// The state of the open company for this run: which company, its financial year, its number settings and the master
/// lists the services keep in it. The program's parts reach it under several names (SessionProvider, AppSession,
/// SessionContext, SessionManager, Sessions ...); they all hand out this one object.
/// </summary>
internal sealed partial class SessionState
{
    public static SessionState Current { get; } = new SessionState();

    private SessionState()
    {
    }

    public long CompanyId
    {
        get => Business.Data.Common.GlobalProperty.CompanyId;
        set => Business.Data.Common.GlobalProperty.CompanyId = value;
    }

    public long Company_Id => CompanyId;
    public long CompanyID => CompanyId;

    /// <summary>The number and currency settings of the company.</summary>
    public CompanySettings Company { get; } = new CompanySettings();

    public DateTime YearFrom { get; set; } = new DateTime(DateTime.Today.Month >= 4 ? DateTime.Today.Year : DateTime.Today.Year - 1, 4, 1);
    public DateTime YearTo => YearFrom.AddYears(1).AddDays(-1);
    public DateTime FinancialYearStart => YearFrom;
    public DateTime FinancialYearEnd => YearTo;

    /// <summary>The working date of this run (the login date).</summary>
    public DateTime SystemDate
    {
        get => Utility.Instance.LoginDate;
        set => Utility.Instance.LoginDate = value;
    }

    public DateTime WorkingDate => SystemDate;
    public DateTime TransactionDate => SystemDate;

    public ObservableCollection<Item_groups> ItemsGroups { get; set; } = new ObservableCollection<Item_groups>();
    public ObservableCollection<Item_groups> ItemGroups => ItemsGroups;
    public List<Unit_type> UnitType { get; set; } = new List<Unit_type>();
    public List<Unit_type> UnitTypes => UnitType;

    /// <summary>The company's default settings row.</summary>
    public defaults Settings { get; set; } = new defaults();
    public defaults Defaults => Settings;
    public defaults CompanySettings => Settings;

    public long CashCustomerGroupId { get; set; }
    public long DebtorGroupId { get; set; }
    public long SundryDebtorId => DebtorGroupId;
    public long SundryCreditorId { get; set; }
    public long LocationId { get; set; }
    public long BranchId => Utility.Instance.GetSelectedBranchId();

    /// <summary>The database the session works on.</summary>
    public string DatabaseName => InvPlusDbHelper.Instance.DatabaseName;

    /// <summary>The user who logged in (empty before the login).</summary>
    public string LoginUser => Utility.Instance.CurrentIdentity?.Name ?? "";
}

/// <summary>Number and currency settings of the open company.</summary>
internal sealed partial class CompanySettings
{
    /// <summary>Decimal places of amounts.</summary>
    public int Decimal_Places { get; set; } = 2;

    /// <summary>The currency's name and symbol.</summary>
    public string Currency => Utility.Currency ?? "";

    /// <summary>The name of the currency's fraction (cents, paise ...).</summary>
    public string FractionName { get; set; } = "";

    public string CompanyName => InvPlusDbHelper.Instance.DatabaseName;
}

internal static class SessionProvider
{
    public static SessionState Instance => SessionState.Current;
    public static SessionState Current => SessionState.Current;
}

internal static class AppSession
{
    public static SessionState Current => SessionState.Current;
}

internal static class SessionContext
{
    public static SessionState Current => SessionState.Current;
}

internal static class SessionManager
{
    public static SessionState Current => SessionState.Current;
}

internal static class Sessions
{
    public static SessionState Current => SessionState.Current;
}

internal static class GlobalVariables
{
    public static SessionState Instance => SessionState.Current;
}

internal static class GlobalData
{
    public static SessionState Instance => SessionState.Current;
}

