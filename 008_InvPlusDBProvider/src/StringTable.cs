using System.Collections.Generic;

namespace InvPlusDBProvider
{
    /// <summary>
    /// Lookup of the provider's strings by id. Their table belongs to the original build's hidden resources and is not
    /// part of this repository; nothing here decodes or restores it, so every id reads as an empty string.
    /// </summary>
    internal static class StringTable
    {
        private static readonly Dictionary<int, string> table = new Dictionary<int, string>();

        internal static string Get(int id) => table.TryGetValue(id, out var value) ? value : string.Empty;
    }

    /// <summary>Lookup of the provider's numeric constants by id (same table source, absent: 0).</summary>
    internal static class EmbeddedResources
    {
        private static readonly Dictionary<int, int> table = new Dictionary<int, int>();

        internal static int GetInt(int id) => table.TryGetValue(id, out var value) ? value : 0;
    }
}
