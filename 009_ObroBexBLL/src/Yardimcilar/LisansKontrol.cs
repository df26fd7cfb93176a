using Microsoft.Win32;
using Newtonsoft.Json;
using ObroBex.DAL.Dto;
using System;

namespace ObroBex
{
    /// <summary>
    /// Licence check run when the sales screens open. It passes (null) only when the licence date
    /// has not passed and this Windows account holds a registration key for this machine's disk;
    /// otherwise it gives the message to show before the program closes.
    /// </summary>
    public static class LisansKontrol
    {
        public static string Check(DateTime sonIslemTarihi)
        {
            if (DateTime.Today > sonIslemTarihi.Date)
                return "Lisans süreniz dolmuştur. Lütfen yetkili satıcınızla görüşünüz.";

            string hdd = KeyGetir.HDDSeriNo;
            string hesap = KeyGetir.WindowsAccount;
            string kayitliAnahtar = KayitliAnahtar(hesap);
            if (string.IsNullOrEmpty(hdd) || string.IsNullOrEmpty(kayitliAnahtar))
                return "Lisans kaydı bulunamadı. Lütfen programı lisanslayınız.";

            if (!AnahtarGecerli(kayitliAnahtar, hesap, hdd))
                return "Geçersiz lisans anahtarı.";

            return null;
        }

        private static string KayitliAnahtar(string hesap)
        {
            try
            {
                using (RegistryKey key = Registry.CurrentUser.OpenSubKey(Register.AnahtarYolu))
                {
                    return key == null ? null : key.GetValue(hesap) as string;
                }
            }
            catch (Exception)
            {
                return null;
            }
        }

        /// <summary>
        /// The two forms the licence screens store: the registration key "account|disk|..." in Base64
        /// (LisansPopup), or the encrypted Lisans JSON with an application id (Lisanslama).
        /// </summary>
        private static bool AnahtarGecerli(string anahtar, string hesap, string hdd)
        {
            try
            {
                string[] parcalar = Base64Prosess.Base64Decode(anahtar).Split('|');
                if (parcalar.Length == 3)
                    return parcalar[0] == hesap && parcalar[1] == hdd;
            }
            catch (FormatException)
            {
            }
            try
            {
                Lisans lisans = JsonConvert.DeserializeObject<Lisans>(CryptorEngine.Decrypt(anahtar, false));
                return lisans != null && lisans.UygulamaID > 0 && lisans.HDD_SERI == hdd && lisans.WINDOWS_KULLANICISI == hesap;
            }
            catch (Exception)
            {
                return false;
            }
        }
    }
}
