/*
 * Maps a record pairing an optional DATE and unbounded TELNR text with an optional CLCARDID
 * integer reference.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace ObroBex.DAL.Models
{
    public class DP_CALLERID
    {
        public int ID { get; set; }
        public DateTime? DATE { get; set; }
        public string TELNR { get; set; }
        public int? CLCARDID { get; set; }
    }
}
