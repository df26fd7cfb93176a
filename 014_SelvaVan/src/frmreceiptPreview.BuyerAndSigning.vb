' Reads and saves a receipt's buyer company details, builds the e-invoice data object from the
' form's controls, and signs the invoice XML file on disk. Buyer details live in the
' h_customerCompany table keyed by receipt ID and go through the shared connection Conn. FillInv2
' reads CustomerInfo for business-to-business invoices, so CustomerInfo must be filled before
' FillInv2 is called in that mode. FillInv2 also sets the form fields ICV and pihContent.
' SignInvoiceByFilePath works on a file path, so the invoice XML must already be written there
' before it is called.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Partial Public Class frmreceiptPreview
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Returns the buyer details from the first row whose R_ID matches. If no row matches, it
    ''' returns a new object with its default property values. NULL columns come back as empty
    ''' strings, because DBNull.ToString gives an empty string. The connection is not opened here,
    ''' so Conn must already be open. Phone is stored by the save method but is not among the
    ''' columns read here.
    ''' </summary>
    Private Function GetCustomerDataByReceiptId(receiptId As Integer) As VAT.AccountingCustomerClass
        Dim customer As New VAT.AccountingCustomerClass()
        Dim sql As String = "SELECT CRN, StreetName, BuildingNumber, PlotIdentification, CitySubdivisionName, CityName, PostalCode, CountrySubEntity, CountryCode, TaxRecord, RegistrationName FROM h_customerCompany WHERE R_ID = @ReceiptId"

        Using cmd As New SqlClient.SqlCommand(sql, Conn)
            cmd.Parameters.AddWithValue("@ReceiptId", receiptId)
            Using reader As SqlClient.SqlDataReader = cmd.ExecuteReader()
                If reader.Read() Then
                    customer.CRN = reader("CRN").ToString()
                    customer.StreetName = reader("StreetName").ToString()
                    customer.BuildingNumber = reader("BuildingNumber").ToString()
                    customer.PlotIdentification = reader("PlotIdentification").ToString()
                    customer.CitySubdivisionName = reader("CitySubdivisionName").ToString()
                    customer.CityName = reader("CityName").ToString()
                    ' The PostalCode column maps to PostalZone and TaxRecord maps to
                    ' PartyTax_CompanyID. The save method uses the same pairing, so renaming one
                    ' side means changing both methods.
                    customer.PostalZone = reader("PostalCode").ToString()
                    customer.CountrySubentity = reader("CountrySubEntity").ToString()
                    customer.CountryCode = reader("CountryCode").ToString()

                    customer.PartyTax_CompanyID = reader("TaxRecord").ToString()
                    customer.RegistrationName = reader("RegistrationName").ToString()
                End If
            End Using
        End Using
        Return customer
    End Function

    ''' <summary>
    ''' Does nothing when CustomerInfo is Nothing. It opens Conn only if Conn is Closed and leaves
    ''' it open afterwards.
    ''' </summary>
    Private Sub SaveOrUpdateCustomerCompanyInfo(receiptId As Integer)
        If CustomerInfo IsNot Nothing Then
            If Conn.State = ConnectionState.Closed Then
                Conn.Open()
            End If
            Dim sql As String
            Dim exists As Boolean = False

            ' Check if customer info exists
            Dim checkSql As String = "SELECT 1 FROM h_customerCompany WHERE R_ID = @ReceiptId"
            ' ExecuteScalar returns Nothing when no row matches, which selects the INSERT. If a
            ' row matches, the UPDATE runs instead and changes every row with that R_ID.
            Using checkCmd As New SqlClient.SqlCommand(checkSql, Conn)
                checkCmd.Parameters.AddWithValue("@ReceiptId", receiptId)
                Dim result = checkCmd.ExecuteScalar()
                exists = result IsNot Nothing
            End Using

            If exists Then
                ' Update existing record
                sql = "UPDATE h_customerCompany SET CRN = @CRN, StreetName = @StreetName, BuildingNumber = @BuildingNumber, PlotIdentification = @PlotIdentification, CitySubdivisionName = @CitySubdivisionName, CityName = @CityName, PostalCode = @PostalCode, CountrySubEntity = @CountrySubEntity, CountryCode = @CountryCode, TaxRecord = @TaxRecord, RegistrationName = @RegistrationName, Phone = @Phone WHERE R_ID = @ReceiptId"
            Else
                ' Insert new record
                sql = "INSERT INTO h_customerCompany (CRN, StreetName, BuildingNumber, PlotIdentification, CitySubdivisionName, CityName, PostalCode, CountrySubEntity, CountryCode, TaxRecord, RegistrationName, Phone, R_ID) VALUES (@CRN, @StreetName, @BuildingNumber, @PlotIdentification, @CitySubdivisionName, @CityName, @PostalCode, @CountrySubEntity, @CountryCode, @TaxRecord, @RegistrationName, @Phone, @ReceiptId)"
            End If

            ' Null or empty strings are sent as DBNull, so the column stores NULL rather than an
            ' empty string. For example, a StreetName of "" is saved as NULL, and
            ' GetCustomerDataByReceiptId reads it back as "".
            Using cmd As New SqlClient.SqlCommand(sql, Conn)
                cmd.Parameters.AddWithValue("@CRN", If(String.IsNullOrEmpty(CustomerInfo.CRN), DBNull.Value, CustomerInfo.CRN))
                cmd.Parameters.AddWithValue("@StreetName", If(String.IsNullOrEmpty(CustomerInfo.StreetName), DBNull.Value, CustomerInfo.StreetName))
                cmd.Parameters.AddWithValue("@BuildingNumber", If(String.IsNullOrEmpty(CustomerInfo.BuildingNumber), DBNull.Value, CustomerInfo.BuildingNumber))
                cmd.Parameters.AddWithValue("@PlotIdentification", If(String.IsNullOrEmpty(CustomerInfo.PlotIdentification), DBNull.Value, CustomerInfo.PlotIdentification))
                cmd.Parameters.AddWithValue("@CitySubdivisionName", If(String.IsNullOrEmpty(CustomerInfo.CitySubdivisionName), DBNull.Value, CustomerInfo.CitySubdivisionName))
                cmd.Parameters.AddWithValue("@CityName", If(String.IsNullOrEmpty(CustomerInfo.CityName), DBNull.Value, CustomerInfo.CityName))
                cmd.Parameters.AddWithValue("@PostalCode", If(String.IsNullOrEmpty(CustomerInfo.PostalZone), DBNull.Value, CustomerInfo.PostalZone))
                cmd.Parameters.AddWithValue("@CountrySubEntity", If(String.IsNullOrEmpty(CustomerInfo.CountrySubentity), DBNull.Value, CustomerInfo.CountrySubentity))
                cmd.Parameters.AddWithValue("@CountryCode", If(String.IsNullOrEmpty(CustomerInfo.CountryCode), DBNull.Value, CustomerInfo.CountryCode))
                cmd.Parameters.AddWithValue("@TaxRecord", If(String.IsNullOrEmpty(CustomerInfo.PartyTax_CompanyID), DBNull.Value, CustomerInfo.PartyTax_CompanyID))
                cmd.Parameters.AddWithValue("@RegistrationName", If(String.IsNullOrEmpty(CustomerInfo.RegistrationName), DBNull.Value, CustomerInfo.RegistrationName))
                cmd.Parameters.AddWithValue("@Phone", If(String.IsNullOrEmpty(CustomerInfo.Phone), DBNull.Value, CustomerInfo.Phone))
                cmd.Parameters.AddWithValue("@ReceiptId", receiptId)
                ' A database error is shown in a message box and not rethrown, so the method
                ' returns normally either way.
                Try
                    cmd.ExecuteNonQuery()

                Catch ex As Exception
                    MsgBox("Error saving or updating customer info: " & ex.Message)
                End Try
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Builds the invoice object from the form controls. If any step throws, the error is shown and
    ''' Nothing is returned, so callers never get a partial invoice.
    ''' </summary>
    Friend Function FillInv2(ByVal InvDate_Var As Date,
                             ByVal var_InvoiceTypeCode_Name As String, ByVal var_InovoiceTypeCode As String, Optional ByVal RefInvoiceForCreditAndDebit As String = "") As VAT.InvoiceResultClass
        ' Created outside the Try so the same object is filled in place and returned only when
        ' every step succeeds.
        Dim args As New VAT.InvoiceResultClass()
        Try

            With args

                ' A new GUID is made on every call, so building the same receipt twice gives two
                ' different UUIDs.
                .ID = ReceiptNoTextBox.Text.ToString()
                .UUID = Guid.NewGuid().ToString()
                ' The date comes from the timestamp control in year-month-day form. For example, 5
                ' March 2024 becomes "2024-03-05".
                .IssueDate = txttime_stamp.Value.ToString("yyyy-MM-dd")
                ' Date.Parse reads the time control's text under the current culture. The "HH"
                ' format then gives a 24-hour time, so a text of 2:05:09 PM becomes "14:05:09".
                .IssueTime = Date.Parse(Time_DTP_REC.Text).ToString("HH:mm:ss")
                .InvoiceTypeCode_Name_Simp_02_Or_Stand_01 = var_InvoiceTypeCode_Name.ToString
                .InvoiceTypeCode_Value = var_InovoiceTypeCode.ToString
                .Note_languageID_AR_Or_EN = "AR"
                .Note_Value = "sample"
                .DocumentCurrencyCode_SAR = "SAR"
                .TaxCurrencyCode_SAR = "SAR"
                ' Only credit and debit notes get a document reference.
                If var_InovoiceTypeCode.ToString = CStr(VAT.InovoiceTypeClass.List.CreditNote) Or var_InovoiceTypeCode = CStr(VAT.InovoiceTypeClass.List.DebitNote) Then
                    .InvoiceDocumentReference_ID = RefInvoiceForCreditAndDebit
                End If
                ' The counter and the previous hash are fetched once per build. They are kept in
                ' the form fields ICV and pihContent as well as on the invoice, so code elsewhere
                ' in the form can use the same values.
                ICV = GetNextICV().ToString()
                .AdditionalDocumentReference_ICV_ID = "ICV"
                .AdditionalDocumentReference_ICV_UUID = ICV
                pihContent = GetPreviousInvoiceHash()
                .AdditionalDocumentReference_PIH_Value = pihContent
                .AdditionalDocumentReference_QR_Value = ""

                ' The seller block is filled from fixed literals here, not from the database or
                ' the form.
                With .SupplierClass_Var
                    .CRN = "CRN"
                    .CRN_Value = "1010000000"
                    .StreetName = "شارع النموذج"
                    .BuildingNumber = "1234"
                    .PlotIdentification = ""
                    .CitySubdivisionName = "حي النموذج"
                    .CityName = "المدينة"
                    .PostalZone = "12345"
                    .CountryCode = "SA"
                    .PartyTax_CompanyID = "399999999900003"
                    .RegistrationName = "399999999900003"

                End With
                ' Index 1 is business-to-business and needs CustomerInfo to be loaded. If it is
                ' Nothing, the exception is caught and Nothing is returned. Any other
                ' index, including -1, is treated as a consumer invoice with an empty buyer.
                If ComboInvType.SelectedIndex = 1 Then  ''BtoB
                    With .CustomerClass_Var
                        .CRN = "CRN"
                        .CRN_Value = CustomerInfo.CRN
                        .StreetName = CustomerInfo.StreetName
                        .BuildingNumber = CustomerInfo.BuildingNumber
                        .PlotIdentification = CustomerInfo.PlotIdentification
                        .CitySubdivisionName = CustomerInfo.CitySubdivisionName
                        .CityName = CustomerInfo.CityName
                        .PostalZone = CustomerInfo.PostalZone
                        .CountrySubentity = CustomerInfo.CountrySubentity
                        .CountryCode = CustomerInfo.CountryCode
                        .PartyTax_CompanyID = CustomerInfo.PartyTax_CompanyID

                        .RegistrationName = CustomerInfo.RegistrationName

                    End With
                Else ''BtoC
                    With .CustomerClass_Var
                        .CRN = "CRN"
                        .CRN_Value = ""
                        .StreetName = ""
                        .BuildingNumber = ""
                        .PlotIdentification = ""
                        .CitySubdivisionName = ""
                        .CityName = ""
                        .PostalZone = ""
                        .CountrySubentity = ""
                        .CountryCode = ""
                        .PartyTax_CompanyID = ""
                        .RegistrationName = ""
                    End With
                End If

                ' The payment code is worked out from the payment mode for every invoice, but
                ' credit and debit notes override it with "10".
                Dim strPaymentCode As String = GetPaymentMeansCode(Mode_CMB.SelectedIndex)

                If var_InovoiceTypeCode.ToString = CStr(VAT.InovoiceTypeClass.List.CreditNote) Or var_InovoiceTypeCode = CStr(VAT.InovoiceTypeClass.List.DebitNote) Then

                    .PaymentMeans_Code = "10"

                Else

                    .PaymentMeans_Code = strPaymentCode

                End If

                .PaymentMeans_InstructionNote = "Payment Notes"
                Dim VAT_CAT As String
                Dim VAT_Presenet As Integer
                Dim VAT_AMOUNT As Decimal
                ' Picks the tax category. For index 1 the category is "O" at 0 percent with an
                ' exemption reason and a zero tax amount. For any other index the category is "S"
                ' at 15 percent, and the tax amount comes from the VAT total box.
                If ReceiptType_CMB.SelectedIndex = 1 Then '' MEANS NOT TAXABLE ZERO AMOUNT

                    VAT_CAT = "O"
                    VAT_Presenet = 0

                    .TaxExemptionReasonCode_Var = "VATEX-SA-OOS"
                    .TaxExemptionReason_Var = "Services outside scope of tax / Not subject to VAT"
                    VAT_AMOUNT = 0

                Else
                    VAT_CAT = "S"
                    VAT_Presenet = 15
                    ' CDec throws on text that is not numeric. The Catch then shows the message
                    ' and FillInv2 returns Nothing.
                    VAT_AMOUNT = CDec(txtvat_total.Text)
                End If

                ' The document-level allowance is zero and carries the same category and percent
                ' as the invoice.
                With .AllowanceCharge_Var

                    .AllowanceChargeReason = "discount"
                    .Amount = "0"

                    .TaxCategory_Var.ID_Value = VAT_CAT.ToString
                    .TaxCategory_Var.Percent = (VAT_Presenet).ToString
                End With

                ' The same VAT_AMOUNT is used for the document tax total and for the single line's
                ' tax, so the two always match. For example, a VAT box of 150 gives "150" in both
                ' places.
                .TaxAmount_ForAllInv = (VAT_AMOUNT).ToString

                .TaxCategory_ID_Value = VAT_CAT.ToString
                .TaxCategory_Percent_var = (VAT_Presenet).ToString
                ' The range 0 To 0 runs exactly once, so the invoice always has one line, named
                ' "Item 1", with quantity 1.
                For I As Integer = 0 To 0
                    Dim invLine As New VAT.InvoiceLineClass()


                    With invLine
                        .InvoicedQuantity_unitCode = "PCE"
                        .InvoicedQuantity_Value = "1"
                        .TaxTotal_TaxAmount = (VAT_AMOUNT).ToString
                        .Item_Name = "Item " & (I + 1).ToString
                        .Item_ClassifiedTaxCat_ID = VAT_CAT.ToString
                        .Item_ClassifiedTaxCat_Percent = (VAT_Presenet).ToString
                        ' The line price is copied from the taxable amount box as text, with no
                        ' parsing or reformatting.
                        .Price_PriceAmount = txtTaxableAmount.Text.ToString
                        With .Price_AllowanceCharge
                            .ChargeIndicator = True
                            .AllowanceChargeReason = "discount"
                            .Amount = "0"
                        End With
                    End With
                    .InvoiceLinesClass_Var.Add(invLine)
                Next
            End With
            Return args
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            Return Nothing
        End Try
    End Function

#Region " Sign Invoice"

    ''' <summary>
    ''' Signs the invoice XML at the given path and writes the signed document back over that same
    ''' file. Returns True only when the signer reports success. Any exception, such as a missing
    ''' file, bad XML or bad Base64, shows the error message and returns False.
    ''' </summary>
    Private Function SignInvoiceByFilePath(FilePath_var As String, SignWithPCSID As Boolean) As Boolean
        Try

            ' Whitespace is preserved so the XML is signed exactly as it was written to the file.
            Dim doc = New System.Xml.XmlDocument() With {.PreserveWhitespace = True}
            doc.Load(FilePath_var)

            Dim certificateText As String = ""
            ' With SignWithPCSID the Certificate field is used as it stands. Otherwise the Base64
            ' CSID token is decoded to UTF-8 text. When that token is empty, the certificate text
            ' stays empty.
            If SignWithPCSID = True Then
                certificateText = Certificate
            Else
                If CSID_BinarySecurityToken <> "" Then
                    certificateText = System.Text.Encoding.UTF8.GetString(Convert.FromBase64String(CSID_BinarySecurityToken))

                End If
            End If

            ' Instantiate the E-Invoice Signer
            Dim eInvoiceSigner = New Zatca.EInvoice.SDK.EInvoiceSigner()

            ' Sign the document using the Signer and the certificate and its private key
            Dim signResult = eInvoiceSigner.SignDocument(doc, certificateText, PrivateKey)

            ' Output the signed document data
            Dim resultMessage As New System.Text.StringBuilder()

            ' The overall IsValid result alone decides whether the signed file is saved.
            If signResult.IsValid Then

                Dim stepMessage As String = ""

                ' For each signing step, its name and validity are recorded. For a failed step,
                ' only its first error message is added.
                For i As Integer = 0 To signResult.Steps.Count - 1
                    If Not signResult.Steps(i).IsValid Then stepMessage = "Error: " & signResult.Steps(i).ErrorMessages(0).ToString & vbCrLf

                    resultMessage.AppendLine("Step Name: " & signResult.Steps(i).StepName.ToString)
                    resultMessage.AppendLine("Valid: " & signResult.Steps(i).IsValid.ToString)
                    If Not String.IsNullOrEmpty(stepMessage) Then resultMessage.AppendLine(stepMessage)
                    stepMessage = ""

                Next

                resultMessage.AppendLine(vbCrLf & signResult.SignedEInvoice.InnerXml.ToString)
                ' Writes the signed document over the input file, so the unsigned XML at that path
                ' is replaced.
                signResult.SaveSignedEInvoice(FilePath_var)

                Return True
            Else
                ' On failure, the same per-step report is built and then shown together with the
                ' signer's overall error message.
                Dim stepMessage As String = ""

                For i As Integer = 0 To signResult.Steps.Count - 1
                    If Not signResult.Steps(i).IsValid Then stepMessage = "Error: " & signResult.Steps(i).ErrorMessages(0).ToString & vbCrLf

                    resultMessage.AppendLine("Step Name: " & signResult.Steps(i).StepName.ToString)
                    resultMessage.AppendLine("Valid: " & signResult.Steps(i).IsValid.ToString)
                    If Not String.IsNullOrEmpty(stepMessage) Then resultMessage.AppendLine(stepMessage)
                    stepMessage = ""

                Next
                resultMessage.AppendLine(vbCrLf & signResult.ErrorMessage.ToString)
                System.Windows.Forms.MessageBox.Show(resultMessage.ToString, "Signing Errors", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            End If
            ' Reached only after the failure dialog, since the success branch has already returned
            ' True.
            Return False

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            Return False
        End Try
    End Function

#End Region

End Class
