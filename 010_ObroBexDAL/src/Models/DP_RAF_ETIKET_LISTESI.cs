namespace ObroBex.DAL.Models
{
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;
    using System.Data.Entity.Spatial;
    
    /// <summary>
    /// Shelf label list entry. It pairs a stock reference with a salesman reference, and both are
    /// non-nullable ints.
    /// </summary>
    public class DP_RAF_ETIKET_LISTESI
    {
        public int ID { get; set; }
        public int STOCKREF { get; set; }
        public int SALESMANREF { get; set; }
    }
}
