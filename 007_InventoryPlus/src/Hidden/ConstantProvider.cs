using System.Collections.Generic;

/// <summary>
/// The program's numeric constants, looked up by id. Their table belongs to the original build's hidden resources and is
/// not part of this repository; nothing here decodes or restores it. An id the table does not hold gives 0.
/// </summary>
internal static class ConstantProvider
{
    private static readonly IReadOnlyDictionary<int, double> Table = new Dictionary<int, double>();

    public static int DecodeInt(int id)
    {
        return (int)Lookup(id);
    }

    public static double DecodeDouble(int id)
    {
        return Lookup(id);
    }

    public static int yvi(int id)
    {
        return (int)Lookup(id);
    }

    private static double Lookup(int id)
    {
        return Table.TryGetValue(id, out double value) ? value : 0d;
    }
}
