/*
 * Keeps one shared SQLHelper over DBHelper.Instance, created on first read of Instance; assigning
 * null makes the next read build a fresh one.
 */
namespace InventoryPlus.Helpers
{
    class SQLHelper : InvPlusDBProvider.SQLHelperInvPlus
    {
        private static SQLHelper instance = null;
        public SQLHelper() : base(DBHelper.Instance)
        {
            
        }
        public static SQLHelper Instance
        {
            get
            {
                if (instance == null)
                { instance = new SQLHelper(); }
                return instance;
            }
            set
            {
                instance = value;
            }
        }
    }
}
