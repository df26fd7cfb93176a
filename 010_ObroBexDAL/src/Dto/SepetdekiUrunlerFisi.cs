/*
 * One basket line as printed on a receipt, each value already formatted as text.
 */
namespace ObroBex.DAL.Dto
{
    public class SepetdekiUrunlerFisi
    {
        public string UrunAdi { get; set; }
        public string Adet { get; set; }
        public string Kdv { get; set; }
        public string Fiyat { get; set; }
        public string Tutar { get; set; }
    }
}
