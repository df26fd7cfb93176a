/*
 * Provides the program's one shared DBHelper. It is built on the first read of Instance and reused
 * afterwards, so MigrateDB and the rest of the program use the same inventory database helper.
 */
using System.Data.SqlClient;
using Dapper;
using System.Data.OleDb;
using Business.Data;
using Business.Data.Common;

namespace InventoryPlus
{
    class DBHelper : InvPlusDBProvider.DBHelperInvPlus
    {
        private static NLog.Logger _logger = NLog.LogManager.GetCurrentClassLogger(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType);

        static DBHelper instance = null;
        private DBHelper()
        {
        }

        public static DBHelper Instance
        {
            get
            {
                // The private constructor leaves this getter as the only way to create the object.
                if (instance == null)
                {
                    instance = new DBHelper();
                }
                return instance;
            }
        }        

        /// <summary>The database of the open company, the one InvPlusDbHelper opens.</summary>
        public override string ConnectionString => InvPlusDbHelper.Instance.ConnectionString;
    }
}
