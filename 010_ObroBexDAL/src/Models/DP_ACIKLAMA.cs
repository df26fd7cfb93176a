/*
 * Maps a text entry tied to a stock through STOCKREF, with an optional PRICE and an int ACTIVE
 * value; ID carries no [Key] attribute, so the key comes from naming conventions.
 */
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace ObroBex.DAL.Models
{
    public class DP_ACIKLAMA
    {
        public int ID { get; set; }
        [StringLength(250)]
        public string TEXT { get; set; }
        public int TYPE { get; set; }
        public int STOCKREF { get; set; }
        public int ACTIVE { get; set; }
        public double? PRICE { get; set; }
    }
}
