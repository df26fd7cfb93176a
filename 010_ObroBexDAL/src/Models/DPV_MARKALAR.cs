/*
 * Single-column entity whose only property, Mark, is its key.
 */
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;


namespace ObroBex.DAL.Models
{
    public class DPV_MARKALAR
    {
        [Key]
        public string Mark { get; set; }
    }
}
