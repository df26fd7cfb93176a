// Stand-in for TassheelQRLib (TassheelSoftClass.GenerateQRAsText): the ZATCA simplified-invoice QR text, the TLV of
// seller name, VAT number, time stamp, total with VAT and VAT total, Base64.
namespace TassheelQRLib
{
    public class TassheelSoftClass
    {
        public string GenerateQRAsText(string sellerName, string vatNumber, string timeStamp, string invoiceTotal, string vatTotal)
            => Zatca.Internal.Invoice.Tlv(sellerName, vatNumber, timeStamp, invoiceTotal, vatTotal);
    }
}
