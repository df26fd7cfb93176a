/*
 * Reads a user's permissions from the JSON text stored on the user record.
 */
namespace ObroBex.DAL.Dto
{
    using ObroBex.DAL.Models;
    using Newtonsoft.Json;
    using System;
    using System.Data.Entity;

    public static class Extension
    {
        public static KullaniciYetkileriDto KullaniciYetkiGetir(this DP_KULLANICI kullanici)
        {
            // Null or empty text gives a new object with IsAdmin false, while a null user throws
            // on this property read.
            if (!String.IsNullOrEmpty(kullanici.YETKILER))
            {
                return JsonConvert.DeserializeObject<KullaniciYetkileriDto>(kullanici.YETKILER);
            }
            return new KullaniciYetkileriDto();
        }
    }
}
