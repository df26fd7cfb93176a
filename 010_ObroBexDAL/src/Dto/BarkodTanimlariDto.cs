/*
 * Carries one barcode-definition row for a product as a flat set of string properties with no
 * behaviour of its own.
 */
namespace ObroBex.DAL.Dto
{
    public class BarkodTanimlariDto
    {
        public string Name { get; set; }
        public string Name2 { get; set; }
        public string Code { get; set; }
        public string Group { get; set; }
        public string Specode { get; set; }
        public string Mark { get; set; }
        public string Unitname { get; set; }
        /// <summary>
        /// The four prices, VAT, amount and date are text too, so any parsing or number formatting
        /// is left to the code that fills or reads them.
        /// </summary>
        public string Price1 { get; set; }
        public string Price2 { get; set; }
        public string Price3 { get; set; }
        public string Price4 { get; set; }
        public string Barcode { get; set; }
        public string VAT { get; set; }
        public string Amount { get; set; }
        public string FiyatSonDegisimTarihi { get; set; }
        public string Mensei { get; set; }
        public string Aciklama { get; set; }
    }
}
