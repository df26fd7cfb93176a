/*
 * Maps one record with a user reference, two optional dates, a subject limited to 150 characters,
 * unbounded Aciklama and Sonuc text, and optional integer codes and links such as MusteriID.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace ObroBex.DAL.Models
{
    public class DP_AJANDA
    {
        public int ID { get; set; }
        public int? Kullanici { get; set; }
        public DateTime? Tarih { get; set; }
        public DateTime? Tarih2 { get; set; }
        [StringLength(150)]
        public string Konu { get; set; }
        public string Aciklama { get; set; }
        public string Sonuc { get; set; }
        public int? Durum { get; set; }
        public int? Periyot { get; set; }
        public int? MusteriID { get; set; }
        public int? FIS_GONDERIM_TURU { get; set; }
    }
}
