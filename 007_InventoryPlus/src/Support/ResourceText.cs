using System.Globalization;
using System.Resources;
using System.Windows;

/// <summary>
/// Text of the resource tables the code names (LocalResources.*, Messages, Properties.Resources keys, ...) whose
/// .resx files are not in the repository. A table that is not there gives the key itself as its text.
/// </summary>
public static class ResourceText
{
    /// <summary>The text of "Table.Key": the key.</summary>
    public static string Get(string tableAndKey)
    {
        int dot = tableAndKey.LastIndexOf('.');
        return dot < 0 ? tableAndKey : tableAndKey.Substring(dot + 1);
    }

    /// <summary>A text taking arguments: the key followed by the arguments.</summary>
    public static string Format(string tableAndKey, params object[] args)
        => args == null || args.Length == 0 ? Get(tableAndKey) : Get(tableAndKey) + " " + string.Join(" ", args);

    /// <summary>A text read from a WPF resource dictionary (or the application's resources); the key when absent.</summary>
    public static string Lookup(ResourceDictionary resources, string key)
    {
        if (resources != null && resources.Contains(key)) return resources[key]?.ToString();
        return Application.Current?.TryFindResource(key)?.ToString() ?? key;
    }

    /// <summary>A resource manager over the absent tables: GetString gives the key.</summary>
    public static readonly ResourceManager Manager = new KeyResourceManager();

    private sealed class KeyResourceManager : ResourceManager
    {
        public override string GetString(string name) => name;
        public override string GetString(string name, CultureInfo culture) => name;
    }
}
