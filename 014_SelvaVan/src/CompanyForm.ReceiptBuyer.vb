''' <summary>
''' The part of CompanyForm that works with a receipt's e-invoice buyer (VAT.AccountingCustomerClass,
''' the one shared buyer the receipt's save and XML read). Apart because VAT.vb waits for the ZATCA
''' stand-ins.
''' </summary>
Partial Public Class CompanyForm

    ''' <summary>Shows a receipt's stored buyer; the form then collects the buyer for the receipt.</summary>
    Friend Sub PopulateCustomerData(account As VAT.AccountingCustomerClass)
        ForReceipt = True
        If account Is Nothing Then Exit Sub
        CompanyName_TXT.Text = account.RegistrationName
        CRN_TXT.Text = account.CRN
        TaxRecord_TXT.Text = account.PartyTax_CompanyID
        StreetName_TXT.Text = account.StreetName
        BuildingNumber_TXT.Text = account.BuildingNumber
        PlotIdentification_TXT.Text = account.PlotIdentification
        CitySubdivisionName_TXT.Text = account.CitySubdivisionName
        CityName_TXT.Text = account.CityName
        PostalCode_TXT.Text = account.PostalZone
        CountrySubEntity_TXT.Text = account.CountrySubentity
        CountryCode_TXT.Text = account.CountryCode
        Phone_TXT.Text = account.Phone
    End Sub

    ''' <summary>Puts what was entered into the shared buyer the receipt saves with its e-invoice.</summary>
    Private Sub OnBuyerSaved()
        Dim buyer As VAT.AccountingCustomerClass = VAT.AccountingCustomerClass.GetInstance()
        buyer.RegistrationName = CompanyName_TXT.Text.Trim
        buyer.CRN = CRN_TXT.Text.Trim
        buyer.PartyTax_CompanyID = TaxRecord_TXT.Text.Trim
        buyer.StreetName = StreetName_TXT.Text.Trim
        buyer.BuildingNumber = BuildingNumber_TXT.Text.Trim
        buyer.PlotIdentification = PlotIdentification_TXT.Text.Trim
        buyer.CitySubdivisionName = CitySubdivisionName_TXT.Text.Trim
        buyer.CityName = CityName_TXT.Text.Trim
        buyer.PostalZone = PostalCode_TXT.Text.Trim
        buyer.CountrySubentity = CountrySubEntity_TXT.Text.Trim
        buyer.CountryCode = CountryCode_TXT.Text.Trim
        buyer.Phone = Phone_TXT.Text.Trim
    End Sub

End Class
