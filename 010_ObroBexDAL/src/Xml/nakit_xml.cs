/*
 * XmlSerializer shapes for a document whose root, SDTRANSACTIONS, lists SD_TRANSACTION entries.
 * Each entry may carry an ATTACHMENT_ARP with one TRANSACTION, which in turn holds a PAYMENTLIST
 * with one PAYMENT. The classes sit inside nakit_xml so their names do not clash with the same
 * names in the other XML containers. Element and attribute names come from the attributes, not
 * from the property names.
 */
using System.Xml.Serialization;
using System.Collections.Generic;


namespace ObroBex.DAL.Xml
{
    public class nakit_xml
    {

        [XmlRoot(ElementName = "PAYMENT")]
        public class PAYMENT
        {
            [XmlElement(ElementName = "DATE")]
            public string DATE { get; set; }
            [XmlElement(ElementName = "MODULENR")]
            public int MODULENR { get; set; }
            [XmlElement(ElementName = "SIGN")]
            public int SIGN { get; set; }
            [XmlElement(ElementName = "TRCODE")]
            public int TRCODE { get; set; }
            [XmlElement(ElementName = "TOTAL")]
            public double TOTAL { get; set; }
            [XmlElement(ElementName = "PROCDATE")]
            public string PROCDATE { get; set; }
            /// <summary>
            /// TRRATE is an int, so it is always written and can only hold whole numbers.
            /// </summary>
            [XmlElement(ElementName = "TRRATE")]
            public int TRRATE { get; set; }
            [XmlElement(ElementName = "LINE_EXP")]
            public string LINEEXP { get; set; }
        }

        [XmlRoot(ElementName = "PAYMENT_LIST")]
        public class PAYMENTLIST
        {
            [XmlElement(ElementName = "PAYMENT")]
            public PAYMENT PAYMENT { get; set; }
        }


        /// <summary>
        /// Its nested TRANSACTION type belongs to ATTACHMENTARP and is a different type from the
        /// TRANSACTION classes in the other containers.
        /// </summary>
        [XmlRoot(ElementName = "ATTACHMENT_ARP")]
        public class ATTACHMENTARP
        {
            /// <summary>
            /// The property is named _TRANSACTION because C# forbids a member sharing the nested
            /// type's name. XmlElement still writes the element as TRANSACTION.
            /// </summary>
            [XmlElement(ElementName = "TRANSACTION")]
            public TRANSACTION _TRANSACTION { get; set; }


            [XmlRoot(ElementName = "TRANSACTION")]
            public class TRANSACTION
            {
                [XmlElement(ElementName = "ARP_CODE")]
                public string ARPCODE { get; set; }
                [XmlElement(ElementName = "TRANNO")]
                public string TRANNO { get; set; }
                [XmlElement(ElementName = "DESCRIPTION")]
                public string DESCRIPTION { get; set; }
                [XmlElement(ElementName = "CREDIT")]
                public double CREDIT { get; set; }
                [XmlElement(ElementName = "TC_AMOUNT")]
                public double TCAMOUNT { get; set; }
                /// <summary>
                /// PAYMENTLIST here resolves to nakit_xml.PAYMENTLIST, the enclosing container's
                /// class, which holds a single PAYMENT.
                /// </summary>
                [XmlElement(ElementName = "PAYMENT_LIST")]
                public PAYMENTLIST PAYMENTLIST { get; set; }
                [XmlElement(ElementName = "DOC_DATE")]
                public string DOCDATE { get; set; }
            }
        }

        [XmlRoot(ElementName = "SD_TRANSACTION")]
        public class SDTRANSACTION
        {
            [XmlElement(ElementName = "TYPE")]
            public int TYPE { get; set; }
            [XmlElement(ElementName = "SD_CODE")]
            public string SDCODE { get; set; }
            [XmlElement(ElementName = "DATE")]
            public string DATE { get; set; }
            /// <summary>
            /// HOUR, MINUTE and TIME are separate ints and are all always written. Nothing here
            /// keeps them consistent with each other or with DATE.
            /// </summary>
            [XmlElement(ElementName = "HOUR")]
            public int HOUR { get; set; }
            [XmlElement(ElementName = "MINUTE")]
            public int MINUTE { get; set; }
            [XmlElement(ElementName = "NUMBER")]
            public string NUMBER { get; set; }
            [XmlElement(ElementName = "MASTER_TITLE")]
            public string MASTERTITLE { get; set; }
            [XmlElement(ElementName = "DESCRIPTION")]
            public string DESCRIPTION { get; set; }
            [XmlElement(ElementName = "AMOUNT")]
            public int AMOUNT { get; set; }
            [XmlElement(ElementName = "TC_XRATE")]
            public int TCXRATE { get; set; }
            [XmlElement(ElementName = "TC_AMOUNT")]
            public double TCAMOUNT { get; set; }
            /// <summary>
            /// A null attachment leaves the ATTACHMENT_ARP element out entirely.
            /// </summary>
            [XmlElement(ElementName = "ATTACHMENT_ARP")]
            public ATTACHMENTARP ATTACHMENTARP { get; set; }
            [XmlElement(ElementName = "DOC_DATE")]
            public string DOCDATE { get; set; }
            [XmlElement(ElementName = "TIME")]
            public int TIME { get; set; }
            /// <summary>
            /// DBOP becomes an attribute on SD_TRANSACTION. Text, through XmlText, is written as
            /// bare text inside it next to the child elements.
            /// </summary>
            [XmlAttribute(AttributeName = "DBOP")]
            public string DBOP { get; set; }
            [XmlText]
            public string Text { get; set; }
        }

        [XmlRoot(ElementName = "SD_TRANSACTIONS")]
        public class SDTRANSACTIONS
        {
            /// <summary>
            /// Each entry is a repeated SD_TRANSACTION child of SD_TRANSACTIONS, with no wrapper
            /// between them.
            /// </summary>
            [XmlElement(ElementName = "SD_TRANSACTION")]
            public List<SDTRANSACTION> SDTRANSACTION { get; set; }
        }
    }
}
