namespace ObroBex.DAL.Models
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    using System.Data.Entity.Spatial;
    
    /// <summary>
    /// Print layout. TASARIM_DETAY has no length limit, so a full layout definition fits in it.
    /// </summary>
    public class DP_TASARIM
    {
        public int ID { get; set; }
        public Nullable<int> TASARIM_TURU { get; set; }
        public string TASARIM_ADI { get; set; }
        public string TASARIM_DETAY { get; set; }
        public Nullable<bool> DURUM { get; set; }
    }
}
