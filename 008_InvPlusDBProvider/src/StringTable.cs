using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;

namespace InvPlusDBProvider
{
    /// <summary>
    /// Lookup of the provider's strings by id. The table is an embedded resource that the
    /// repository does not hold, so every id reads as an empty string until it is supplied.
    /// </summary>
    internal static class StringTable
    {
        private static readonly Dictionary<int, string> table = ResourceTables.Load("StringTable", r => r.ReadString());

        internal static string Get(int id) => table.TryGetValue(id, out var value) ? value : string.Empty;

        internal static string bbl(int id) => Get(id);
    }

    /// <summary>Lookup of the provider's numeric constants by id (same table source, absent: 0).</summary>
    internal static class EmbeddedResources
    {
        private static readonly Dictionary<int, int> table = ResourceTables.Load("IntTable", r => r.ReadInt32());

        internal static int GetInt(int id) => table.TryGetValue(id, out var value) ? value : 0;
    }

    /// <summary>Reads an id/value table (count, then id and value pairs) from an embedded resource.</summary>
    internal static class ResourceTables
    {
        internal static Dictionary<int, T> Load<T>(string name, Func<BinaryReader, T> readValue)
        {
            var result = new Dictionary<int, T>();
            using (var stream = Assembly.GetExecutingAssembly().GetManifestResourceStream("InvPlusDBProvider." + name))
            {
                if (stream == null) return result;
                using (var reader = new BinaryReader(stream))
                {
                    int count = reader.ReadInt32();
                    for (int i = 0; i < count; i++)
                    {
                        int id = reader.ReadInt32();
                        result[id] = readValue(reader);
                    }
                }
            }
            return result;
        }
    }
}
