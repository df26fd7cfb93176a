namespace ObroBex.DAL.Models
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    using System.Data.Entity.Spatial;
    
    public class DP_RAPORLAR
    {
        public int Id { get; set; }
        [StringLength(50)]
        public string RaporKodu { get; set; }
        [StringLength(50)]
        public string RaporAdi { get; set; }
        public Nullable<int> Modul { get; set; }
        /// <summary>
        /// Aktif is a nullable short, so it can hold null and values other than 0 and 1.
        /// </summary>
        public Nullable<short> Aktif { get; set; }
        [StringLength(500)]
        public string Yetkili { get; set; }
        public string SqlSorgu { get; set; }
        public Nullable<int> Sira { get; set; }
        [StringLength(100)]
        public string Ikon { get; set; }
    }
}
