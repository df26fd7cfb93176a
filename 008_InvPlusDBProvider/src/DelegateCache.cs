namespace InvPlusDBProvider
{
    public partial class SQLHelperInvPlus
    {
        private sealed partial class DelegateCache
        {
            /// <summary>One shared set of the row helpers.</summary>
            internal static readonly DelegateCache Instance = new DelegateCache();
        }
    }
}
