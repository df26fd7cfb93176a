namespace ObroBex.DAL.Enums
{
    using System;
    using System.Collections.Generic;
    using System.Reflection;

    /// <summary>
    /// Payment types. The numbers are stored and compared as codes, so they must not be renumbered;
    /// Veresiye is 0 and is also the default of an unset value.
    /// </summary>
    public enum OdemeTipi
    {
        [StringValue("NAKİT TAHSİLAT")]
        Nakit = 1,
        [StringValue("NAKİT ÖDEME")]
        NakitOdeme = 2,
        [StringValue("BORÇ DEKONTU")]
        BorcDekontu = 3,
        [StringValue("ALACAK DEKONTU")]
        AlacakDekontu = 4,
        [StringValue("POS")]
        Pos = 70,
        [StringValue("POS İADE")]
        PosIade = 71,
        [StringValue("FİRMA KREDİ KARTI")]
        FirmaKrediKarti = 72,
        [StringValue("VERESİYE")]
        Veresiye = 0,
        [StringValue("YEMEK ÇEKİ")]
        YemekCeki = 99,
        [StringValue("PARÇALI ÖDEME")]
        ParcaliOdeme = 100,
    }

    /// <summary>
    /// Receipt types; the values are not sequential, so lookups must use the defined numbers rather
    /// than a position.
    /// </summary>
    public enum FisTuru
    {
        [StringValue("SATIN ALMA FATURASI")]
        SatinAlmaFaturasi = 1,
        [StringValue("İADE FATURASI")]
        PerakandeIade = 2,
        [StringValue("SATIŞ FATURASI")]
        PerakandeSatis = 7,
        [StringValue("GİDER FİŞİ")]
        GiderFisi = 4,
        [StringValue("FİRE FİŞİ")]
        FireFisi = 11,
        [StringValue("SARF FİŞİ")]
        SarfFisi = 12,
        [StringValue("ÜRETİM FİŞİ")]
        UretimFisi = 13,
        [StringValue("SAYIM FAZLASI FİŞİ")]
        SayimFazlasiFisi = 50,
        [StringValue("SAYIM EKSİĞİ FİŞİ")]
        SayimEksigiFisi = 51
    }

    public enum Sign
    {
        [StringValue("Çıkış")]
        Cikis = 0,
        [StringValue("Giriş")]
        Giris = 1
    }

    public enum RiskAsimiKontrol
    {
        [StringValue("SATIŞA İZİN VERME")]
        SatisaIzinVerme = 1,
        [StringValue("SATIŞ ÖNCESİ UYARI VER")]
        SatisOncesiUyariver = 2,
        [StringValue("RİSK LİMİT KONTROLÜ UYGULAMA")]
        RiskLimitiKontrolüuygulama = 3
    }

    /// <summary>
    /// Message texts share their numbers with RiskAsimiKontrol, so a value cast from one enum to
    /// the other picks the matching message; value 3 has no message here.
    /// </summary>
    public enum RiskAsimiKontrolMesaj
    {
        [StringValue("Carinin Risk Limiti Aşılmıştır Satış Yapamazsınız")]
        SatisaIzinVerme = 1,
        [StringValue("Carini Risk Limiti Aşılmıştır. Lütfen Ödeme Talebinde Bulunun")]
        SatisOncesiUyariver = 2,
    }


    public enum PLUTur
    {
        [StringValue("GÖSTERME")]
        Gosterme = 0,
        [StringValue("GÖSTER")]
        Goster = 1,
        [StringValue("GÖSTER VE TART")]
        GosterveTart = 2
    }

    public enum LogIslemTuru
    {
        [StringValue("Login İşlemi Başarılı")]
        LoginBasarili = 1,
        [StringValue("Login İşlemi Başarısız")]
        LoginBasarisiz = 2,
        [StringValue("Satış Satır Silme")]
        SatisSatirSilme = 3,
        [StringValue("Satış İptal")]
        SatisIptal = 4,
        /// <summary>
        /// Label for InposIslemi; the blank line that follows does not detach the attribute from
        /// the member.
        /// </summary>
        [StringValue("Inpos Islemi")]

        InposIslemi = 5
    }

    public enum TeraziEnum
    {
        [StringValue("CAS ER-JR")]
        CAS_ER_JR = 1,
        [StringValue("TEM")]
        TEM = 2,
        [StringValue("TEM_EGE_TB")]
        TEM_EGE_TB = 3,
        [StringValue("CAS SW-II")]
        CAS_SW_II = 4,
        [StringValue("CAS ED 15")]
        CAS_ED_15 = 5,
    }

    public enum RaporlamaEkranlari
    {
        [StringValue("CARİ EKSTRE RAPORU")]
        CariEkstreRaporu =1
    }

    /// <summary>
    /// Reads the StringValue labels attached to enum members.
    /// </summary>
    public static class MyEnum
    {
        /// <summary>
        /// Returns null when the value is not a defined member (for example a cast of an unknown
        /// number) or when the member has no StringValue attribute. A null argument throws.
        /// </summary>
        public static string GetStringValue(Enum value)
        {
            string output = null;
            Type type = value.GetType();

            // GetField works by name, so an undefined value such as (OdemeTipi)5 gives the name
            // "5", no field is found and null is returned.
            FieldInfo fi = type.GetField(value.ToString());
            if (fi == null)
            {
                return output;
            }
            // GetCustomAttributes on a FieldInfo returns an array of the requested type, so the
            // cast does not give null.
            StringValue[] attrs =
               fi.GetCustomAttributes(typeof(StringValue),
                                       false) as StringValue[];
            if (attrs.Length > 0)
            {
                output = attrs[0].Value;
            }

            return output;
        }

        /// <summary>
        /// Will get the string value for a given enums value, this will
        /// only work if you assign the StringValue attribute to
        /// the items in your enum.
        /// </summary>
        /// <param name="value"></param>
        /// <returns></returns>
        public static string StringValue(this Enum value)
        {
            // Get the type
            string output = null;
            Type type = value.GetType();

            //Get fieldinfo for this type
            FieldInfo fi = type.GetField(value.ToString());
            if (fi == null)
            {
                return output;
            }

            // Get the stringvalue attributes
            StringValue[] attrs =
               fi.GetCustomAttributes(typeof(StringValue),
                                       false) as StringValue[];

            // Return the first if there was a match.
            if (attrs.Length > 0)
            {
                output = attrs[0].Value;
            }

            return output;
        }

        /// <summary>
        /// Converts an enum to a list
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <returns></returns>
        public static IEnumerable<T> EnumToList<T>()
        {
            Type enumType = typeof(T);
            // Only direct enum types pass this check; any other T throws ArgumentException.
            if (enumType.BaseType != typeof(Enum))
                throw new ArgumentException("T must be of type System.Enum");
            Array enumValArray = Enum.GetValues(enumType);

            List<T> enumValList = new List<T>(enumValArray.Length);

            // Casting each value to int throws for enums whose underlying type is not int, such as
            // byte or long.
            foreach (int val in enumValArray)
            {
                // Parsing the number again yields the member itself. With duplicate values,
                // Enum.GetValues lists each one.
                enumValList.Add((T)Enum.Parse(enumType, val.ToString()));
            }
            return enumValList;
        }
    }
}
