/*
 * Single-column entity whose only property, COUNTRYNAME, also serves as its key.
 */
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace ObroBex.DAL.Models
{
    public class DPV_MENSEI
    {
        [Key]
        public string COUNTRYNAME { get; set; }
    }
}
