namespace InvPlusDBProvider.Properties
{
    /// <summary>
    /// The provider's log texts. They live in a resource file the repository does not hold, so
    /// each reads as its own key.
    /// </summary>
    internal static class Resources
    {
        private static readonly System.Resources.ResourceManager manager = new System.Resources.ResourceManager("InvPlusDBProvider.Properties.Resources", typeof(Resources).Assembly);

        private static string Get(string key)
        {
            try { return manager.GetString(key) ?? key; }
            catch (System.Resources.MissingManifestResourceException) { return key; }
        }

        internal static string FS_getItemStart => Get(nameof(FS_getItemStart));
        internal static string FS_getItemEnd => Get(nameof(FS_getItemEnd));
        internal static string FS_GetItemByIdsStart => Get(nameof(FS_GetItemByIdsStart));
        internal static string FS_GetItemByIdsEnd => Get(nameof(FS_GetItemByIdsEnd));
    }
}
