namespace ObroBex.DAL.Models
{
    using System;
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    using System.Data.Entity.Spatial;
    
    /// <summary>
    /// Seating spot such as a table. AREAID is nullable, so a spot may belong to no area.
    /// </summary>
    public class DP_VARLIK
    {
        public int ID { get; set; }
        public string NAME { get; set; }
        public Nullable<int> AREAID { get; set; }
        public Nullable<bool> ACTIVE { get; set; }
    }
}
