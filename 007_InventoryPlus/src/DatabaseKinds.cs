using Business.Data;

/// <summary>
/// The names the program's parts give the kinds of database. They all stand for values of the one enumeration
/// Constants.DataBaseType, which InvPlusDbHelper.DatabaseType returns: a local company file (SQLite), a company file
/// shared by the repository server (WCF), or a SQL Server database.
/// </summary>
internal static class DatabaseType
{
    public const Constants.DataBaseType Local = Constants.DataBaseType.SQLite;
    public const Constants.DataBaseType Server = Constants.DataBaseType.LocalServerDataBase;
    public const Constants.DataBaseType SqlServer = Constants.DataBaseType.SQL_Server;
}

internal static class enDatabaseType
{
    public const Constants.DataBaseType SqlServer = Constants.DataBaseType.SQL_Server;
}

/// <summary>Where the program reads its data from, as the values of Constants.DataBaseType.</summary>
internal enum AppConnectionSources
{
    READ_FROM_LOCAL = Constants.DataBaseType.SQLite,
    READ_FROM_WCFSERVER = Constants.DataBaseType.LocalServerDataBase,
    READ_FROM_SQLSERVER = Constants.DataBaseType.SQL_Server
}

/// <summary>How the program is set up: one system with its own company files, or a system on a shared database.</summary>
internal enum AppConfiguration
{
    IndividualSystem,
    SystemWithoutDataOrganization
}
