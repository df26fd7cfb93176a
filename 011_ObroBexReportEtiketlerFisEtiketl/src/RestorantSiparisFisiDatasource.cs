/*
 * Declares two plain data holders with public get/set properties and no logic. One carries per-row
 * string values and the other carries single string values plus a byte array; neither references,
 * initializes or validates the other.
 */
namespace ObroBex.Report.Etiketler.FisEtiketleri
{
    public class RestorantSiparisFisiDto
    {
        public string UrunAdi { get; set; }
        public string Adet { get; set; }
        public string Fiyat { get; set; }
        public string Tutar { get; set; }
        public string Kdv { get; set; }
    }

    public class RestorantSiparisFisiParametreDto
    {
        public string FisNo { get; set; }
        public string Tarih { get; set; }
        public string MasaBilgisi { get; set; }
        public string Kasiyer { get; set; }
        public string AraToplam { get; set; }
        public string KdvToplam { get; set; }
        public string GenelToplam { get; set; }
        public string FirmaAdi { get; set; }
        public string Adres { get; set; }
        public string Telefon { get; set; }
        /// <summary>
        /// The only non-string member; it stays null unless a caller assigns it, since nothing here
        /// initializes it.
        /// </summary>
        public byte[] Logo { get; set; }
    }
}
