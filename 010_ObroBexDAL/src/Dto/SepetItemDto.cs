/*
 * One line of the sale basket: product, quantity, prices, VAT, discount and amount fields, its
 * position, and the full stock row.
 */
namespace ObroBex.DAL.Dto
{
    using ObroBex.DAL.Models;

    public class SepetItemDto
    {
        public string UrunAdi { get; set; }
        /// <summary>
        /// Nullable, so a missing stock figure stays distinct from zero.
        /// </summary>
        public decimal? KalanStokMiktari { get; set; }
        public int UrunId { get; set; }
        public decimal Miktar { get; set; }
        public decimal BirimFiyati { get; set; }
        /// <summary>
        /// KDV is a double while the money fields are decimal, so arithmetic mixing them needs an
        /// explicit cast.
        /// </summary>
        public double KDV { get; set; }
        public decimal IskontoOrani { get; set; }
        public decimal IskontoTutar { get; set; }
        public decimal Tutar { get; set; }
        public decimal AraTutar { get; set; }
        public decimal KDVTutar { get; set; }
        public int Sira { get; set; }
        public DPV_STOKLAR Stok { get; set; }
    }
}
