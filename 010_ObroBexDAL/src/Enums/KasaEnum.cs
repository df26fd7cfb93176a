/*
 * Gives enum members display texts through a StringValue attribute, and MyEnum reads them back by
 * reflection. In OdemeTipi, RiskAsimiKontrolMesaj and LogIslemTuru several names share one number
 * and always one text, so a value's caption does not depend on which name it was written with.
 * GetStringValue and the StringValue extension find the field that Enum.ToString names and return
 * its first attribute text, or null for a number with no member. EnumToList gives one entry per
 * distinct number, so each alias group is listed once.
 */
namespace ObroBex.DAL.Enums
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Reflection;

    /// <summary>
    /// Aliases compile to the same value, so (OdemeTipi)70 is one value that may print as any of
    /// its names, and each of those names carries "POS".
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
        /// <summary>
        /// Zero is the default of any OdemeTipi field, so an unset payment type reads as Veresiye.
        /// </summary>
        [StringValue("VERESİYE")]
        Veresiye = 0,
        [StringValue("YEMEK ÇEKİ")]
        YemekCeki = 99,
        [StringValue("PARÇALI ÖDEME")]
        ParcaliOdeme = 100,
        // Other spellings used by the screens; a spelling of the same payment shares its number and text.
        [StringValue("NAKİT TAHSİLAT")]
        NAKIT = 1,
        [StringValue("NAKİT ÖDEME")]
        Nakit_Odeme = 2,
        [StringValue("POS")]
        KrediKarti = 70,
        [StringValue("POS")]
        KREDIKARTI = 70,
        [StringValue("POS")]
        KREDI_KARTI = 70,
        [StringValue("POS")]
        Kredi_Karti = 70,
        [StringValue("POS")]
        Kart = 70,
        [StringValue("POS")]
        BankaKrediKarti = 70,
        [StringValue("POS")]
        POS_Banka_Karti = 70,
        [StringValue("VERESİYE")]
        VERESIYE = 0,
        [StringValue("VERESİYE")]
        Cari = 0,
        [StringValue("VERESİYE")]
        ACIKHESAP = 0,
        [StringValue("VERESİYE")]
        OpenAccount = 0,
        [StringValue("VERESİYE")]
        Kredi = 0,
        [StringValue("YEMEK ÇEKİ")]
        TicketRestaurant = 99,
        [StringValue("PARÇALI ÖDEME")]
        Parcali_Odeme = 100,
        [StringValue("PARÇALI ÖDEME")]
        Parçalı = 100,
        // Payments with numbers of their own (Logo transaction codes where Logo has one).
        [StringValue("GELEN HAVALE/EFT")]
        Havale_EFT = 20,
        [StringValue("GÖNDERİLEN HAVALE/EFT")]
        Havale_EFT_Odeme = 21,
        [StringValue("ÇEK")]
        Cek = 61,
        [StringValue("ÇEK")]
        CEK = 61,
        [StringValue("ÇEK ÖDEME")]
        Cek_Odeme = 63,
        [StringValue("DOLAR")]
        Dolar = 101,
        [StringValue("PARA PUANI")]
        PARA_PUANI = 102,
        [StringValue("SERBEST")]
        Serbest = 103,
        [StringValue("KEEP")]
        Keep_ = 104,
    }

    /// <summary>
    /// Numbers are not contiguous: 3, 5, 6 and 8 to 10 have no member, so casting any of those
    /// gives a null caption.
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
        SayimEksigiFisi = 51,
        // Payment captions of the day-end report; numbers of their own, not transaction codes.
        [StringValue("NAKİT")]
        Nakit = 90,
        [StringValue("KREDİ KARTI")]
        KrediKarti = 91
    }

    /// <summary>
    /// Zero is Cikis, so an unset Sign reads as Cikis.
    /// </summary>
    public enum Sign
    {
        [StringValue("Çıkış")]
        Cikis = 0,
        [StringValue("Giriş")]
        Giris = 1
    }

    /// <summary>
    /// Numbers start at 1, so the default 0 has no member and its caption is null.
    /// </summary>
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
    /// Uses the same numbers 1 and 2 as RiskAsimiKontrol, so a setting cast to this type yields its
    /// message; 3 has no member here and gives null.
    /// </summary>
    public enum RiskAsimiKontrolMesaj
    {
        [StringValue("Carinin Risk Limiti Aşılmıştır Satış Yapamazsınız")]
        SatisaIzinVerme = 1,
        [StringValue("Carini Risk Limiti Aşılmıştır. Lütfen Ödeme Talebinde Bulunun")]
        SatisOncesiUyariver = 2,
        // Other spellings used by the screens: 1 blocks the sale, 2 warns and lets it go on.
        [StringValue("Carinin Risk Limiti Aşılmıştır Satış Yapamazsınız")]
        Blokla = 1,
        [StringValue("Carinin Risk Limiti Aşılmıştır Satış Yapamazsınız")]
        Engelle = 1,
        [StringValue("Carinin Risk Limiti Aşılmıştır Satış Yapamazsınız")]
        HataliIslem = 1,
        [StringValue("Carinin Risk Limiti Aşılmıştır Satış Yapamazsınız")]
        Kullanim_Reddedildi = 1,
        [StringValue("Carinin Risk Limiti Aşılmıştır Satış Yapamazsınız")]
        RiskAsimi_KaydetSavma = 1,
        [StringValue("Carini Risk Limiti Aşılmıştır. Lütfen Ödeme Talebinde Bulunun")]
        Sor = 2,
        [StringValue("Carini Risk Limiti Aşılmıştır. Lütfen Ödeme Talebinde Bulunun")]
        Uyar = 2,
        [StringValue("Carini Risk Limiti Aşılmıştır. Lütfen Ödeme Talebinde Bulunun")]
        Uyari = 2,
        [StringValue("Carini Risk Limiti Aşılmıştır. Lütfen Ödeme Talebinde Bulunun")]
        Uyari_Goruntulendi = 2,
        [StringValue("Carini Risk Limiti Aşılmıştır. Lütfen Ödeme Talebinde Bulunun")]
        RiskAsimi_KaydetInsin = 2,
    }


    /// <summary>
    /// Zero is Gosterme, so an unset PLU type reads as Gosterme.
    /// </summary>
    public enum PLUTur
    {
        [StringValue("GÖSTERME")]
        Gosterme = 0,
        [StringValue("GÖSTER")]
        Goster = 1,
        [StringValue("GÖSTER VE TART")]
        GosterveTart = 2
    }

    /// <summary>
    /// Event numbers run 1 to 6 and every alias below reuses one of them, so EnumToList on this
    /// type yields six entries.
    /// </summary>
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
        /// The blank line below does not detach the attribute; it still belongs to InposIslemi.
        /// </summary>
        [StringValue("Inpos Islemi")]

        InposIslemi = 5,
        [StringValue("Satış İşlemi")]
        Satis = 6,
        // Other spellings used by the screens; a spelling of the same event shares its number and text.
        [StringValue("Satış İşlemi")]
        SATIS = 6,
        [StringValue("Satış Satır Silme")]
        SepettenUrunCikmasi = 3,
        [StringValue("Satış Satır Silme")]
        FisSilme = 3,
        [StringValue("Satış Satır Silme")]
        Silindi = 3,
        [StringValue("Satış İptal")]
        SepetIptal = 4,
        [StringValue("Satış İptal")]
        MusaAdisyonIptal = 4,
        [StringValue("Satış İptal")]
        SiparisIptal = 4,
        [StringValue("Inpos Islemi")]
        POS = 5,
        [StringValue("Inpos Islemi")]
        Yazarkasa = 5,
        [StringValue("Inpos Islemi")]
        POS_Yazarkasa_Satislari = 5
    }

    /// <summary>
    /// Scale models are numbered 1 to 20 without gaps; 0 has no member, so an unset model gives a
    /// null caption.
    /// </summary>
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
        [StringValue("CAS")]
        Cas = 6,
        [StringValue("BIZERBA")]
        BIZERBA = 7,
        [StringValue("DIBAL")]
        DIBAL = 8,
        [StringValue("BAYKON")]
        Baykon = 9,
        [StringValue("CEDES")]
        Cedes = 10,
        [StringValue("HEALES1")]
        HEALES1 = 11,
        [StringValue("MINEBEA")]
        MINEBEA = 12,
        [StringValue("SIMGE")]
        Simge = 13,
        [StringValue("TD MOBILE7")]
        Td_Mobile7 = 14,
        [StringValue("XM60 XK3190")]
        XM60_XK3190 = 15,
        [StringValue("A2")]
        A2 = 16,
        [StringValue("SECURITY SM-006")]
        SECURITY_SM_006 = 17,
        [StringValue("TOLEDO GOSSEN")]
        ToledoGossen = 18,
        [StringValue("YARMARK TSB08")]
        YarmarkTSB08 = 19,
        [StringValue("DOGLAS N3")]
        doglasN3 = 20,
    }

    /// <summary>
    /// Numbering starts at 1, so 0 has no member.
    /// </summary>
    public enum RaporlamaEkranlari
    {
        [StringValue("CARİ EKSTRE RAPORU")]
        CariEkstreRaporu =1,
        [StringValue("CARİ EKSTRE STOKLU DÖKÜM")]
        CariExtreStokluDokum = 2
    }

    /// <summary>
    /// Reflection helpers for any enum; nothing is cached, so every caption lookup reflects again.
    /// </summary>
    public static class MyEnum
    {
        /// <summary>
        /// Same lookup as the StringValue extension below, written for a plain static call.
        /// </summary>
        public static string GetStringValue(Enum value)
        {
            string output = null;
            Type type = value.GetType();

            FieldInfo fi = type.GetField(value.ToString());
            // An undefined number such as (OdemeTipi)5 formats as "5", which names no field, so
            // null is returned.
            if (fi == null)
            {
                return output;
            }
            StringValue[] attrs =
               fi.GetCustomAttributes(typeof(StringValue),
                                       false) as StringValue[];
            // Only the first attribute counts; a member without one gives null.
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
            // For an alias group ToString returns just one of the names, for example one spelling
            // of 70, and since every spelling here carries the same text the caption comes out the
            // same.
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
            // Rejects any T that is not an enum, for example int, with an ArgumentException before
            // anything is read.
            if (enumType.BaseType != typeof(Enum))
                throw new ArgumentException("T must be of type System.Enum");
            // Values come sorted by number, which is ascending for the non-negative numbers used
            // here.
            Array enumValArray = Enum.GetValues(enumType);

            // Capacity is the count of names, an upper bound once duplicate numbers are dropped.
            List<T> enumValList = new List<T>(enumValArray.Length);

            // Distinct keeps the first of each number in that sorted order, so OdemeTipi gives 18
            // entries: 0, 1 to 4, 20, 21, 61, 63, 70 to 72 and 99 to 104.
            foreach (int val in enumValArray.Cast<int>().Distinct())
            {
                // Parsing the number again yields the member itself. Enum.GetValues lists a value
                // once per name, so a value with other spellings is taken once.
                enumValList.Add((T)Enum.Parse(enumType, val.ToString()));
            }
            return enumValList;
        }
    }
}
