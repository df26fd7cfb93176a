/*
 * Holds one shared database helper, created on first read of Instance; the private constructor
 * leaves Instance as the only way to get one.
 */
using NLog;

internal partial class InvPlusDbHelper : InvPlusDBProvider.DBHelperInvPlus
{
    private static InvPlusDbHelper _instance;

    private InvPlusDbHelper()
    {
    }

    public static InvPlusDbHelper Instance
    {
        get
        {
            if (_instance == null)
            {
                _instance = new InvPlusDbHelper();
            }

            return _instance;
        }
    }

    private static NLog.Logger _logger = LogManager.GetCurrentClassLogger();
}
