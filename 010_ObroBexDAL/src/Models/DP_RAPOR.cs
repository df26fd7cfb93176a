namespace ObroBex.DAL.Models
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    using System.Data.Entity.Spatial;
    
    public class DP_RAPOR
    {
        public int ID { get; set; }
        [StringLength(50)]
        public string KODU { get; set; }
        [StringLength(50)]
        public string ADI { get; set; }
        public string RAPOR { get; set; }
        public Nullable<int> MODUL { get; set; }
        /// <summary>
        /// AKTIF is a nullable bool here while DP_RAPORLAR keeps Aktif as a nullable short, so
        /// moving values between them needs a conversion.
        /// </summary>
        public Nullable<bool> AKTIF { get; set; }
        [StringLength(500)]
        public string Yetkili { get; set; }
        public Nullable<int> Sira { get; set; }
        [StringLength(100)]
        public string Ikon { get; set; }
    }
}
