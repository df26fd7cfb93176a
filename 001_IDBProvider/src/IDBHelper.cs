namespace IDBProvider
{
    /// <summary>
    /// Contract for a database connection helper of InventoryPlus (DBHelperInvPlus for SQLite): the
    /// company database path, its connection, and the dialect's SQL fragments.
    /// </summary>
    public interface IDBHelper
    {
        string DBCompanyNamePath { get; set; }
        string Server { get; set; }
        string DBName { get; set; }
        string UserID { get; set; }
        string Password { get; set; }
        string ConnectionString { get; }
        System.Data.Common.DbConnection DbConnection { get; }
        string NullString { get; }
        string GetDateTimeString { get; }
        string ConvertDateString { get; }
        string ConvertDateTimeString { get; }
        string StringConcatination { get; }

        string BuildConnection(string server, string dbname, string userid, string password);
        System.Data.Common.DbConnection GetNewConnection();
        System.Data.Common.DbConnection GetNewConnection(string ConnectionString);
        void Close();
        bool VACUUMdb();
        Business.Data.Constants.DataBaseType GetDatabaseType();
        bool Backup(string path);
    }
}
