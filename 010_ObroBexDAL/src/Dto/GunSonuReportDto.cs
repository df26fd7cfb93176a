/*
 * One day-end report line: a payment caption and its amount, both held as text.
 */
namespace ObroBex.DAL.Dto
{
    public class GunSonuReportDto
    {
        public string OdemeAdi { get; set; }
        public string TUTAR { get; set; }
    }
}
