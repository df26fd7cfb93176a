using System;
using Newtonsoft.Json;

namespace BaseClass
{
    /// <summary>
    /// Settings of MConfig.cfg (Base64 JSON beside the program): local SQL Server, database, user,
    /// password and the licence date. The values are static, so the repositories read them as
    /// MConfigClass.SqlServer; JsonConvert.DeserializeObject&lt;MConfigClass&gt; fills them, because
    /// Json.NET also sets static members marked [JsonProperty].
    /// </summary>
    public class MConfigClass
    {
        [JsonProperty] public static string SqlServer { get; set; }
        [JsonProperty] public static string Database { get; set; }
        [JsonProperty] public static string Username { get; set; }
        [JsonProperty] public static string Password { get; set; }

        /// <summary>
        /// Licence end date, parsed by the callers and handed to LisansKontrol.Check. A date missing from the file or not
        /// readable as a date reads as the earliest date, so the check refuses (the callers parse it on a worker thread,
        /// where a parse error would end the check unseen).
        /// </summary>
        [JsonProperty] public static string SonIslemTarihi
        {
            get => DateTime.TryParse(sonIslemTarihi, out _) ? sonIslemTarihi : DateTime.MinValue.ToString();
            set => sonIslemTarihi = value;
        }
        private static string sonIslemTarihi;

        /// <summary>Product grid size of the sales screen; 6 columns as TerminalAyarDto, 5 rows unless the file says otherwise.</summary>
        [JsonProperty] public static int UrunSutunSayisi { get; set; } = 6;
        [JsonProperty] public static int UrunSatirSayisi { get; set; } = 5;

        /// <summary>Page of the product grid shown now (0 = first page); kept in memory only.</summary>
        public static int SayfaAdi { get; set; }

        public static int GetUrunSutunCount()
        {
            return UrunSutunSayisi > 0 ? UrunSutunSayisi : 1;
        }

        public static int GetUrunSatirCount()
        {
            return UrunSatirSayisi > 0 ? UrunSatirSayisi : 1;
        }
    }
}
