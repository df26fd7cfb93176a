namespace InvPlusDBProvider
{
    internal static class StringExtensions
    {
        internal static bool IsNullOrEmpty(this string value) => string.IsNullOrEmpty(value);
    }
}
