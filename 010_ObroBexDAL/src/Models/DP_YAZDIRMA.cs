namespace ObroBex.DAL.Models
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    using System.Data.Entity.Spatial;
    
    /// <summary>
    /// Per-stock printer routing. STOCKREF is nullable and PRINTERNAME is capped at 150 characters.
    /// </summary>
    public class DP_YAZDIRMA
    {
        public int ID { get; set; }
        public Nullable<int> STOCKREF { get; set; }
        [StringLength(150)]
        public string PRINTERNAME { get; set; }
        [StringLength(50)]
        public string AREA { get; set; }
    }
}
