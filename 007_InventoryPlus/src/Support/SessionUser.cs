using System.Collections.Generic;
using InventoryPlus.Library;

/// <summary>
/// The user of this run as the sales parts of the program see them: who they are, the company they work in, and the
/// report and number settings that go with them.
/// </summary>
internal sealed class SessionUser
{
    public static SessionUser Current { get; } = new SessionUser();

    private SessionUser()
    {
    }

    public SessionUser CurrentUser => this;
    public long UserId => Utility.Instance.CurrentIdentity?.UserId ?? 0;
    public string Name => Utility.Instance.CurrentIdentity?.Name ?? "";

    /// <summary>The company (tenant) the user works in.</summary>
    public long Tenant_Id => SessionState.Current.CompanyId;
    public long CompanyID => SessionState.Current.CompanyId;
    public CompanyRef Company => new CompanyRef { ID = SessionState.Current.CompanyId };

    /// <summary>The customer key the user is tied to (their own account), 0 for none.</summary>
    public long CustomerKey { get; set; }

    /// <summary>The user's own customer code.</summary>
    public string 指定用戶代碼 => CustomerKey.ToString();

    /// <summary>The id of the sales print report the user prints with.</summary>
    public long spmr_id { get; set; }

    public SessionUser GetSetting() => this;
    public int DecimalPlaces => SessionState.Current.Company.Decimal_Places;

    public sealed class CompanyRef
    {
        public long ID { get; set; }
    }
}

/// <summary>Point-of-sale settings of the company.</summary>
internal sealed class PosSettings
{
    public static PosSettings Current { get; } = new PosSettings();

    /// <summary>Whether a sale may include items without stock.</summary>
    public bool AllowNonStockInvoice => InventoryPlus.GeneralSettings.PropertySettings.Instance.AllowNegativeStock;
}

/// <summary>How the currency's amounts are shown.</summary>
internal sealed class CurrencyDefaults
{
    public int amount_after_decimal { get; set; }
}
