// Shared work of the ZATCA stand-ins (Zatca.EInvoice.SDK, SDKNETFrameWorkLib, TassheelQRLib): the invoice hash, the
// TLV QR text and the placeholder signature, following ZATCA's published e-invoice rules.
using System;
using System.IO;
using System.Security.Cryptography;
using System.Security.Cryptography.Xml;
using System.Text;
using System.Xml;

namespace Zatca.Internal
{
    internal static class Invoice
    {
        public const string InvoiceNs = "urn:oasis:names:specification:ubl:schema:xsd:Invoice-2";
        public const string CacNs = "urn:oasis:names:specification:ubl:schema:xsd:CommonAggregateComponents-2";
        public const string CbcNs = "urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2";
        public const string ExtNs = "urn:oasis:names:specification:ubl:schema:xsd:CommonExtensionComponents-2";
        public const string DsNs = "http://www.w3.org/2000/09/xmldsig#";

        static XmlNamespaceManager Names(XmlDocument doc)
        {
            var ns = new XmlNamespaceManager(doc.NameTable);
            ns.AddNamespace("inv", InvoiceNs);
            ns.AddNamespace("cac", CacNs);
            ns.AddNamespace("cbc", CbcNs);
            ns.AddNamespace("ext", ExtNs);
            ns.AddNamespace("ds", DsNs);
            return ns;
        }

        /// <summary>The invoice hash: the invoice without ext:UBLExtensions, cac:Signature and the QR document
        /// reference, canonicalized (C14N), SHA-256, Base64.</summary>
        public static string Hash(XmlDocument invoice)
        {
            if (invoice?.DocumentElement == null) throw new ArgumentException("The invoice document is empty.");
            var copy = new XmlDocument { PreserveWhitespace = true };
            copy.LoadXml(invoice.OuterXml);
            var ns = Names(copy);
            foreach (var path in new[] { "/*/ext:UBLExtensions", "/*/cac:Signature", "/*/cac:AdditionalDocumentReference[cbc:ID='QR']" })
                foreach (XmlNode n in copy.SelectNodes(path, ns)) n.ParentNode.RemoveChild(n);
            var c14n = new XmlDsigC14NTransform(false);
            c14n.LoadInput(copy);
            using (var canonical = (Stream)c14n.GetOutput(typeof(Stream)))
            using (var sha = SHA256.Create())
                return Convert.ToBase64String(sha.ComputeHash(canonical));
        }

        static string Text(XmlDocument doc, string path) => doc.SelectSingleNode(path, Names(doc))?.InnerText?.Trim() ?? "";

        /// <summary>The QR text of an invoice: TLV of seller name, VAT number, time stamp, total with VAT, VAT total,
        /// invoice hash and (when the invoice carries one) the signature value; Base64.</summary>
        public static string QR(XmlDocument invoice)
        {
            if (invoice?.DocumentElement == null) throw new ArgumentException("The invoice document is empty.");
            string party = "/*/cac:AccountingSupplierParty/cac:Party/";
            string date = Text(invoice, "/*/cbc:IssueDate"), time = Text(invoice, "/*/cbc:IssueTime");
            var values = new[]
            {
                Text(invoice, party + "cac:PartyLegalEntity/cbc:RegistrationName"),
                Text(invoice, party + "cac:PartyTaxScheme/cbc:CompanyID"),
                time == "" ? date : date + "T" + time,
                Text(invoice, "/*/cac:LegalMonetaryTotal/cbc:TaxInclusiveAmount"),
                Text(invoice, "/*/cac:TaxTotal/cbc:TaxAmount"),
                Hash(invoice),
                Text(invoice, "//ds:Signature/ds:SignatureValue"),
            };
            return Tlv(values);
        }

        /// <summary>Tag-length-value of the values (tags 1, 2, ...; UTF-8; empty values after the fifth are left out), Base64.</summary>
        public static string Tlv(params string[] values)
        {
            using (var ms = new MemoryStream())
            {
                for (int i = 0; i < values.Length; i++)
                {
                    var bytes = Encoding.UTF8.GetBytes(values[i] ?? "");
                    if (i >= 5 && bytes.Length == 0) continue;
                    if (bytes.Length > 255) throw new ArgumentException("QR value " + (i + 1) + " is longer than 255 bytes.");
                    ms.WriteByte((byte)(i + 1));
                    ms.WriteByte((byte)bytes.Length);
                    ms.Write(bytes, 0, bytes.Length);
                }
                return Convert.ToBase64String(ms.ToArray());
            }
        }

        /// <summary>A copy of the invoice with a placeholder signature in ext:UBLExtensions: the digest of the
        /// invoice hash and the certificate text as given, an empty signature value (no signing key can be used here).</summary>
        public static XmlDocument PlaceholderSigned(XmlDocument invoice, string certificate)
        {
            var doc = new XmlDocument { PreserveWhitespace = true };
            doc.LoadXml(invoice.OuterXml);
            var root = doc.DocumentElement;
            foreach (XmlNode n in root.SelectNodes("ext:UBLExtensions", Names(doc))) root.RemoveChild(n);
            string hash = Hash(doc);
            XmlElement E(XmlNode parent, string prefix, string name, string ns, string text = null)
            {
                var e = doc.CreateElement(prefix, name, ns);
                if (text != null) e.InnerText = text;
                parent.AppendChild(e);
                return e;
            }
            var extensions = doc.CreateElement("ext", "UBLExtensions", ExtNs);
            root.PrependChild(extensions);
            var extension = E(extensions, "ext", "UBLExtension", ExtNs);
            E(extension, "ext", "ExtensionURI", ExtNs, "urn:oasis:names:specification:ubl:dsig:enveloped:xades");
            var signature = E(E(extension, "ext", "ExtensionContent", ExtNs), "ds", "Signature", DsNs);
            signature.SetAttribute("Id", "signature");
            var reference = E(E(signature, "ds", "SignedInfo", DsNs), "ds", "Reference", DsNs);
            reference.SetAttribute("URI", "");
            E(reference, "ds", "DigestMethod", DsNs).SetAttribute("Algorithm", "http://www.w3.org/2001/04/xmlenc#sha256");
            E(reference, "ds", "DigestValue", DsNs, hash);
            E(signature, "ds", "SignatureValue", DsNs, "");
            E(E(E(signature, "ds", "KeyInfo", DsNs), "ds", "X509Data", DsNs), "ds", "X509Certificate", DsNs, certificate ?? "");
            return doc;
        }

        public static XmlDocument LoadFile(string path)
        {
            var doc = new XmlDocument { PreserveWhitespace = true };
            doc.Load(path);
            return doc;
        }
    }
}
