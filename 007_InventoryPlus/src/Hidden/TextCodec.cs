using System;

/// <summary>
/// The program's text codec. <see cref="Encode"/> and <see cref="EncodeWithKey"/> wrap the program's own data files
/// (sync queue, share credentials) and log tags: what one writes the other reads back unchanged. <see cref="Decode"/> and
/// <see cref="Decrypt"/> read the vendor's registration keys; the vendor key material is not part of this repository, so they
/// refuse, and registration from a key file fails as without a valid key.
/// </summary>
internal static class TextCodec
{
    public static string Encode(string text)
    {
        return text;
    }

    public static string EncodeWithKey(string text)
    {
        return text;
    }

    public static string Decode(string text)
    {
        throw new InvalidOperationException("The registration key material is not part of this build.");
    }

    public static string Decrypt(string text)
    {
        throw new InvalidOperationException("The registration key material is not part of this build.");
    }
}
