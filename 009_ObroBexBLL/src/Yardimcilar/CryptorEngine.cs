using System;
using System.Configuration;
using System.Security.Cryptography;
using System.Text;

namespace ObroBex
{
    /// <summary>
    /// Triple-DES (ECB, PKCS7) of licence texts, Base64 outside. The secret is the appSettings entry
    /// "SecurityKey" of the program's config (MD5-hashed when useHashing is true); the program ships
    /// none, so without it both directions throw and no licence text can be read or made.
    /// </summary>
    public static class CryptorEngine
    {
        public static string Encrypt(string toEncrypt, bool useHashing)
        {
            byte[] data = Encoding.UTF8.GetBytes(toEncrypt);
            using (TripleDESCryptoServiceProvider tdes = Algoritma(useHashing))
            using (ICryptoTransform transform = tdes.CreateEncryptor())
            {
                byte[] result = transform.TransformFinalBlock(data, 0, data.Length);
                return Convert.ToBase64String(result, 0, result.Length);
            }
        }

        public static string Decrypt(string cipherString, bool useHashing)
        {
            byte[] data = Convert.FromBase64String(cipherString);
            using (TripleDESCryptoServiceProvider tdes = Algoritma(useHashing))
            using (ICryptoTransform transform = tdes.CreateDecryptor())
            {
                byte[] result = transform.TransformFinalBlock(data, 0, data.Length);
                return Encoding.UTF8.GetString(result);
            }
        }

        private static TripleDESCryptoServiceProvider Algoritma(bool useHashing)
        {
            string anahtar = ConfigurationManager.AppSettings["SecurityKey"];
            if (string.IsNullOrEmpty(anahtar))
                throw new InvalidOperationException("Lisans şifreleme anahtarı (SecurityKey) tanımlı değil.");
            byte[] keyArray;
            if (useHashing)
            {
                using (var md5 = new MD5CryptoServiceProvider())
                    keyArray = md5.ComputeHash(Encoding.UTF8.GetBytes(anahtar));
            }
            else
            {
                keyArray = Encoding.UTF8.GetBytes(anahtar);
            }
            return new TripleDESCryptoServiceProvider { Key = keyArray, Mode = CipherMode.ECB, Padding = PaddingMode.PKCS7 };
        }
    }
}
