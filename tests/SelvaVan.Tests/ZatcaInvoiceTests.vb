Imports System.IO
Imports System.Xml

''' <summary>
''' The e-invoice XML of VAT (the ZATCA job): the UBL invoice built from the invoice values, written
''' as a file and hashed, through the ZATCA stand-ins (stubs/Zatca).
''' </summary>
Public Class ZatcaInvoiceTests
    <Fact>
    Public Sub SampleInvoiceIsWrittenAsUblAndHashed()
        Dim xmlFile = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xml")
        Try
            Dim invoice = Global.SelvaVan.VAT.PopulateInvoiceWithSampleData_Invoice(Global.SelvaVan.VAT.FillInv())
            Global.SelvaVan.VAT.SaveXML_File(invoice, xmlFile)

            Dim doc As New XmlDocument()
            doc.Load(xmlFile)
            ' The serializer's q1 prefix is turned into the default namespace.
            Assert.Equal("Invoice", doc.DocumentElement.Name)
            Assert.Equal("urn:oasis:names:specification:ubl:schema:xsd:Invoice-2", doc.DocumentElement.NamespaceURI)
            Dim ns As New XmlNamespaceManager(doc.NameTable)
            ns.AddNamespace("cac", "urn:oasis:names:specification:ubl:schema:xsd:CommonAggregateComponents-2")
            ns.AddNamespace("cbc", "urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2")
            ' One line of 1 x 100 with 15 tax per unit.
            Assert.Equal("100.00", doc.SelectSingleNode("/*/cac:LegalMonetaryTotal/cbc:TaxExclusiveAmount", ns).InnerText)
            Assert.Equal("115.00", doc.SelectSingleNode("/*/cac:LegalMonetaryTotal/cbc:PayableAmount", ns).InnerText)

            Dim hash = Global.SelvaVan.VAT.GetHashCodeForXML_Invoice_NewSDK(xmlFile)
            Assert.Equal(32, Convert.FromBase64String(hash).Length)
        Finally
            File.Delete(xmlFile)
        End Try
    End Sub
End Class
