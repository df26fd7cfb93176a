/*
 * Single-column entity whose only property, Group, also serves as its key.
 */
using System.ComponentModel.DataAnnotations;

namespace ObroBex.DAL.Models
{
    public class DPV_Grouplar
    {
        [Key]
        public string Group { get; set; }
    }
}
