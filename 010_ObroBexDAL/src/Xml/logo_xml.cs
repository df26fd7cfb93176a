/*
 * XmlSerializer shapes for a dispatch document. SALESDISPATCHES holds a list of DISPATCH, and each
 * DISPATCH has a TRANSACTIONS wrapper around a list of TRANSACTION lines. Unlike the single-item
 * wrappers in the other XML containers, both levels repeat here, so one document can carry many
 * dispatches with many lines each.
 */
using System;
using System.Collections.Generic;
using System.Xml.Serialization;


namespace ObroBex.DAL.Xml
{
    public class logo_xml
    {
        [XmlRoot(ElementName = "TRANSACTION")]
        public class TRANSACTION
        {
            [XmlElement(ElementName = "TYPE")]
            public int TYPE { get; set; }
            [XmlElement(ElementName = "MASTER_CODE")]
            public string MASTERCODE { get; set; }
            [XmlElement(ElementName = "QUANTITY")]
            public double QUANTITY { get; set; }
            [XmlElement(ElementName = "PRICE")]
            public double PRICE { get; set; }
            [XmlElement(ElementName = "UNIT_CODE")]
            public string UNITCODE { get; set; }
            /// <summary>
            /// UNITCONV1 and UNITCONV2 are doubles and are always written, so an unset pair
            /// serializes as 0 and 0.
            /// </summary>
            [XmlElement(ElementName = "UNIT_CONV1")]
            public double UNITCONV1 { get; set; }
            [XmlElement(ElementName = "UNIT_CONV2")]
            public double UNITCONV2 { get; set; }
            [XmlElement(ElementName = "VAT_INCLUDED")]
            public int VATINCLUDED { get; set; }
            [XmlElement(ElementName = "VAT_RATE")]
            public double VATRATE { get; set; }
            [XmlElement(ElementName = "SALEMANCODE")]
            public string SALEMANCODE { get; set; }
            [XmlElement(ElementName = "MASTER_DEF")]
            public string MASTERDEF { get; set; }
        }


        [XmlRoot(ElementName = "TRANSACTIONS")]
        public class TRANSACTIONS
        {
            /// <summary>
            /// Each item becomes a sibling TRANSACTION element inside TRANSACTIONS. A null list
            /// writes none and leaves the wrapper empty.
            /// </summary>
            [XmlElement(ElementName = "TRANSACTION")]
            public List<TRANSACTION> TRANSACTION { get; set; }
        }

        [XmlRoot(ElementName = "DISPATCH")]
        public class DISPATCH
        {
            /// <summary>
            /// TYPE is Int16 here, while TRANSACTION.TYPE is int. Both serialize as plain numbers
            /// and are always written.
            /// </summary>
            [XmlElement(ElementName = "TYPE")]
            public Int16 TYPE { get; set; }
            [XmlElement(ElementName = "NUMBER")]
            public string NUMBER { get; set; }
            [XmlElement(ElementName = "DATE")]
            public string DATE { get; set; }
            [XmlElement(ElementName = "TIME")]
            public int TIME { get; set; }
            [XmlElement(ElementName = "ARP_CODE")]
            public string ARPCODE { get; set; }
            [XmlElement(ElementName = "SALESMANCODE")]
            public string SALESMANCODE { get; set; }
            [XmlElement(ElementName = "TRANSACTIONS")]
            public TRANSACTIONS TRANSACTIONS { get; set; }
            /// <summary>
            /// DBOP goes on the DISPATCH element as an attribute and is omitted when null.
            /// </summary>
            [XmlAttribute(AttributeName = "DBOP")]
            public string DBOP { get; set; }
        }

        [XmlRoot(ElementName = "SALES_DISPATCHES")]
        public class SALESDISPATCHES
        {
            [XmlElement(ElementName = "DISPATCH")]
            public List<DISPATCH> DISPATCH { get; set; }
        }
    }
}
