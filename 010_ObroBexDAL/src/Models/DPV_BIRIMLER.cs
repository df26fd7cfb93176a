/*
 * Single-column entity whose only property, Unitname, also serves as its key.
 */
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;


namespace ObroBex.DAL.Models
{
    public class DPV_BIRIMLER
    {
        [Key]
        public string Unitname { get; set; }
    }
}
