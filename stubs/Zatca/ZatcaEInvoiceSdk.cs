// Stand-in for the ZATCA e-invoicing SDK (Zatca.EInvoice.SDK, Zatca.EInvoice.SDK.Contracts.Models): invoice hash and
// QR computed for real from the invoice XML; signing is a plain stand-in that adds a placeholder signature (no signing
// certificate or key can be used here).
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Xml;
using Zatca.EInvoice.SDK.Contracts.Models;
using Zatca.Internal;

namespace Zatca.EInvoice.SDK.Contracts.Models
{
    public class HashResult
    {
        public bool IsValid { get; set; }
        public string Hash { get; set; }
        public string ErrorMessage { get; set; }
        public Exception Exception { get; set; }
    }

    public class QRResult
    {
        public bool IsValid { get; set; }
        public string QR { get; set; }
        public string ErrorMessage { get; set; }
    }

    /// <summary>One step of a signing run.</summary>
    public class StepResult
    {
        public string StepName { get; set; }
        public bool IsValid { get; set; }
        public List<string> ErrorMessages { get; set; } = new List<string>();
    }

    public class SignResult
    {
        public bool IsValid { get; set; }
        public List<StepResult> Steps { get; set; } = new List<StepResult>();
        public XmlDocument SignedEInvoice { get; set; }
        public string ErrorMessage { get; set; }

        /// <summary>Writes the signed invoice (UTF-8 without byte-order mark).</summary>
        public void SaveSignedEInvoice(string path)
        {
            if (SignedEInvoice == null) throw new InvalidOperationException("There is no signed invoice.");
            using (var w = XmlWriter.Create(path, new XmlWriterSettings { Encoding = new UTF8Encoding(false) }))
                SignedEInvoice.Save(w);
        }
    }
}

namespace Zatca.EInvoice.SDK
{
    public class EInvoiceHashGenerator
    {
        public HashResult GenerateEInvoiceHashing(XmlDocument eInvoice)
        {
            try { return new HashResult { IsValid = true, Hash = Invoice.Hash(eInvoice) }; }
            catch (Exception ex) { return new HashResult { IsValid = false, ErrorMessage = ex.Message, Exception = ex }; }
        }
    }

    public class EInvoiceQRGenerator
    {
        public QRResult GenerateEInvoiceQRCode(XmlDocument eInvoice)
        {
            try { return new QRResult { IsValid = true, QR = Invoice.QR(eInvoice) }; }
            catch (Exception ex) { return new QRResult { IsValid = false, ErrorMessage = ex.Message }; }
        }
    }

    public class EInvoiceSigner
    {
        /// <summary>Checks the certificate and key are given and adds the placeholder signature.</summary>
        public SignResult SignDocument(XmlDocument eInvoice, string certificateContent, string privateKeyContent)
        {
            var result = new SignResult();
            var check = new StepResult { StepName = "Certificate and private key" };
            if (string.IsNullOrWhiteSpace(certificateContent)) check.ErrorMessages.Add("The certificate is empty.");
            if (string.IsNullOrWhiteSpace(privateKeyContent)) check.ErrorMessages.Add("The private key is empty.");
            check.IsValid = check.ErrorMessages.Count == 0;
            result.Steps.Add(check);
            if (check.IsValid)
            {
                var sign = new StepResult { StepName = "Sign document" };
                try { result.SignedEInvoice = Invoice.PlaceholderSigned(eInvoice, certificateContent.Trim()); sign.IsValid = true; }
                catch (Exception ex) { sign.ErrorMessages.Add(ex.Message); }
                result.Steps.Add(sign);
            }
            result.IsValid = result.Steps.TrueForAll(s => s.IsValid);
            if (!result.IsValid) result.ErrorMessage = string.Join(" ", result.Steps.SelectMany(s => s.ErrorMessages));
            return result;
        }
    }
}
