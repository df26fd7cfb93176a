/*
 * Maps a record keyed by ID with a separate SABLONID int that always holds a value. It also has a
 * name of up to 50 characters, optional BASLANGICNO and SONNUMARA ints, and text of up to 500
 * characters.
 */
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace ObroBex.DAL.Models
{
    public class DP_FIS_SABLON
    {
        [Key]
        public int ID { get; set; }
        public int SABLONID { get; set; }
        [StringLength(50)]
        public string SABLONADI { get; set; }
        public int? BASLANGICNO { get; set; }
        public int? SONNUMARA { get; set; }
        [StringLength(500)]
        public string ACIKLAMA { get; set; }
    }
}
