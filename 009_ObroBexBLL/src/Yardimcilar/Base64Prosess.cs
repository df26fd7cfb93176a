using System;
using System.Text;

namespace ObroBex
{
    /// <summary>Base64 text of MConfig.cfg and of registration keys.</summary>
    public static class Base64Prosess
    {
        /// <summary>UTF-8 text of a Base64 string; malformed Base64 throws FormatException.</summary>
        public static string Base64Decode(string base64EncodedData)
        {
            return Encoding.UTF8.GetString(Convert.FromBase64String(base64EncodedData));
        }
    }
}
