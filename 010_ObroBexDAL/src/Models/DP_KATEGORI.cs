/*
 * Maps a record with an ID, ADI and KARSILIK text limited to 50 characters each, an unbounded
 * RESIM_URL, an optional SIRALAMA int, an optional DURUM flag, and 50-character BackGround and
 * ForeGround strings.
 */
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace ObroBex.DAL.Models
{
    public class DP_KATEGORI
    {
        public int ID { get; set; }
        [StringLength(50)]
        public string ADI { get; set; }
        [StringLength(50)]
        public string KARSILIK { get; set; }
        public string RESIM_URL { get; set; }
        public int? SIRALAMA { get; set; }
        public bool? DURUM { get; set; }
        [StringLength(50)]
        public string BackGround { get; set; }
        [StringLength(50)]
        public string ForeGround { get; set; }
    }
}
