using System.Collections.Generic;

/// <summary>
/// The program's strings, looked up by id. The table behind the ids belongs to the original build's hidden resources and
/// is not part of this repository; nothing here decodes or restores it. An id the table does not hold gives an empty string.
/// </summary>
internal static class ResourceTable
{
    private static readonly IReadOnlyDictionary<int, string> Table = new Dictionary<int, string>();

    public static string GetString(int id)
    {
        return Table.TryGetValue(id, out string value) ? value : string.Empty;
    }
}
