/*
 * Carries the outcome of a collection or payment for showing or printing. Only Tarih is a
 * DateTime; amounts, balances and slip number are text, so formatting happens before they are set.
 */
namespace ObroBex.DAL.Dto
{
    using System;

    public class TahsilatOdemeResultDto
    {
        public string Mesaj { get; set; }
        public string Tutar { get; set; }
        public string FisNo { get; set; }
        public DateTime Tarih { get; set; }
        public string MusteriAdi { get; set; }
        public string Aciklama { get; set; }
        public string SonBakiye { get; set; }
        public string KalanBakiye { get; set; }
        public string Baslik { get; set; }
        public string IslemYapanLabel { get; set; }
    }
}
