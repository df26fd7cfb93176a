/*
 * Plain entity shape read through Entity Framework. Each property maps to one column, and nullable
 * types accept missing values. The StringLength limits are checked when Entity Framework validates
 * the entity.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace ObroBex.DAL.Models
{
    public class DPV_AJANDA
    {
        /// <summary>
        /// There is no [Key] attribute, so EF takes ID as the key by its naming convention.
        /// DatabaseGenerated None means the caller must supply the value on insert.
        /// </summary>
        [DatabaseGenerated(DatabaseGeneratedOption.None)]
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

        [StringLength(17)]
        public string Kodu { get; set; }

        [StringLength(201)]
        public string CariAdi { get; set; }
    }
}
