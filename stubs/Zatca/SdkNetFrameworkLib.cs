// Stand-in for SDKNETFrameWorkLib (ZATCA SDK wrapper for .NET Framework: BLL.HashingValidator, QRValidator,
// EInvoiceSigningLogic, EInvoiceValidator and GeneralLogic.Result): the same work as the Zatca.EInvoice.SDK stand-in,
// on invoice files.
using System;
using Zatca.Internal;

namespace SDKNETFrameWorkLib.GeneralLogic
{
    public class Result
    {
        public bool IsValid { get; set; }
        public string ResultedValue { get; set; }
        public string ErrorMessage { get; set; }

        internal static Result Of(Func<string> work)
        {
            try { return new Result { IsValid = true, ResultedValue = work() }; }
            catch (Exception ex) { return new Result { IsValid = false, ErrorMessage = ex.Message }; }
        }
    }
}

namespace SDKNETFrameWorkLib.BLL
{
    using SDKNETFrameWorkLib.GeneralLogic;

    public class HashingValidator
    {
        /// <summary>The invoice hash of the invoice file.</summary>
        public Result GenerateEInvoiceHashing(string xmlFilePath) => Result.Of(() => Invoice.Hash(Invoice.LoadFile(xmlFilePath)));
    }

    public class QRValidator
    {
        /// <summary>The QR text of the invoice file.</summary>
        public Result GenerateEInvoiceQRCode(string xmlFilePath) => Result.Of(() => Invoice.QR(Invoice.LoadFile(xmlFilePath)));
    }

    public class EInvoiceSigningLogic
    {
        /// <summary>The invoice file's XML with the placeholder signature.</summary>
        public Result SignDocument(string xmlFilePath, string certificateContent, string privateKeyContent) => Result.Of(() =>
        {
            if (string.IsNullOrWhiteSpace(certificateContent) || string.IsNullOrWhiteSpace(privateKeyContent))
                throw new ArgumentException("The certificate or the private key is empty.");
            return Invoice.PlaceholderSigned(Invoice.LoadFile(xmlFilePath), certificateContent.Trim()).OuterXml;
        });
    }

    /// <summary>The invoice validator (SelvaVan only creates it).</summary>
    public class EInvoiceValidator { }
}
