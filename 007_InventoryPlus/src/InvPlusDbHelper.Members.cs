using System;
using System.Data;
using System.Data.Common;
using System.Data.SqlClient;
using System.IO;
using Business.Data;

/// <summary>
/// What 007 asks of the database helper beyond DBHelperInvPlus: the company file and its names, connections under the
/// names the program's parts use for them, and the SQL dialect pieces the query builders put into their SQL (the
/// provider is SQLite: no schema prefix, no lock hints, date() for dates).
/// </summary>
internal partial class InvPlusDbHelper
{
    private string serverConnectionString;

    #region Company file and names

    /// <summary>The company database file (or, for SQL Server, the database name) the program opened.</summary>
    public string ConfigPath
    {
        get => DBCompanyNamePath;
        set => OpenCompanyFile(value);
    }

    public string CompanyName { get => DBCompanyNamePath; set => OpenCompanyFile(value); }
    public string LastDatabasenameUsed { get => DBCompanyNamePath; set => OpenCompanyFile(value); }
    public string DatabasePath { get => DBCompanyNamePath; set => OpenCompanyFile(value); }

    /// <summary>
    /// Another company file: the shared connections still open on the one before (this helper's and the provider's,
    /// DBHelper) are closed, so the next statement of either opens the new file.
    /// </summary>
    private void OpenCompanyFile(string value)
    {
        Close();
        InventoryPlus.DBHelper.Instance.Close();
        DBCompanyNamePath = value;
    }
    public string DbPath => DBCompanyNamePath;
    public string CompanyFilePath => DBCompanyNamePath;
    public string CompanyFile => DBCompanyNamePath;
    public string BaseLocation => string.IsNullOrEmpty(DBCompanyNamePath) ? "" : Path.GetDirectoryName(DBCompanyNamePath);
    public string DatabaseName => DBName;
    public string ConnectionDatabaseName => DBName;
    public string AccountsDatabaseName => DBName;
    public string MasterDatabaseName => DBName;
    public string ConnectionName => DBName;
    public string GetCurrentDatabaseName() => DBName;
    public string CompanyCode => DBName;
    public string ServerName { get => Server; set => Server = value; }
    public string UserId { get => UserID; set => UserID = value; }
    public string UserName { get => UserID; set => UserID = value; }
    public long CompanyId => Business.Data.Common.GlobalProperty.CompanyId;
    public string CurrentCompanyIdText() => CompanyId.ToString();
    public string SiteCode => Server ?? "";

    /// <summary>The kind of database; the names the program's parts give the kinds all map onto the one enumeration.</summary>
    public Constants.DataBaseType DatabaseType => GetDatabaseType();
    public Constants.DataBaseType DataBaseType => GetDatabaseType();
    public Constants.DataBaseType TypeOfBackup => GetDatabaseType();

    /// <summary>A single program on this machine keeps its own company files; a server database is shared.</summary>
    public AppConfiguration AppConfiguration =>
        GetDatabaseType() == Constants.DataBaseType.SQLite ? AppConfiguration.IndividualSystem : AppConfiguration.SystemWithoutDataOrganization;

    public string ApplicationType => AppConfiguration.ToString();

    /// <summary>The key of the sales report loaded last (empty: none).</summary>
    public string SalesReportKey { get; set; } = "";

    /// <summary>The financial-year file name a company and period give, beside the current company file.</summary>
    public string BuildCompanyName(string companyCode, string period, string dbPath, string serverName)
    {
        string folder = string.IsNullOrEmpty(dbPath) ? "" : Path.GetDirectoryName(dbPath);
        return Path.Combine(folder ?? "", companyCode + " - FY " + period + Path.GetExtension(dbPath ?? ""));
    }

    #endregion

    #region Connections

    /// <summary>A SQL Server connection string (the server stand-in on this machine, or the one the configuration names).</summary>
    public string BuildConnectionString(string server, string database, string userId, string password)
    {
        var builder = new SqlConnectionStringBuilder { DataSource = server, InitialCatalog = database, MultipleActiveResultSets = true };
        if (string.IsNullOrEmpty(userId))
            builder.IntegratedSecurity = true;
        else
        {
            builder.UserID = userId;
            builder.Password = password;
        }
        serverConnectionString = builder.ConnectionString;
        return serverConnectionString;
    }

    public string CreateConnectionString(string server, string database, string userId, string password) =>
        BuildConnectionString(server, database, userId, password);

    public string LocalDBConnectionString => serverConnectionString ?? ConnectionString;

    /// <summary>A new, unopened connection to the company database: its callers open and dispose it (or let Dapper
    /// open and close it).</summary>
    public DbConnection DBConnection => GetNewConnection();

    /// <summary>The shared, open connection.</summary>
    public DbConnection Connection => DbConnection;
    public DbConnection connection => DbConnection;
    public DbConnection invDB => DbConnection;

    /// <summary>A new, open connection to the company database, for the caller to dispose. Some callers open it again
    /// themselves (the connection helpers were several in the program), so a second Open is let pass.</summary>
    public DbConnection CreateDbConnection()
    {
        DbConnection newConnection = new OpenOnceConnection(GetNewConnection());
        newConnection.Open();
        return newConnection;
    }

    /// <summary>A connection whose Open does nothing when it is already open.</summary>
    private sealed class OpenOnceConnection : DbConnection
    {
        private readonly DbConnection inner;
        public OpenOnceConnection(DbConnection inner) { this.inner = inner; }
        public override string ConnectionString { get => inner.ConnectionString; set => inner.ConnectionString = value; }
        public override string Database => inner.Database;
        public override string DataSource => inner.DataSource;
        public override string ServerVersion => inner.ServerVersion;
        public override ConnectionState State => inner.State;
        public override void ChangeDatabase(string databaseName) => inner.ChangeDatabase(databaseName);
        public override void Close() => inner.Close();
        public override void Open() { if (inner.State != ConnectionState.Open) inner.Open(); }
        protected override DbTransaction BeginDbTransaction(IsolationLevel isolationLevel) => inner.BeginTransaction(isolationLevel);
        protected override DbCommand CreateDbCommand() => inner.CreateCommand();
        protected override void Dispose(bool disposing) { if (disposing) inner.Dispose(); base.Dispose(disposing); }
    }

    public DbConnection GetDbConnection() => CreateDbConnection();
    public DbConnection GetConnection() => CreateDbConnection();
    public DbConnection GetSqlConnection() => CreateDbConnection();
    public DbConnection GetLiveConnection() => CreateDbConnection();
    public DbConnection CreateConnection() => CreateDbConnection();
    public DbConnection ProduceConnection() => CreateDbConnection();
    public DbConnection AppConnection() => CreateDbConnection();
    public DbConnection ConnectDb() => CreateDbConnection();
    public DbConnection CreateDb() => CreateDbConnection();
    public DbConnection dbconn() => CreateDbConnection();

    /// <summary>Switches to another company file.</summary>
    public void ChangeDatabase(string databasePath)
    {
        Close();
        DBCompanyNamePath = databasePath;
    }

    public void ResetConnection() => Close();
    public void CloseConnection() => Close();
    public void ShutDown() => Close();
    public void Dispose() => Close();

    /// <summary>Reclaims the free pages of the company file.</summary>
    public void Compact() => VACUUMdb();

    public bool BackupDatabase(string backupPath) => Backup(backupPath);

    /// <summary>Forgets the reports loaded for the previous company.</summary>
    public void ClearLoadedReport()
    {
        SalesReportKey = "";
        ReportLoader.ClearLoadedReport(this);
    }

    #endregion

    #region SQL dialect (SQLite)

    public string DateFunction => "date";
    public string CurrentDateFunction => "date('now')";
    public string ServerDateFunction => "date('now')";
    public string SqlDatePrefix => "date(";
    public string SqlDateConvert => "date";
    public string DateConvertPrefix => "date(";
    public string SqlDateFormat => "yyyy-MM-dd";
    public string SchemaPrefix => "";
    public string TablePrefix => "";
    public string MasterTablePrefix => "";
    public string ReadPastHint => "";
    public string TrueValue => "1";
    public string InactiveFlag => "0";
    public string Is_Inactive => "Is_Inactive";
    public string Due_Date => "Due_Date";
    public string Separator => "/";
    public string StockCondition => "";
    public string BranchRnoWhereCondition => "";
    public string BranchPanNo => "";
    public string BranchItemIdRange => "0 AND " + long.MaxValue;
    public int RecordOffset => 0;
    public string FinancialYearStart => Business.Data.Common.GlobalProperty.FinancialYearFrom.ToString("yyyy-MM-dd");
    public static string ToDbDate(DateTime date) => date.ToString("yyyy-MM-dd");

    /// <summary>The folder the program keeps its working files in, beside the company file.</summary>
    public string StorageFolderName() => BaseLocation;

    #endregion
}
