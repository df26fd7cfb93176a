/*
 * Supplies SQLite connections and SQLite-specific SQL fragments through the IDBHelper interface.
 * The constructor registers a nullable DateTime handler with Dapper and sets SimpleCRUD to the
 * SQLite dialect; both settings are global, not tied to this instance. The connection string is
 * either a whole string assigned to ConnectionString, or it is built from DBCompanyNamePath and
 * SqlitePassword. Setting the path also derives DBName. DbConnection hands out one shared, lazily
 * opened connection under a lock, while GetNewConnection and VACUUMdb create connections that
 * their callers own.
 */
using System;
using System.Data.SQLite;
using Business.Data;
using Dapper;
using System.Data.Common;
using System.Linq;


namespace InvPlusDBProvider
{
    public class DBHelperInvPlus : IDBProvider.IDBHelper
    {

        #region Private Vars

        private string path;
        private string server;
        private string dbname;
        private string userid;
        private string password;
        /// <summary>
        /// Makes DbConnection's check-then-open a single step, so concurrent callers share one
        /// connection instead of each opening their own.
        /// </summary>
        private readonly object DBHelperInvPlusLock = new object();

        #endregion

        #region Global Vars

        /// <summary>
        /// This is the shared connection cached by DbConnection and reset to null by Close. It is
        /// public, so other code can replace it directly.
        /// </summary>
        public System.Data.Common.DbConnection conn;
        /// <summary>
        /// When this is empty, ConnectionString appends New=False;Compress=False; in place of a
        /// Password key.
        /// </summary>
        public string SqlitePassword = "";
        public const string OppSqlDateTimeFormat = "yyyy-MM-dd HH:mm:ss";

        #endregion

        public DBHelperInvPlus()
        {
            // Null DateTime parameters then go to the database as DBNull, and nullable DateTime
            // columns are read back through the handler.
            SqlMapper.AddTypeHandler<DateTime?>(NullableDateTimeHandler.Default);
            SimpleCRUD.SetDialect(SimpleCRUD.Dialect.SQLite);
        }

        #region Implementation

        private static NLog.Logger logger = NLog.LogManager.GetCurrentClassLogger();

        public string DBCompanyNamePath
        {
            get { return path; }
            // For example, setting "C:\data\shop.db" makes DBName "shop".
            set
            {
                path = value;

                try
                {
                    // Path errors from invalid characters are swallowed, and DBName then keeps
                    // its previous value.
                    DBName = System.IO.Path.GetFileNameWithoutExtension(value);
                }
                catch { }

            }
        }

        /// <summary>
        /// Builds the Connection String to be used even if a database server and database file or name are needed.
        /// </summary>
        /// <param name="server"></param>
        /// <param name="dbname"></param>
        /// <param name="userid"></param>
        /// <param name="password"></param>
        /// <returns></returns>
        public string BuildConnection(string server, string dbname, string userid, string password)
        {
                       return DBCompanyNamePath;
        }


        public string Server
        {
            get { return server; }
            set { server = value; }
        }

        public string DBName
        {
            get { return dbname; }
            set { dbname = value; }
        }

        public string UserID
        {
            get { return userid; }
            set { userid = value; }
        }

        public string Password
        {
            get { return password; }
            set { password = value; }
        }

        /// <summary>
        /// Gives a string containing the connection string set to the calling object. Suitable for passting to the .NET data provider.
        /// </summary>
        /// <returns></returns>
        public virtual string ConnectionString
        {
            get
            {
                // An explicitly assigned string wins. Otherwise, path "inv.db" with no password
                // yields "Data Source=inv.db;Version=3;New=False;Compress=False;", and with
                // password "x" it yields "Data Source=inv.db;Version=3;Password=x;".
                if (!string.IsNullOrEmpty(connectionString)) return connectionString;
                return $"Data Source={DBCompanyNamePath};Version=3;"
                + (SqlitePassword == "" ? "New=False;Compress=False;" : $"Password={SqlitePassword};");
            }
            set
            {
                // A value holding '=' is a whole connection string and is kept as given; any other value
                // names the company database file.
                if (value != null && value.Contains("=")) connectionString = value;
                else { connectionString = null; DBCompanyNamePath = value; }
            }
        }

        private string connectionString;

        public System.Data.Common.DbConnection DbConnection
        {
            get
            {
                lock (DBHelperInvPlusLock)
                {
                    // A new connection is created when none is cached or the cached one has been
                    // closed, so callers can use the result without opening it themselves.
                    if (conn == null || conn.State == System.Data.ConnectionState.Closed)
                    {
                        conn = GetNewConnection();
                        conn.Open();
                    }
                    return conn;
                }
            }
        }

        public System.Data.Common.DbConnection GetNewConnection()
        {
            return GetNewConnection(ConnectionString);
        }

        /// <summary>
        /// The returned connection is not opened; the caller must open and dispose it.
        /// </summary>
        public System.Data.Common.DbConnection GetNewConnection(string ConnectionString)
        {
                return new SQLiteConnection(ConnectionString);
        }

        /// <summary>
        /// Closes the Database connection
        /// </summary>
        public void Close()
        {
            if (conn != null)
            {
                // Errors while closing are swallowed, so Close never throws.
                if (conn.State != System.Data.ConnectionState.Closed)
                {
                    try
                    {
                        conn.Close();
                    }
                    catch (Exception) { }
                }
            }
            // The field is cleared even if closing failed, so the next DbConnection access builds
            // a fresh connection.
            conn = null;
        }

        /// <summary>
        /// VACUUM runs on a separate connection rather than the shared one. The method returns true
        /// on success; a failure is logged and rethrown, so it never returns false.
        /// </summary>
        public bool VACUUMdb()
        {
                using (SQLiteConnection connection = (SQLiteConnection)GetNewConnection())
                {
                    connection.Open();

                    using (SQLiteCommand sqLiteCommand = new SQLiteCommand(connection))
                    {
                        var commandText = "VACUUM";
                        sqLiteCommand.CommandText = commandText;
                        try
                        {
                            sqLiteCommand.ExecuteNonQuery();
                        }
                        catch (Exception ex)
                        {
                            logger.Error(ex, ex.Message);
                        throw;
                    }

                }
                }
            
            return true;
        }

        /// <summary>
        /// The members below are the SQLite spellings of an empty string literal, the current date,
        /// the date and datetime conversion functions, and string concatenation, for use when
        /// composing SQL text.
        /// </summary>
        public virtual string NullString { get { return "''"; } }
        public virtual string GetDateTimeString { get { return "date('now')"; } }
        public virtual string ConvertDateString { get { return "date"; } }
        public virtual string ConvertDateTimeString { get { return "datetime"; } }

        public virtual string StringConcatination { get { return "||"; } }

        public Business.Data.Constants.DataBaseType GetDatabaseType()
        {
            return Business.Data.Constants.DataBaseType.SQLite;
        }

        /// <summary>
        /// Backups the db.
        /// </summary>
        /// <param name="path">The path.</param>
        /// <returns></returns>
        public bool Backup(string path)
        {
            return false;
        }

        #endregion
    }
}
