// Stand-in for the UblLarsen.Ubl2 library (UBL 2.1 object model: UblLarsen.Ubl2, .Cac, .Udt): plain classes with the
// properties SelvaVan sets, serializable by XmlSerializer to UBL 2.1 invoice XML (elements in the UBL namespaces and
// in the order of the UBL 2.1 schema). Basic values take plain strings/numbers through implicit conversions.
using System.Xml.Serialization;

namespace UblLarsen.Ubl2
{
    internal static class Ns
    {
        public const string Invoice = "urn:oasis:names:specification:ubl:schema:xsd:Invoice-2";
        public const string Cac = "urn:oasis:names:specification:ubl:schema:xsd:CommonAggregateComponents-2";
        public const string Cbc = "urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2";
    }

    /// <summary>A UBL 2.1 invoice.</summary>
    [XmlRoot("Invoice", Namespace = Ns.Invoice)]
    [XmlType(Namespace = Ns.Invoice)]
    public class InvoiceType
    {
        /// <summary>The prefixes declared on the root element (cac and cbc; more can be added).</summary>
        [XmlNamespaceDeclarations]
        public XmlSerializerNamespaces Xmlns { get; set; } = NewNamespaces();

        static XmlSerializerNamespaces NewNamespaces()
        {
            var ns = new XmlSerializerNamespaces();
            ns.Add("cac", Ns.Cac);
            ns.Add("cbc", Ns.Cbc);
            return ns;
        }

        [XmlElement(Namespace = Ns.Cbc)] public Udt.IdentifierType ProfileID { get; set; }
        [XmlElement(Namespace = Ns.Cbc)] public Udt.IdentifierType ID { get; set; }
        [XmlElement(Namespace = Ns.Cbc)] public Udt.IdentifierType UUID { get; set; }
        [XmlElement(Namespace = Ns.Cbc)] public Udt.DateType IssueDate { get; set; }
        [XmlElement(Namespace = Ns.Cbc)] public Udt.TimeType IssueTime { get; set; }
        [XmlElement(Namespace = Ns.Cbc)] public Udt.CodeType InvoiceTypeCode { get; set; }
        [XmlElement("Note", Namespace = Ns.Cbc)] public Udt.TextType[] Note { get; set; }
        [XmlElement(Namespace = Ns.Cbc)] public Udt.CodeType DocumentCurrencyCode { get; set; }
        [XmlElement(Namespace = Ns.Cbc)] public Udt.CodeType TaxCurrencyCode { get; set; }
        [XmlElement("BillingReference", Namespace = Ns.Cac)] public Cac.BillingReferenceType[] BillingReference { get; set; }
        [XmlElement("AdditionalDocumentReference", Namespace = Ns.Cac)] public Cac.DocumentReferenceType[] AdditionalDocumentReference { get; set; }
        [XmlElement(Namespace = Ns.Cac)] public Cac.SupplierPartyType AccountingSupplierParty { get; set; }
        [XmlElement(Namespace = Ns.Cac)] public Cac.CustomerPartyType AccountingCustomerParty { get; set; }
        [XmlElement("Delivery", Namespace = Ns.Cac)] public Cac.DeliveryType[] Delivery { get; set; }
        [XmlElement("PaymentMeans", Namespace = Ns.Cac)] public Cac.PaymentMeansType[] PaymentMeans { get; set; }
        [XmlElement("AllowanceCharge", Namespace = Ns.Cac)] public Cac.AllowanceChargeType[] AllowanceCharge { get; set; }
        [XmlElement("TaxTotal", Namespace = Ns.Cac)] public Cac.TaxTotalType[] TaxTotal { get; set; }
        [XmlElement(Namespace = Ns.Cac)] public Cac.MonetaryTotalType LegalMonetaryTotal { get; set; }
        [XmlElement("InvoiceLine", Namespace = Ns.Cac)] public Cac.InvoiceLineType[] InvoiceLine { get; set; }
    }
}

namespace UblLarsen.Ubl2.Udt
{
    /// <summary>An amount with its currency.</summary>
    public class AmountType
    {
        [XmlAttribute] public string currencyID { get; set; }
        [XmlText] public decimal Value { get; set; }
    }

    /// <summary>A quantity with its unit.</summary>
    public class QuantityType
    {
        [XmlAttribute] public string unitCode { get; set; }
        [XmlText] public decimal Value { get; set; }
    }

    public class PercentType
    {
        [XmlText] public decimal Value { get; set; }
        public static implicit operator PercentType(decimal value) => new PercentType { Value = value };
    }

    public class CodeType
    {
        [XmlAttribute] public string name { get; set; }
        [XmlText] public string Value { get; set; }
        public static implicit operator CodeType(string value) => value == null ? null : new CodeType { Value = value };
    }

    public class TextType
    {
        [XmlAttribute] public string languageID { get; set; }
        [XmlText] public string Value { get; set; }
        public static implicit operator TextType(string value) => value == null ? null : new TextType { Value = value };
    }

    public class NameType
    {
        [XmlText] public string Value { get; set; }
        public static implicit operator NameType(string value) => value == null ? null : new NameType { Value = value };
    }

    public class IdentifierType
    {
        [XmlAttribute] public string schemeID { get; set; }
        [XmlAttribute] public string schemeAgencyID { get; set; }
        [XmlText] public string Value { get; set; }
        public static implicit operator IdentifierType(string value) => value == null ? null : new IdentifierType { Value = value };
    }

    /// <summary>A date as written in UBL (yyyy-MM-dd).</summary>
    public class DateType
    {
        [XmlText] public string Value { get; set; }
        public static implicit operator DateType(string value) => value == null ? null : new DateType { Value = value };
    }

    /// <summary>A time as written in UBL (HH:mm:ss).</summary>
    public class TimeType
    {
        [XmlText] public string Value { get; set; }
        public static implicit operator TimeType(string value) => value == null ? null : new TimeType { Value = value };
    }

    /// <summary>Embedded binary content (written as Base64).</summary>
    public class BinaryObjectType
    {
        [XmlAttribute] public string mimeCode { get; set; }
        [XmlText] public byte[] Value { get; set; }
    }
}

namespace UblLarsen.Ubl2.Cac
{
    using UblLarsen.Ubl2.Udt;

    public class BillingReferenceType
    {
        [XmlElement(Namespace = Ns.Cac)] public DocumentReferenceType InvoiceDocumentReference { get; set; }
    }

    public class DocumentReferenceType
    {
        [XmlElement(Namespace = Ns.Cbc)] public IdentifierType ID { get; set; }
        [XmlElement(Namespace = Ns.Cbc)] public IdentifierType UUID { get; set; }
        [XmlElement(Namespace = Ns.Cac)] public AttachmentType Attachment { get; set; }
    }

    public class AttachmentType
    {
        [XmlElement(Namespace = Ns.Cbc)] public BinaryObjectType EmbeddedDocumentBinaryObject { get; set; }
    }

    public class SupplierPartyType
    {
        [XmlElement(Namespace = Ns.Cac)] public PartyType Party { get; set; }
    }

    public class CustomerPartyType
    {
        [XmlElement(Namespace = Ns.Cac)] public PartyType Party { get; set; }
    }

    public class PartyType
    {
        [XmlElement("PartyIdentification", Namespace = Ns.Cac)] public PartyIdentificationType[] PartyIdentification { get; set; }
        [XmlElement(Namespace = Ns.Cac)] public AddressType PostalAddress { get; set; }
        [XmlElement("PartyTaxScheme", Namespace = Ns.Cac)] public PartyTaxSchemeType[] PartyTaxScheme { get; set; }
        [XmlElement("PartyLegalEntity", Namespace = Ns.Cac)] public PartyLegalEntityType[] PartyLegalEntity { get; set; }
    }

    public class PartyIdentificationType
    {
        [XmlElement(Namespace = Ns.Cbc)] public IdentifierType ID { get; set; }
    }

    public class AddressType
    {
        [XmlElement(Namespace = Ns.Cbc)] public NameType StreetName { get; set; }
        [XmlElement(Namespace = Ns.Cbc)] public TextType BuildingNumber { get; set; }
        [XmlElement(Namespace = Ns.Cbc)] public TextType PlotIdentification { get; set; }
        [XmlElement(Namespace = Ns.Cbc)] public NameType CitySubdivisionName { get; set; }
        [XmlElement(Namespace = Ns.Cbc)] public NameType CityName { get; set; }
        [XmlElement(Namespace = Ns.Cbc)] public TextType PostalZone { get; set; }
        [XmlElement(Namespace = Ns.Cbc)] public TextType CountrySubentity { get; set; }
        [XmlElement(Namespace = Ns.Cac)] public CountryType Country { get; set; }
    }

    public class CountryType
    {
        [XmlElement(Namespace = Ns.Cbc)] public CodeType IdentificationCode { get; set; }
    }

    public class PartyTaxSchemeType
    {
        [XmlElement(Namespace = Ns.Cbc)] public IdentifierType CompanyID { get; set; }
        [XmlElement(Namespace = Ns.Cac)] public TaxSchemeType TaxScheme { get; set; }
    }

    public class TaxSchemeType
    {
        [XmlElement(Namespace = Ns.Cbc)] public IdentifierType ID { get; set; }
    }

    public class PartyLegalEntityType
    {
        [XmlElement(Namespace = Ns.Cbc)] public NameType RegistrationName { get; set; }
    }

    public class DeliveryType
    {
        [XmlElement(Namespace = Ns.Cbc)] public DateType ActualDeliveryDate { get; set; }
    }

    public class PaymentMeansType
    {
        [XmlElement(Namespace = Ns.Cbc)] public CodeType PaymentMeansCode { get; set; }
        [XmlElement("InstructionNote", Namespace = Ns.Cbc)] public TextType[] InstructionNote { get; set; }
    }

    public class AllowanceChargeType
    {
        [XmlElement(Namespace = Ns.Cbc)] public bool ChargeIndicator { get; set; }
        [XmlElement("AllowanceChargeReason", Namespace = Ns.Cbc)] public TextType[] AllowanceChargeReason { get; set; }
        [XmlElement(Namespace = Ns.Cbc)] public AmountType Amount { get; set; }
        [XmlElement("TaxCategory", Namespace = Ns.Cac)] public TaxCategoryType[] TaxCategory { get; set; }
    }

    public class TaxCategoryType
    {
        [XmlElement(Namespace = Ns.Cbc)] public IdentifierType ID { get; set; }
        [XmlElement(Namespace = Ns.Cbc)] public PercentType Percent { get; set; }
        [XmlElement(Namespace = Ns.Cbc)] public CodeType TaxExemptionReasonCode { get; set; }
        [XmlElement("TaxExemptionReason", Namespace = Ns.Cbc)] public TextType[] TaxExemptionReason { get; set; }
        [XmlElement(Namespace = Ns.Cac)] public TaxSchemeType TaxScheme { get; set; }
    }

    public class TaxTotalType
    {
        [XmlElement(Namespace = Ns.Cbc)] public AmountType TaxAmount { get; set; }
        [XmlElement(Namespace = Ns.Cbc)] public AmountType RoundingAmount { get; set; }
        [XmlElement("TaxSubtotal", Namespace = Ns.Cac)] public TaxSubtotalType[] TaxSubtotal { get; set; }
    }

    public class TaxSubtotalType
    {
        [XmlElement(Namespace = Ns.Cbc)] public AmountType TaxableAmount { get; set; }
        [XmlElement(Namespace = Ns.Cbc)] public AmountType TaxAmount { get; set; }
        [XmlElement(Namespace = Ns.Cac)] public TaxCategoryType TaxCategory { get; set; }
    }

    public class MonetaryTotalType
    {
        [XmlElement(Namespace = Ns.Cbc)] public AmountType LineExtensionAmount { get; set; }
        [XmlElement(Namespace = Ns.Cbc)] public AmountType TaxExclusiveAmount { get; set; }
        [XmlElement(Namespace = Ns.Cbc)] public AmountType TaxInclusiveAmount { get; set; }
        [XmlElement(Namespace = Ns.Cbc)] public AmountType AllowanceTotalAmount { get; set; }
        [XmlElement(Namespace = Ns.Cbc)] public AmountType PrepaidAmount { get; set; }
        [XmlElement(Namespace = Ns.Cbc)] public AmountType PayableAmount { get; set; }
    }

    public class InvoiceLineType
    {
        [XmlElement(Namespace = Ns.Cbc)] public IdentifierType ID { get; set; }
        [XmlElement(Namespace = Ns.Cbc)] public QuantityType InvoicedQuantity { get; set; }
        [XmlElement(Namespace = Ns.Cbc)] public AmountType LineExtensionAmount { get; set; }
        [XmlElement("TaxTotal", Namespace = Ns.Cac)] public TaxTotalType[] TaxTotal { get; set; }
        [XmlElement(Namespace = Ns.Cac)] public ItemType Item { get; set; }
        [XmlElement(Namespace = Ns.Cac)] public PriceType Price { get; set; }
    }

    public class ItemType
    {
        [XmlElement(Namespace = Ns.Cbc)] public NameType Name { get; set; }
        [XmlElement("ClassifiedTaxCategory", Namespace = Ns.Cac)] public TaxCategoryType[] ClassifiedTaxCategory { get; set; }
    }

    public class PriceType
    {
        [XmlElement(Namespace = Ns.Cbc)] public AmountType PriceAmount { get; set; }
        [XmlElement("AllowanceCharge", Namespace = Ns.Cac)] public AllowanceChargeType[] AllowanceCharge { get; set; }
    }
}
