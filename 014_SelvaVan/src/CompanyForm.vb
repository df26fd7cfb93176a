Imports System.Data.SqlClient

''' <summary>
''' A company customer (the buyer of a standard tax invoice): name, commercial registration, VAT
''' number and national address, kept in h_customerCompany. From the booking form it adds or edits
''' a company (CompanyId, IsRecordSaved); from a receipt it collects the buyer data the receipt's
''' e-invoice carries (PopulateCustomerData, CompanyForm.ReceiptBuyer.vb). Missing from the first commit;
''' written from its callers.
''' </summary>
Public Class CompanyForm

    ''' <summary>True when the form collects a receipt's buyer (the receipt stores it), not a company row.</summary>
    Private ForReceipt As Boolean

    Public Property CompanyId As Integer
    Public Property IsRecordSaved As Boolean

    Partial Private Sub OnBuyerSaved()
    End Sub

    Private Sub CompanyForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ForReceipt = ForReceipt OrElse Owner IsNot Nothing
        SetLang(gLang)
        If CompanyId > 0 AndAlso Not ForReceipt Then LoadRecord()
        If CountryCode_TXT.Text = "" Then CountryCode_TXT.Text = "SA"
    End Sub

    Private Sub SetLang(pLang As String)
        If pLang = "ar" Then Exit Sub
        Text = "Company"
        Label1.Text = "Company name"
        Label2.Text = "Commercial reg. (CRN)"
        Label3.Text = "VAT number"
        Label4.Text = "Street"
        Label5.Text = "Building no."
        Label6.Text = "Additional no."
        Label7.Text = "District"
        Label8.Text = "City"
        Label9.Text = "Postal code"
        Label10.Text = "Region"
        Label11.Text = "Country code"
        Label12.Text = "Phone"
        Save_BTN.Text = "Save"
        Close_BTN.Text = "Close"
    End Sub

    Private Sub LoadRecord()
        If Conn.State <> ConnectionState.Open Then OpenConn()
        Using cmd As New SqlCommand("SELECT * FROM h_customerCompany WHERE cc_id = @cc_id", Conn)
            cmd.Parameters.AddWithValue("@cc_id", CompanyId)
            Using dr As SqlDataReader = cmd.ExecuteReader()
                If Not dr.Read() Then Exit Sub
                CompanyName_TXT.Text = dr("cc_name").ToString
                CRN_TXT.Text = dr("crn").ToString
                TaxRecord_TXT.Text = dr("taxrecord").ToString
                StreetName_TXT.Text = dr("streetname").ToString
                BuildingNumber_TXT.Text = dr("buildingnumber").ToString
                PlotIdentification_TXT.Text = dr("plotidentification").ToString
                CitySubdivisionName_TXT.Text = dr("citysubdivisionname").ToString
                CityName_TXT.Text = dr("cityname").ToString
                PostalCode_TXT.Text = dr("postalcode").ToString
                CountrySubEntity_TXT.Text = dr("countrysubentity").ToString
                CountryCode_TXT.Text = dr("countrycode").ToString
                Phone_TXT.Text = dr("phone").ToString
            End Using
        End Using
    End Sub

    Private Sub Save_BTN_Click(sender As Object, e As EventArgs) Handles Save_BTN.Click
        If CompanyName_TXT.Text.Trim = "" Then
            XtraMessageBox.Show(IIf(gLang = "ar", "يجب إدخال اسم الشركة", "The company name must not be blank"))
            CompanyName_TXT.Focus()
            Exit Sub
        End If
        Try
            If ForReceipt Then
                OnBuyerSaved()
            Else
                SaveRecord()
            End If
            IsRecordSaved = True
            Close()
        Catch ex As Exception
            WriteLog("company:save:" & ex.Message)
            XtraMessageBox.Show(IIf(gLang = "ar", " لا يتم حفظ السجل", "Could Not Save Record") & vbCrLf & ex.Message)
        End Try
    End Sub

    Private Sub SaveRecord()
        If Conn.State <> ConnectionState.Open Then OpenConn()
        Dim sql As String
        If CompanyId > 0 Then
            sql = "UPDATE h_customerCompany SET cc_name = @cc_name, RegistrationName = @cc_name, CRN = @CRN, TaxRecord = @TaxRecord, StreetName = @StreetName, " &
                "BuildingNumber = @BuildingNumber, PlotIdentification = @PlotIdentification, CitySubdivisionName = @CitySubdivisionName, CityName = @CityName, " &
                "PostalCode = @PostalCode, CountrySubEntity = @CountrySubEntity, CountryCode = @CountryCode, Phone = @Phone WHERE cc_id = @cc_id"
        Else
            sql = "INSERT INTO h_customerCompany (cc_name, RegistrationName, CRN, TaxRecord, StreetName, BuildingNumber, PlotIdentification, CitySubdivisionName, " &
                "CityName, PostalCode, CountrySubEntity, CountryCode, Phone) VALUES (@cc_name, @cc_name, @CRN, @TaxRecord, @StreetName, @BuildingNumber, " &
                "@PlotIdentification, @CitySubdivisionName, @CityName, @PostalCode, @CountrySubEntity, @CountryCode, @Phone)"
        End If
        Using cmd As New SqlCommand(sql, Conn)
            With cmd.Parameters
                .AddWithValue("@cc_name", CompanyName_TXT.Text.Trim)
                .AddWithValue("@CRN", CRN_TXT.Text.Trim)
                .AddWithValue("@TaxRecord", If(TaxRecord_TXT.Text.Trim = "", CObj(DBNull.Value), TaxRecord_TXT.Text.Trim))
                .AddWithValue("@StreetName", StreetName_TXT.Text.Trim)
                .AddWithValue("@BuildingNumber", BuildingNumber_TXT.Text.Trim)
                .AddWithValue("@PlotIdentification", PlotIdentification_TXT.Text.Trim)
                .AddWithValue("@CitySubdivisionName", CitySubdivisionName_TXT.Text.Trim)
                .AddWithValue("@CityName", CityName_TXT.Text.Trim)
                .AddWithValue("@PostalCode", PostalCode_TXT.Text.Trim)
                .AddWithValue("@CountrySubEntity", CountrySubEntity_TXT.Text.Trim)
                .AddWithValue("@CountryCode", CountryCode_TXT.Text.Trim)
                .AddWithValue("@Phone", Phone_TXT.Text.Trim)
                .AddWithValue("@cc_id", CompanyId)
            End With
            cmd.ExecuteNonQuery()
        End Using
        If CompanyId <= 0 Then
            Using cmd As New SqlCommand("SELECT @@IDENTITY", Conn)
                CompanyId = CInt(cmd.ExecuteScalar())
            End Using
        End If
    End Sub

    Private Sub Close_BTN_Click(sender As Object, e As EventArgs) Handles Close_BTN.Click
        IsRecordSaved = False
        Close()
    End Sub

End Class
