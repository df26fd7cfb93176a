/*
 * XmlSerializer shapes for a voucher document. ARPVOUCHERS holds a list of ARPVOUCHER, and each
 * voucher holds one TRANSACTIONS with a single TRANSACTION. That TRANSACTION holds one PAYMENTLIST
 * with a single PAYMENT. Nesting these classes inside kredi_xml keeps them apart from same-named
 * classes in the other XML containers. Element names come from the XmlElement attributes rather
 * than the property names, so TCAMOUNT, for example, is written as TC_AMOUNT.
 */
using System.Xml.Serialization;
using System.Collections.Generic;


namespace ObroBex.DAL.Xml
{
    public class kredi_xml
    {
        /// <summary>
        /// XmlRoot matters only when PAYMENT is serialized on its own. Nested under PAYMENT_LIST,
        /// its element name comes from the parent's XmlElement.
        /// </summary>
        [XmlRoot(ElementName = "PAYMENT")]
        public class PAYMENT
        {
            [XmlElement(ElementName = "DATE")]
            public string DATE { get; set; }
            [XmlElement(ElementName = "MODULENR")]
            public int MODULENR { get; set; }
            /// <summary>
            /// Value-type members such as int and double are always written, so an unset one
            /// appears as 0.
            /// </summary>
            [XmlElement(ElementName = "SIGN")]
            public int SIGN { get; set; }
            [XmlElement(ElementName = "TRCODE")]
            public int TRCODE { get; set; }
            [XmlElement(ElementName = "TOTAL")]
            public double TOTAL { get; set; }
            [XmlElement(ElementName = "PROCDATE")]
            public string PROCDATE { get; set; }
            [XmlElement(ElementName = "DISCOUNT_DUEDATE")]
            public string DISCOUNTDUEDATE { get; set; }
            [XmlElement(ElementName = "PAY_NO")]
            public int PAYNO { get; set; }
            [XmlElement(ElementName = "DISCTRDELLIST")]
            public int DISCTRDELLIST { get; set; }
        }

        [XmlRoot(ElementName = "PAYMENT_LIST")]
        public class PAYMENTLIST
        {
            [XmlElement(ElementName = "PAYMENT")]
            public PAYMENT PAYMENT { get; set; }
        }

        [XmlRoot(ElementName = "TRANSACTION")]
        public class TRANSACTION
        {
            [XmlElement(ElementName = "ARP_CODE")]
            public string ARPCODE { get; set; }
            [XmlElement(ElementName = "TRANNO")]
            public string TRANNO { get; set; }
            [XmlElement(ElementName = "CREDIT")]
            public double CREDIT { get; set; }
            [XmlElement(ElementName = "TC_AMOUNT")]
            public double TCAMOUNT { get; set; }
            [XmlElement(ElementName = "BNLN_TC_AMOUNT")]
            public double BNLNTCAMOUNT { get; set; }
            [XmlElement(ElementName = "PAYMENT_LIST")]
            public PAYMENTLIST PAYMENTLIST { get; set; }
            [XmlElement(ElementName = "BANKACC_CODE")]
            public string BANKACCCODE { get; set; }
            [XmlElement(ElementName = "DISTRIBUTION_TYPE_FNO")]
            public int DISTRIBUTIONTYPEFNO { get; set; }
        }

        [XmlRoot(ElementName = "TRANSACTIONS")]
        public class TRANSACTIONS
        {
            /// <summary>
            /// This is a single object, not a list, so serializing writes at most one TRANSACTION
            /// per voucher.
            /// </summary>
            [XmlElement(ElementName = "TRANSACTION")]
            public TRANSACTION TRANSACTION { get; set; }
        }

        [XmlRoot(ElementName = "ARP_VOUCHER")]
        public class ARPVOUCHER
        {
            [XmlElement(ElementName = "NUMBER")]
            public string NUMBER { get; set; }
            [XmlElement(ElementName = "DATE")]
            public string DATE { get; set; }
            [XmlElement(ElementName = "TYPE")]
            public int TYPE { get; set; }
            [XmlElement(ElementName = "TOTAL_CREDIT")]
            public double TOTALCREDIT { get; set; }
            [XmlElement(ElementName = "CURRSEL_TOTALS")]
            public int CURRSELTOTALS { get; set; }
            [XmlElement(ElementName = "TRANSACTIONS")]
            public TRANSACTIONS TRANSACTIONS { get; set; }
            [XmlElement(ElementName = "ARP_CODE")]
            public string ARPCODE { get; set; }
            [XmlElement(ElementName = "TIME")]
            public int TIME { get; set; }
            [XmlElement(ElementName = "BANKACC_CODE")]
            public string BANKACCCODE { get; set; }
            /// <summary>
            /// DBOP is written as an attribute of ARP_VOUCHER rather than as a child element. Null
            /// strings such as this one are left out of the output.
            /// </summary>
            [XmlAttribute(AttributeName = "DBOP")]
            public string DBOP { get; set; }
            /// <summary>
            /// XmlText places this string as text content directly inside ARP_VOUCHER, alongside
            /// its child elements.
            /// </summary>
            [XmlText]
            public string Text { get; set; }
        }

        [XmlRoot(ElementName = "ARP_VOUCHERS")]
        public class ARPVOUCHERS
        {
            /// <summary>
            /// With XmlElement on a List, each voucher becomes a repeated ARP_VOUCHER child with no
            /// extra wrapper element.
            /// </summary>
            [XmlElement(ElementName = "ARP_VOUCHER")]
            public List<ARPVOUCHER> ARPVOUCHER { get; set; }
        }

    }
}
