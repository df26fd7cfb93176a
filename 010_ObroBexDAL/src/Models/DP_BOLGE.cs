/*
 * Maps a record with an ID, an unbounded NAME and an optional ACTIVE flag, where null is distinct
 * from false.
 */
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace ObroBex.DAL.Models
{
    public class DP_BOLGE
    {
        public int ID { get; set; }
        public string NAME { get; set; }
        public bool? ACTIVE { get; set; }
    }
}
