' Builds a UBL invoice from a flat, all-string invoice model, writes it to disk, hashes, signs and
' QR-encodes it through the e-invoicing SDK libraries, and talks to the e-invoicing REST gateway
' for certificate onboarding, compliance checks, reporting and clearance. FillInv fills an
' InvoiceResultClass, PopulateInvoiceWithSampleData_Invoice maps it onto UblLarsen types and
' recomputes every total, and SaveXML_File serializes and normalizes the file; the hashing, QR and
' signing helpers then take that file's path. apireqlogic sends the hash, UUID and Base64 XML of
' an InvoiceReportingRequest, using as Basic credentials the token and secret a CSID call
' returned. Shared state sits at module level: BaseURL prefixes every request, the SDK helper
' fields are replaced on each use, and CSID replies are copied into files under Data\ only when
' those files already exist.
Imports RestSharp
Imports System.IO
Imports Newtonsoft.Json
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Reflection

Module VAT

    ''' <summary>
    ''' Module-wide SDK helper instances. The hashing, QR and signing functions below assign a fresh
    ''' instance to the matching field on every call, so any code holding one of these fields sees
    ''' it swapped after such a call.
    ''' </summary>
    Public _IHashingValidator As New SDKNETFrameWorkLib.BLL.HashingValidator
    Public _IQRValidator As New SDKNETFrameWorkLib.BLL.QRValidator
    Public _IEInvoiceValidator As New SDKNETFrameWorkLib.BLL.EInvoiceValidator
    Public _IEInvoiceSigningLogic As New SDKNETFrameWorkLib.BLL.EInvoiceSigningLogic
    Public ComplianceCSID_OTB As String = ""

    ' Create a new XML Invoice in a file



#Region "Compliance"

    ''' <summary>
    ''' Groups the REST calls to the gateway. Each method appends a path to BaseURL, creates its own
    ''' RestClient, sends one synchronous POST with Accept-Version V2 and maps the outcome into a
    ''' small response class. The status checks look at RestSharp's transport status, so an HTTP
    ''' error reply that arrived still counts as Completed.
    ''' </summary>
    Public Class apireqlogic

#Region "       Compliance DataHub        "

        ''' <summary>
        ''' Requests a compliance CSID by posting the certificate signing request, with the one-time
        ''' password as a header. Success fills token, secret and request ID and sets error_msg to
        ''' an empty string; any failure leaves those three Nothing and puts the body and error text
        ''' into error_msg, so an empty error_msg is the success test.
        ''' </summary>
        Public Function GetComplianceCSIDAPI(OTP_var As String, CSR_var As String) As ComplianceCsrResponse

            'Endpoint: https://gw-fatoora.zatca.gov.sa/e-invoicing/developer-portal/compliance/csids
            'Endpoint: https://gw-fatoora.zatca.gov.sa/e-invoicing/simulation/compliance/csids
            'Headers
            '          OTP which retrieved from FATOORA portal during Onboarding

            Dim complianceUrl As String = BaseURL & "compliance"

            Dim complianceClient As RestClient = New RestClient(complianceUrl, Nothing, Nothing, Nothing)
            Dim complianceHeaders As New RestRequest
            complianceHeaders.Method = Method.Post

            complianceHeaders.AddHeader("Accept", "application/json")
            complianceHeaders.AddHeader("OTP", OTP_var)
            complianceHeaders.AddHeader("Accept-Version", "V2")
            complianceHeaders.AddHeader("Content-Type", "application/json")
            ' The anonymous object becomes the JSON body {"csr": CSR_var}; the CSR text is sent
            ' exactly as passed, with no extra encoding added here.
            complianceHeaders.AddBody(New With {.csr = CSR_var})

            ' Execute blocks until the exchange ends and reports network failures through
            ' ResponseStatus, ErrorMessage and ErrorException rather than by throwing.
            Dim response As RestResponse = complianceClient.Execute(complianceHeaders)
            Dim Resp As New ComplianceCsrResponse

            ' Only a completed exchange with a successful status code reads the body. The indexers
            ' below then need binarySecurityToken, secret and requestID all present in the body; a
            ' missing key throws KeyNotFoundException.
            If response.ResponseStatus = ResponseStatus.Completed AndAlso response.IsSuccessful Then
                Dim jsonObject = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(response.Content)

                Resp.binarySecurityToken = jsonObject("binarySecurityToken").ToString
                Resp.secret = jsonObject("secret").ToString
                Resp.requestID = jsonObject("requestID").ToString
                Resp.error_msg = ""

                'IMPORTANT: OutPut should be used as  Basic Auth Hash. combination of the Binary security token + Secret
                SaveDataToTxtFile("Data\CSID.txt", response.Content)
            Else
                ' The null-conditional on ErrorException keeps this branch from throwing when
                ' RestSharp recorded no exception, as for a completed exchange with an error
                ' status; the text then simply ends after "ErrorException: ".
                Resp.error_msg = response.Content & vbNewLine & "Error :" & response.ErrorMessage & vbNewLine & "ErrorException: " & response.ErrorException?.Message


            End If
            Return Resp

        End Function

#End Region

        ''' <summary>
        ''' Submits one signed invoice to the compliance-check endpoint. The body carries hash, UUID
        ''' and Base64 XML under the keys invoiceHash, uuid and invoice. Because any reply that
        ''' arrived is Completed, an accepted invoice and a rejected one both land in the first
        ''' branch with the raw reply body in ErrorMessage; callers read the verdict from that body,
        ''' not from ReportingStatus.
        ''' </summary>
        Public Function CallComplianceInvoiceAPI(TakenUser As String, TakenPass As String, InvoiceReportingRequest_var As InvoiceReportingRequest) As InvoiceReportingResponse

            'Endpoint: https://gw-fatoora.zatca.gov.sa/e-invoicing/developer-portal/compliance/invoices

            'Endpoint: https://gw-fatoora.zatca.gov.sa/e-invoicing/simulation/compliance/invoices
            Dim complianceUrl As String = BaseURL & "compliance/invoices"

            Dim complianceClient As RestClient = New RestClient(complianceUrl, Nothing, Nothing, Nothing)

            Dim complianceHeaders As New RestRequest
            complianceHeaders.Method = Method.Post

            complianceHeaders.AddHeader("Accept", "application/json")
            complianceHeaders.AddHeader("Accept-Language", "en")
            complianceHeaders.AddHeader("Accept-Version", "V2")

            ' The header is "Basic " plus Base64 of the ASCII text user:pass. For TakenUser "ab"
            ' and TakenPass "cd" the text is "ab:cd" and the header is "Basic YWI6Y2Q=". ASCII
            ' encoding turns any non-ASCII character into "?", so only ASCII credentials arrive
            ' unchanged.
            complianceHeaders.AddHeader("Authorization", "Basic " + Convert.ToBase64String(System.Text.ASCIIEncoding.ASCII.GetBytes(String.Concat(TakenUser, ":", TakenPass))))
            complianceHeaders.AddHeader("Content-Type", "application/json")
            complianceHeaders.AddBody(New With {.invoiceHash = InvoiceReportingRequest_var.InvoiceHash,
                                      .uuid = InvoiceReportingRequest_var.uuid, .invoice = InvoiceReportingRequest_var.invoiceXml_Base64})

            Dim response As RestResponse = complianceClient.Execute(complianceHeaders)
            Dim Resp As New InvoiceReportingResponse

            If response.ResponseStatus = ResponseStatus.Completed Then
                Dim jsonObject = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(response.Content)

                ' CInt of the ResponseStatus enum gives its member number, converted to text for
                ' this String property; it is not the HTTP status code, so every completed call
                ' stores the same value whatever the gateway decided.
                Resp.ReportingStatus = CInt(response.ResponseStatus)
                Resp.ErrorMessage = response.Content


            Else
                ' Visual Basic's <> treats Nothing as equal to an empty string, so a null body
                ' also falls through, first to the transport error message and then to the
                ' exception text, each wrapped in braces.
                If response.Content <> "" Then
                    Resp.ErrorMessage = response.Content
                Else
                    If response.ErrorMessage <> "" Then
                        Resp.ErrorMessage = "{ErrorMessage : " + response.ErrorMessage + "}"
                    Else
                        Resp.ErrorMessage = "{ErrorException.Message : " + response.ErrorException.Message + "}"

                    End If

                End If

            End If

            CallComplianceInvoiceAPI = Resp

        End Function


        ''' <summary>
        ''' Posts one invoice to the reporting endpoint with the same body and Basic credentials as
        ''' the compliance check, adds the caller's Clearance-Status header and asks for Arabic
        ''' messages. Result mapping matches CallComplianceInvoiceAPI: a completed call stores the
        ''' status enum number and the raw reply body, so the gateway's verdict must be read from
        ''' ErrorMessage.
        ''' </summary>
        Public Function CallReportingModelEndpoint_InvoiceAPI(TakenUser As String, TakenPass As String, InvoiceReportingRequest_var As InvoiceReportingRequest, ClearanceStatus_0_Or_1 As String) As InvoiceReportingResponse


            'invoices/reporting/single 
            Dim InvoicingUrl As String = BaseURL & "invoices/reporting/single"

            Dim InvoicingClient As RestClient = New RestClient(InvoicingUrl, Nothing, Nothing, Nothing)

            Dim InvoicingClientHeaders As New RestRequest With {.Method = Method.Post}
            InvoicingClientHeaders.AddHeader("Authorization", "Basic " + Convert.ToBase64String(System.Text.ASCIIEncoding.ASCII.GetBytes(String.Concat(TakenUser, ":", TakenPass))))

            InvoicingClientHeaders.AddHeader("Accept", "application/json")
            InvoicingClientHeaders.AddHeader("Accept-Language", "ar")
            ' The header value goes out exactly as passed; nothing here checks that it is "0" or
            ' "1".
            InvoicingClientHeaders.AddHeader("Clearance-Status", ClearanceStatus_0_Or_1)
            InvoicingClientHeaders.AddHeader("Accept-Version", "V2")


            InvoicingClientHeaders.AddHeader("Content-Type", "application/json")
            InvoicingClientHeaders.AddBody(New With {.invoiceHash = InvoiceReportingRequest_var.InvoiceHash,
                                    .uuid = InvoiceReportingRequest_var.uuid, .invoice = InvoiceReportingRequest_var.invoiceXml_Base64})

            Dim response As RestResponse = InvoicingClient.Execute(InvoicingClientHeaders)
            Dim Resp As New InvoiceReportingResponse

            If response.ResponseStatus = ResponseStatus.Completed Then
                Dim jsonObject = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(response.Content)

                Resp.ReportingStatus = CInt(response.ResponseStatus)
                Resp.ErrorMessage = response.Content


            Else
                If response.Content <> "" Then
                    Resp.ErrorMessage = response.Content
                Else
                    If response.ErrorMessage <> "" Then
                        Resp.ErrorMessage = "{ErrorMessage : " + response.ErrorMessage + "}"
                    Else
                        Resp.ErrorMessage = "{ErrorException.Message : " + response.ErrorException.Message + "}"

                    End If

                End If

            End If

            CallReportingModelEndpoint_InvoiceAPI = Resp

        End Function

        ''' <summary>
        ''' Posts one invoice for clearance. Unlike the other two invoice calls it reads
        ''' clearanceStatus from the reply, and clearedInvoice when present, so ReportingStatus
        ''' holds the gateway's own status text rather than a transport code, and ErrorMessage still
        ''' receives the whole body.
        ''' </summary>
        Public Function CallClearanceModelEndpoint_InvoiceAPI(TakenUser As String, TakenPass As String, InvoiceReportingRequest_var As InvoiceReportingRequest, ClearanceStatus_0_Or_1 As String) As InvoiceReportingResponse

            'invoices/clearance/single 
            Dim InvoicingUrl As String = BaseURL & "invoices/clearance/single"

            Dim InvoicingClient As RestClient = New RestClient(InvoicingUrl, Nothing, Nothing, Nothing)

            Dim InvoicingClientHeaders As New RestRequest(InvoicingUrl, Method.Post)
            InvoicingClientHeaders.AddHeader("Authorization", "Basic " & Convert.ToBase64String(System.Text.ASCIIEncoding.ASCII.GetBytes(String.Format("{0}:{1}", TakenUser, TakenPass))))

            InvoicingClientHeaders.AddHeader("Accept", "application/json")
            InvoicingClientHeaders.AddHeader("Accept-Language", "ar")
            InvoicingClientHeaders.AddHeader("Clearance-Status", ClearanceStatus_0_Or_1)
            InvoicingClientHeaders.AddHeader("Accept-Version", "V2")


            InvoicingClientHeaders.AddHeader("Content-Type", "application/json")
            ' AddJsonBody serializes the anonymous object as JSON with the same three keys as the
            ' other submissions: invoiceHash, uuid and invoice.
            InvoicingClientHeaders.AddJsonBody(New With {.invoiceHash = InvoiceReportingRequest_var.InvoiceHash, .uuid = InvoiceReportingRequest_var.uuid, .invoice = InvoiceReportingRequest_var.invoiceXml_Base64})

            Dim response As RestResponse = InvoicingClient.Execute(InvoicingClientHeaders)
            Dim Resp As New InvoiceReportingResponse

            If response.ResponseStatus = ResponseStatus.Completed Then
                Dim jsonObject = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(response.Content)

                ' The indexer throws KeyNotFoundException when a completed reply has no
                ' clearanceStatus key; nothing here catches it, so the exception reaches the
                ' caller instead of becoming an ErrorMessage.
                Resp.ReportingStatus = jsonObject("clearanceStatus").ToString
                ' When the key is absent ClearedInvoice stays Nothing, so callers must check it
                ' before decoding or saving a cleared invoice.
                If jsonObject.ContainsKey("clearedInvoice") Then
                    Resp.ClearedInvoice = jsonObject("clearedInvoice").ToString
                End If
                Resp.ErrorMessage = response.Content


            Else
                ' IsNullOrEmpty gives the same fallback order as the sibling methods: the body
                ' first, then the transport error message, then the exception text.
                If Not String.IsNullOrEmpty(response.Content) Then
                    Resp.ErrorMessage = response.Content
                ElseIf Not String.IsNullOrEmpty(response.ErrorMessage) Then
                    Resp.ErrorMessage = "{ErrorMessage : " + response.ErrorMessage + "}"
                Else
                    Resp.ErrorMessage = "{ErrorException.Message : " + response.ErrorException.Message + "}"
                End If

            End If

            CallClearanceModelEndpoint_InvoiceAPI = Resp

        End Function


#Region "         Production"


        ''' <summary>
        ''' Result of the two production CSID calls. On success ErrorMessage is an empty string and
        ''' the other fields hold the values read from the reply; on failure only ErrorMessage is
        ''' set.
        ''' </summary>
        Public Class CryptographicStampIdentifierResponse

            Public Property requestID As String
            Public Property dispositionMessage() As String
            Public Property binarySecurityToken() As String
            Public Property secret() As String
            Public Property ReportingStatus() As String
            Public Property ErrorMessage() As String

        End Class

        ''' <summary>
        ''' Posts the request ID to the production CSID path and maps requestID, dispositionMessage,
        ''' binarySecurityToken and secret from the reply. It sends the same headers and body to the
        ''' same URL as CallCryptographicStampIdentifier_InvoiceAPI; the one difference is that this
        ''' method does not copy the reply into Data\Crypto.txt.
        ''' </summary>
        Public Function CallCryptographicStampIdentifier_Renew_InvoiceAPI(TakenUser As String, TakenPass As String, requestID As String) As CryptographicStampIdentifierResponse

            Dim complianceUrl As String = BaseURL & "production/csids"

            Dim complianceClient As RestClient = New RestClient(complianceUrl, Nothing, Nothing, Nothing)

            Dim ComplianceClientHeaders As New RestRequest(complianceUrl, Method.Post)

            ComplianceClientHeaders.AddHeader("Authorization", "Basic " & Convert.ToBase64String(System.Text.ASCIIEncoding.ASCII.GetBytes(String.Format("{0}:{1}", TakenUser, TakenPass))))

            ComplianceClientHeaders.AddHeader("Accept", "application/json")
            ComplianceClientHeaders.AddHeader("Accept-Version", "V2")
            ComplianceClientHeaders.AddHeader("Content-Type", "application/json")
            ' The body is {"compliance_request_id": requestID}, with the value sent exactly as
            ' passed.
            ComplianceClientHeaders.AddJsonBody(New With {.compliance_request_id = requestID})

            Dim response As RestResponse = complianceClient.Execute(ComplianceClientHeaders)
            Dim Resp As New CryptographicStampIdentifierResponse

            If response.ResponseStatus = ResponseStatus.Completed Then
                Dim jsonObject = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(response.Content)
                ' All four keys must be present in a completed reply; a missing one throws
                ' KeyNotFoundException. The branch is chosen by transport status, so an HTTP error
                ' reply that lacks these keys also takes this path.
                Resp.requestID = jsonObject("requestID").ToString
                Resp.dispositionMessage = jsonObject("dispositionMessage").ToString
                Resp.binarySecurityToken = jsonObject("binarySecurityToken").ToString
                Resp.secret = jsonObject("secret").ToString
                ' CInt of the status enum is stored into a String property, so ReportingStatus
                ' holds the member's number as text.
                Resp.ReportingStatus = CInt(response.ResponseStatus)
                Resp.ErrorMessage = ""


            Else
                Resp.ErrorMessage = response.Content & vbNewLine & "Error: " & response.ErrorMessage & vbNewLine & "ErrorException: " & response.ErrorException.Message.ToString


            End If

            CallCryptographicStampIdentifier_Renew_InvoiceAPI = Resp

        End Function

        ''' <summary>
        ''' Requests the production CSID with TakenUser and TakenPass as Basic credentials and the
        ''' request ID in the body. Mapping is the same as in the renew variant; on success the raw
        ''' reply also overwrites Data\Crypto.txt, but only if that file already exists.
        ''' </summary>
        Public Function CallCryptographicStampIdentifier_InvoiceAPI(TakenUser As String, TakenPass As String, requestID As String) As CryptographicStampIdentifierResponse
            'Endpoint: https://gw-fatoora.zatca.gov.sa/e-invoicing/developer-portal/production/csids
            'Endpoint:  https://gw-fatoora.zatca.gov.sa/e-invoicing/simulation/production/csids

            Dim complianceUrl As String = BaseURL & "production/csids"

            Dim complianceClient As RestClient = New RestClient(complianceUrl, Nothing, Nothing, Nothing)

            Dim ComplianceClientHeaders As New RestRequest(complianceUrl, Method.Post)

            ComplianceClientHeaders.AddHeader("Authorization", "Basic " & Convert.ToBase64String(System.Text.ASCIIEncoding.ASCII.GetBytes(String.Format("{0}:{1}", TakenUser, TakenPass))))

            ComplianceClientHeaders.AddHeader("Accept", "application/json")
            ComplianceClientHeaders.AddHeader("Accept-Version", "V2")
            ComplianceClientHeaders.AddHeader("Content-Type", "application/json")
            ComplianceClientHeaders.AddJsonBody(New With {.compliance_request_id = requestID})

            Dim response As RestResponse = complianceClient.Execute(ComplianceClientHeaders)
            Dim Resp As New CryptographicStampIdentifierResponse

            If response.ResponseStatus = ResponseStatus.Completed Then
                Dim jsonObject = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(response.Content)


                Resp.requestID = jsonObject("requestID").ToString
                Resp.dispositionMessage = jsonObject("dispositionMessage").ToString
                Resp.binarySecurityToken = jsonObject("binarySecurityToken").ToString
                Resp.secret = jsonObject("secret").ToString
                Resp.ReportingStatus = CInt(response.ResponseStatus)
                Resp.ErrorMessage = ""
                ' SaveDataToTxtFile shows a message box instead of writing when the file is
                ' missing, so creating Data\Crypto.txt beforehand is needed for a saved copy.
                SaveDataToTxtFile("Data\Crypto.txt", response.Content)


            Else
                Resp.ErrorMessage = response.Content & vbNewLine & "Error: " & response.ErrorMessage & vbNewLine & "ErrorException: " & response.ErrorException.Message.ToString

            End If


            CallCryptographicStampIdentifier_InvoiceAPI = Resp

        End Function

#End Region


        ''' <summary>
        ''' Outcome of GetComplianceCSIDAPI. An empty error_msg marks success, and only then do the
        ''' other three properties hold values read from the reply body.
        ''' </summary>
        Public Class ComplianceCsrResponse
            Public Property requestID As String
            Public Property binarySecurityToken() As String
            Public Property secret() As String
            Public Property error_msg As String


        End Class
        ''' <summary>
        ''' Shared result type of the three invoice submissions. ReportingStatus and ErrorMessage
        ''' are set by all three methods; ClearedInvoice is set only by the clearance call, and only
        ''' when the reply contains it.
        ''' </summary>
        Public Class InvoiceReportingResponse
            Public Property ReportingStatus() As String
            Public Property ErrorMessage() As String
            Public Property ClearedInvoice As String
            Public Property Response As String
            Public Property ErrorCode As String


        End Class

    End Class

    ''' <summary>
    ''' Invoice type code values. Assigned to the String property InvoiceTypeCode_Value, a member
    ''' becomes its number as text, for example InvoiceDoc gives "388", which is the form
    ''' PopulateInvoiceWithSampleData_Invoice compares against when deciding whether to add a
    ''' billing reference.
    ''' </summary>
    Public Class InovoiceTypeClass

        Public Enum List As Integer
            InvoiceDoc = 388
            CreditNote = 381
            DebitNote = 383
        End Enum

    End Class

    ''' <summary>
    ''' InvoiceTypeCode name values.
    ''' </summary>
    Public Class InovoiceTypeNameClass

        ''' <summary>
        ''' A Structure used only as a holder for two constants. The chosen value is written as the
        ''' name attribute of InvoiceTypeCode and compared by exact string equality, so extra spaces
        ''' or a different length change which customer block is written.
        ''' </summary>
        Public Structure List

            Public Const Simplified As String = "0200000"
            Public Const Standared As String = "0100000"

        End Structure

    End Class


#End Region 'Compliance


    ''' <summary>
    ''' Hashes the invoice XML file at FilePath through the SDK hashing validator. The one returned
    ''' string is the hash with line breaks removed, the library's error message when the result is
    ''' invalid, or an empty string for an empty path or any exception, so a non-empty result may be
    ''' either a hash or an error message.
    ''' </summary>
    Public Function GetHashCodeForXML_Invoice(FilePath) As String


        Dim result As SDKNETFrameWorkLib.GeneralLogic.Result = New SDKNETFrameWorkLib.GeneralLogic.Result()

        Dim HashX As String = ""

        Try


            ' FilePath has no declared type, so this is a late-bound comparison; Nothing compares
            ' equal to an empty string and skips hashing.
            If FilePath <> "" Then


                _IHashingValidator = New SDKNETFrameWorkLib.BLL.HashingValidator()
                result = _IHashingValidator.GenerateEInvoiceHashing(FilePath)

                If result.IsValid Then

                    ' Only the exact Environment.NewLine sequence is removed, so on Windows a lone
                    ' line feed inside the value stays.
                    HashX = result.ResultedValue.Replace(Environment.NewLine, String.Empty)
                Else

                    HashX = result.ErrorMessage
                End If

            Else
                HashX = ""
            End If

        Catch ex As Exception
            HashX = ""

        End Try
        Return HashX

    End Function
    ''' <summary>
    ''' Same flow and result convention as GetHashCodeForXML_Invoice, but asks the QR validator for
    ''' the QR code value of the invoice file at FilePath.
    ''' </summary>
    Public Function Get_QR_CodeXML_Invoice(FilePath) As String


        Dim result As SDKNETFrameWorkLib.GeneralLogic.Result = New SDKNETFrameWorkLib.GeneralLogic.Result()

        Dim HashX As String = ""

        Try


            If FilePath <> "" Then


                _IQRValidator = New SDKNETFrameWorkLib.BLL.QRValidator
                result = _IQRValidator.GenerateEInvoiceQRCode(FilePath)

                If result.IsValid Then

                    HashX = result.ResultedValue.Replace(Environment.NewLine, String.Empty)
                Else
                    HashX = result.ErrorMessage
                End If

            Else
                HashX = ""
            End If

        Catch ex As Exception
            HashX = ""

        End Try
        Return HashX

    End Function


    ''' <summary>
    ''' Hashes the file with the newer SDK hash generator, which takes a loaded XmlDocument instead
    ''' of a path. The load sits before the Try, so a missing file or malformed XML throws to the
    ''' caller, while failures inside the generator end as an empty string.
    ''' </summary>
    Public Function GetHashCodeForXML_Invoice_NewSDK(FilePath) As String


        ' ====== INITIALIZATION Code:
        Dim HashX As String = ""

        ' PreserveWhitespace keeps the whitespace nodes read from the file, so the hash is
        ' computed over the document as it was written rather than over a reformatted copy.
        Dim doc As New XmlDocument With {.PreserveWhitespace = True}
        doc.Load(FilePath)

        Try
            Dim hashGenerator = New Zatca.EInvoice.SDK.EInvoiceHashGenerator

            Dim result = hashGenerator.GenerateEInvoiceHashing(doc)

            If result.IsValid Then

                HashX = result.Hash
            Else
                ' An invalid result yields "message|exception". If result.Exception is Nothing,
                ' its ToString call throws and the Catch below turns the whole result into an
                ' empty string.
                HashX = result.ErrorMessage.ToString & "|" & result.Exception.ToString
            End If


        Catch ex As Exception
            HashX = ""

        End Try

        Return HashX

    End Function

    ''' <summary>
    ''' Signs the invoice file with Certificate and PrivateKey, read from module state at call time,
    ''' through the SDK signing logic. Same result convention as the hashing helper: the value
    ''' without line breaks, the error message, or an empty string.
    ''' </summary>
    Public Function Get_SigningXML_Invoice(FilePath) As String

        Dim result As SDKNETFrameWorkLib.GeneralLogic.Result = New SDKNETFrameWorkLib.GeneralLogic.Result()

        Dim HashX As String = ""

        Try


            If FilePath <> "" Then
                _IEInvoiceSigningLogic = New SDKNETFrameWorkLib.BLL.EInvoiceSigningLogic
                result = _IEInvoiceSigningLogic.SignDocument(FilePath, Certificate, PrivateKey)

                If result.IsValid Then

                    HashX = result.ResultedValue.Replace(Environment.NewLine, String.Empty)
                Else
                    HashX = result.ErrorMessage
                End If

            Else
                HashX = ""
            End If

        Catch ex As Exception
            HashX = ""

        End Try
        Return HashX


    End Function

    ''' <summary>
    ''' Builds a fixed sample invoice: one line of quantity 1 at price 100 with per-unit tax 15, a
    ''' zero document allowance at 15 percent, and supplier and customer details. Each call
    ''' generates a new UUID, and the previous-invoice hash comes from
    ''' SharedResourcesModule.pihContent.
    ''' </summary>
    Function FillInv() As InvoiceResultClass

        Dim _Invoice As New InvoiceResultClass
        With _Invoice


            .ID = "2021/1231"
            .UUID = Guid.NewGuid.ToString 'must be updated at all time
            .IssueDate = "2021-02-25"
            .IssueTime = "17:41:08"

            ' The simplified code, so the sample takes the shorter customer block and gets no
            ' delivery date.
            .InvoiceTypeCode_Name_Simp_02_Or_Stand_01 = InovoiceTypeNameClass.List.Simplified
            .InvoiceTypeCode_Value = InovoiceTypeClass.List.InvoiceDoc
            .Note_languageID_AR_Or_EN = "AR"
            .Note_Value = "sample"
            .DocumentCurrencyCode_SAR = "SAR"
            .TaxCurrencyCode_SAR = "SAR"
            .InvoiceDocumentReference_ID = "123456"

            .AdditionalDocumentReference_ICV_ID = "ICV"
            .AdditionalDocumentReference_ICV_UUID = "123456"
            ' This value must be valid Base64: the XML builder passes it to
            ' Convert.FromBase64String, which throws FormatException otherwise.
            .AdditionalDocumentReference_PIH_Value = SharedResourcesModule.pihContent
            .AdditionalDocumentReference_QR_Value = "" ' will be updated after QR is signed from API

            With .SupplierClass_Var
                .CRN = "CRN"
                .CRN_Value = "311111000001113"
                .StreetName = "Busy Street"
                .BuildingNumber = "3242"
                .PlotIdentification = "4323"
                .CitySubdivisionName = "32423423"
                .CityName = "Farthing"
                .PostalZone = "32432"
                .CountrySubentity = "Makkah"
                .CountryCode = "SA"
                .PartyTax_CompanyID = "311111111101113"
                .RegistrationName = "Sample Supplier"
            End With

            With .CustomerClass_Var
                .CRN = "CRN"
                .CRN_Value = "123456"
                .StreetName = "Busy Street"
                .BuildingNumber = "3242"
                .PlotIdentification = "4323"
                .CitySubdivisionName = "32423423"
                .CityName = "Farthing"
                .PostalZone = "32432"
                .CountrySubentity = "Makkah"
                .CountryCode = "SA"
                .PartyTax_CompanyID = "311111111100013"
                .RegistrationName = "Customer"
            End With

            .PaymentMeans_Code = "10"
            .PaymentMeans_InstructionNote = "Payment Notes"

            With .AllowanceCharge_Var
                .AllowanceChargeReason = "discount"
                ' With Amount "0" and Percent "15" the allowance removes 0 × 15 / 100 = 0 from the
                ' tax, so the sample's totals stay at 100 net and 15 tax.
                .Amount = "0"
                .TaxCategory_Var.ID_Value = "S"
                .TaxCategory_Var.Percent = "15"
            End With

            .TaxAmount_ForAllInv = "15"

            .TaxCategory_ID_Value = "S"
            .TaxCategory_Percent_var = "15"


            ' The range 1 To 1 runs once; widening it adds more lines, each built as a fresh
            ' InvoiceLineClass before being added to the list.
            For i = 1 To 1
                Dim InvLine As New InvoiceLineClass
                With InvLine
                    .InvoicedQuantity_unitCode = "PCE"
                    .InvoicedQuantity_Value = "1"
                    ' TaxTotal_TaxAmount is tax per unit: the builder multiplies it by the
                    ' quantity, just as it does the price.
                    .TaxTotal_TaxAmount = "15"
                    .Item_Name = "Item " & (i + 1).ToString
                    .Item_ClassifiedTaxCat_ID = "S"
                    .Item_ClassifiedTaxCat_Percent = "15"
                    .Price_PriceAmount = "100"

                    ' Each line's price allowance is written with ChargeIndicator False, an empty
                    ' reason and Amount "0", which the builder formats as "0.00".
                    With .Price_AllowanceCharge
                        .ChargeIndicator = False
                        .AllowanceChargeReason = ""
                        .Amount = "0"

                    End With
                End With

                .InvoiceLinesClass_Var.Add(InvLine)
            Next
        End With
        Return _Invoice


    End Function




#Region "Save XML File    "

    ''' <summary>
    ''' Maps the flat InvoiceResultClass onto the UblLarsen InvoiceType that SaveXML_File
    ''' serializes. Header fields copy across, the customer block and tax subtotal depend on the
    ''' type name and tax category, and all totals are recomputed here from the lines and the
    ''' document allowance. Totals parse numbers with Val, while the written elements use CDec or
    ''' implicit Decimal conversion, so an empty quantity or price counts as 0 in the totals yet
    ''' throws when its element is built.
    ''' </summary>
    Function PopulateInvoiceWithSampleData_Invoice(InvoiceResultClass_var As InvoiceResultClass) As UblLarsen.Ubl2.InvoiceType

        ' Rounds to two places with Math.Round's default round-half-to-even, then formats as
        ' "0.00" with the document currency; 2.345 becomes "2.34" and 2.355 becomes "2.36". Double
        ' arguments are converted to Decimal before rounding.
        Dim ToCurrency As Func(Of Decimal, UblLarsen.Ubl2.Udt.AmountType) = Function(v As Decimal) As UblLarsen.Ubl2.Udt.AmountType
                                                                                Return New UblLarsen.Ubl2.Udt.AmountType With {.Value = Math.Round(v, 2).ToString("0.00"), .currencyID = InvoiceResultClass_var.DocumentCurrencyCode_SAR}
                                                                            End Function

        Dim retVal = New UblLarsen.Ubl2.InvoiceType
        With retVal
            'Namespaces:
            'Namespace: <none> URI: urn:oasis:names:specification:ubl:schema:xsd:Invoice-2
            'Prefix: cac URI: urn:oasis:names:specification:ubl:schema:xsd:CommonAggregateComponents-2
            'Prefix: cbc URI: urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2
            'Prefix: ext URI: urn:oasis:names:specification:ubl:schema:xsd:CommonExtensionComponents-2
            .Xmlns.Add("ext", "urn:oasis:names:specification:ubl:schema:xsd:CommonExtensionComponents-2")
            ' ProfileID is the same fixed text for every invoice type and category.
            .ProfileID = "reporting:1.0"
            .ID = InvoiceResultClass_var.ID
            .UUID = InvoiceResultClass_var.UUID
            .IssueDate = InvoiceResultClass_var.IssueDate
            .IssueTime = InvoiceResultClass_var.IssueTime

            .InvoiceTypeCode = New UblLarsen.Ubl2.Udt.CodeType With {.name = InvoiceResultClass_var.InvoiceTypeCode_Name_Simp_02_Or_Stand_01, .Value = InvoiceResultClass_var.InvoiceTypeCode_Value}

            ' Note takes an array, so the single note is wrapped in one element together with its
            ' language code.
            .Note = {New UblLarsen.Ubl2.Udt.TextType With {.languageID = InvoiceResultClass_var.Note_languageID_AR_Or_EN, .Value = InvoiceResultClass_var.Note_Value}}
            .DocumentCurrencyCode = InvoiceResultClass_var.DocumentCurrencyCode_SAR
            .TaxCurrencyCode = InvoiceResultClass_var.TaxCurrencyCode_SAR
            ' InvoiceTypeCode_Value is compared as text, so only the numbers of CreditNote and
            ' DebitNote attach InvoiceDocumentReference_ID as a billing reference; an invoice gets
            ' none.
            If InvoiceResultClass_var.InvoiceTypeCode_Value = "381" Or InvoiceResultClass_var.InvoiceTypeCode_Value = "383" Then
                .BillingReference = {New UblLarsen.Ubl2.Cac.BillingReferenceType() With {.InvoiceDocumentReference = New UblLarsen.Ubl2.Cac.DocumentReferenceType() With {.ID = InvoiceResultClass_var.InvoiceDocumentReference_ID}}}
            End If

            ' Two references are always written, in this order: one with the ICV ID and
            ' AdditionalDocumentReference_ICV_UUID as its UUID, then one with ID "PIH" carrying
            ' the Base64-decoded previous hash bytes as a text/plain attachment. An empty PIH
            ' string decodes to zero bytes rather than failing.
            .AdditionalDocumentReference = {New UblLarsen.Ubl2.Cac.DocumentReferenceType() With {.ID = InvoiceResultClass_var.AdditionalDocumentReference_ICV_ID, .UUID = InvoiceResultClass_var.AdditionalDocumentReference_ICV_UUID}, New UblLarsen.Ubl2.Cac.DocumentReferenceType() With {.ID = "PIH", .Attachment = New UblLarsen.Ubl2.Cac.AttachmentType() With {.EmbeddedDocumentBinaryObject = New UblLarsen.Ubl2.Udt.BinaryObjectType() With {.mimeCode = "text/plain", .Value = System.Convert.FromBase64String(InvoiceResultClass_var.AdditionalDocumentReference_PIH_Value)}}}}


            ' The supplier block is written the same way for every invoice type: CRN as the
            ' identification scheme, the postal address including PlotIdentification, the VAT
            ' company ID and the registration name.
            .AccountingSupplierParty = New UblLarsen.Ubl2.Cac.SupplierPartyType() With {
                .Party = New UblLarsen.Ubl2.Cac.PartyType With {
                    .PartyIdentification = {New UblLarsen.Ubl2.Cac.PartyIdentificationType() With {.ID = New UblLarsen.Ubl2.Udt.IdentifierType With {.schemeID = InvoiceResultClass_var.SupplierClass_Var.CRN, .Value = InvoiceResultClass_var.SupplierClass_Var.CRN_Value}}},
                    .PostalAddress = New UblLarsen.Ubl2.Cac.AddressType() With {.StreetName = InvoiceResultClass_var.SupplierClass_Var.StreetName, .BuildingNumber = InvoiceResultClass_var.SupplierClass_Var.BuildingNumber, .PlotIdentification = InvoiceResultClass_var.SupplierClass_Var.PlotIdentification,
                        .CitySubdivisionName = InvoiceResultClass_var.SupplierClass_Var.CitySubdivisionName, .CityName = InvoiceResultClass_var.SupplierClass_Var.CityName, .PostalZone = InvoiceResultClass_var.SupplierClass_Var.PostalZone, .Country = New UblLarsen.Ubl2.Cac.CountryType() With {.IdentificationCode = InvoiceResultClass_var.SupplierClass_Var.CountryCode}},
                    .PartyTaxScheme = {New UblLarsen.Ubl2.Cac.PartyTaxSchemeType() With {.CompanyID = InvoiceResultClass_var.SupplierClass_Var.PartyTax_CompanyID,
                        .TaxScheme = New UblLarsen.Ubl2.Cac.TaxSchemeType() With {.ID = "VAT"}}},
                    .PartyLegalEntity = {New UblLarsen.Ubl2.Cac.PartyLegalEntityType() With {.RegistrationName = InvoiceResultClass_var.SupplierClass_Var.RegistrationName}}}}


            ' Any other value, including the simplified code, takes the shorter customer block.
            If InvoiceResultClass_var.InvoiceTypeCode_Name_Simp_02_Or_Stand_01 = InovoiceTypeNameClass.List.Standared Then

                ' Standard invoices get the customer's identification, full address without
                ' PlotIdentification, VAT company ID and registration name, plus a delivery entry
                ' whose ActualDeliveryDate is the issue date string.
                .AccountingCustomerParty = New UblLarsen.Ubl2.Cac.CustomerPartyType() With {
                    .Party = New UblLarsen.Ubl2.Cac.PartyType With {
                        .PartyIdentification = {New UblLarsen.Ubl2.Cac.PartyIdentificationType() With {.ID = New UblLarsen.Ubl2.Udt.IdentifierType With {.schemeID = InvoiceResultClass_var.CustomerClass_Var.CRN, .Value = InvoiceResultClass_var.CustomerClass_Var.CRN_Value}}},
                        .PostalAddress = New UblLarsen.Ubl2.Cac.AddressType() With {.StreetName = InvoiceResultClass_var.CustomerClass_Var.StreetName, .BuildingNumber = InvoiceResultClass_var.CustomerClass_Var.BuildingNumber, .CitySubdivisionName = InvoiceResultClass_var.CustomerClass_Var.CitySubdivisionName,
                            .CityName = InvoiceResultClass_var.CustomerClass_Var.CityName, .PostalZone = InvoiceResultClass_var.CustomerClass_Var.PostalZone, .CountrySubentity = InvoiceResultClass_var.CustomerClass_Var.CountrySubentity, .Country = New UblLarsen.Ubl2.Cac.CountryType() With {.IdentificationCode = InvoiceResultClass_var.CustomerClass_Var.CountryCode}},
                        .PartyTaxScheme = {New UblLarsen.Ubl2.Cac.PartyTaxSchemeType() With {.CompanyID = InvoiceResultClass_var.CustomerClass_Var.PartyTax_CompanyID,
                            .TaxScheme = New UblLarsen.Ubl2.Cac.TaxSchemeType() With {.ID = "VAT"}}},
                        .PartyLegalEntity = {New UblLarsen.Ubl2.Cac.PartyLegalEntityType() With {.RegistrationName = InvoiceResultClass_var.CustomerClass_Var.RegistrationName}}}}

                .Delivery = {New UblLarsen.Ubl2.Cac.DeliveryType() With {.ActualDeliveryDate = InvoiceResultClass_var.IssueDate}}

            Else

                ' Only street, city subdivision, country, a VAT tax scheme with no company ID and
                ' the registration name go in; CRN, building number, city, postal zone and tax ID
                ' are left out even when filled.
                .AccountingCustomerParty = New UblLarsen.Ubl2.Cac.CustomerPartyType() With {
                    .Party = New UblLarsen.Ubl2.Cac.PartyType With {
                        .PostalAddress = New UblLarsen.Ubl2.Cac.AddressType() With {.StreetName = InvoiceResultClass_var.CustomerClass_Var.StreetName, .CitySubdivisionName = InvoiceResultClass_var.CustomerClass_Var.CitySubdivisionName,
                            .Country = New UblLarsen.Ubl2.Cac.CountryType() With {.IdentificationCode = InvoiceResultClass_var.CustomerClass_Var.CountryCode}},
                        .PartyTaxScheme = {New UblLarsen.Ubl2.Cac.PartyTaxSchemeType() With {.TaxScheme = New UblLarsen.Ubl2.Cac.TaxSchemeType() With {.ID = "VAT"}}},
                        .PartyLegalEntity = {New UblLarsen.Ubl2.Cac.PartyLegalEntityType() With {.RegistrationName = InvoiceResultClass_var.CustomerClass_Var.RegistrationName}}}}

            End If

            ' InstructionNote takes an array, so the single note is wrapped in one element.
            .PaymentMeans = {New UblLarsen.Ubl2.Cac.PaymentMeansType() With {.PaymentMeansCode = InvoiceResultClass_var.PaymentMeans_Code, .InstructionNote = {InvoiceResultClass_var.PaymentMeans_InstructionNote}}}

            ' A single document-level allowance is always written, with ChargeIndicator false.
            ' Amount goes through Val, so an empty or non-numeric value becomes 0, but Percent
            ' goes through CDec and throws on an empty string. This amount and its tax are taken
            ' off the totals below, and the amount is written as AllowanceTotalAmount.
            .AllowanceCharge = {
                New UblLarsen.Ubl2.Cac.AllowanceChargeType() With {
                    .ChargeIndicator = False,
                    .AllowanceChargeReason = {InvoiceResultClass_var.AllowanceCharge_Var.AllowanceChargeReason},
                    .Amount = ToCurrency(CDec(Val(InvoiceResultClass_var.AllowanceCharge_Var.Amount))),
                    .TaxCategory = {New UblLarsen.Ubl2.Cac.TaxCategoryType() With {
                        .ID = New UblLarsen.Ubl2.Udt.IdentifierType With {.schemeID = "UN/ECE 5305", .schemeAgencyID = "6", .Value = InvoiceResultClass_var.AllowanceCharge_Var.TaxCategory_Var.ID_Value},
                        .Percent = CDec(InvoiceResultClass_var.AllowanceCharge_Var.TaxCategory_Var.Percent),
                        .TaxScheme = New UblLarsen.Ubl2.Cac.TaxSchemeType() With {.ID = New UblLarsen.Ubl2.Udt.IdentifierType With {.schemeID = "UN/ECE 5153", .schemeAgencyID = "6", .Value = "VAT"}}}}}}


            ' Totals accumulate as Double from Val-parsed strings. Val reads a leading number and
            ' yields 0 for empty or non-numeric text, so such a line adds 0 to the totals without
            ' an error.
            Dim _TotalInvoice As Double = 0
            Dim _TotalTaxAmount As Double = 0
            Dim _TotalInvoiceWithTax As Double = 0


            For a = 0 To InvoiceResultClass_var.InvoiceLinesClass_Var.Count - 1
                ' For quantity 2, price 50 and per-unit tax 7.5, this line adds 2 × 50 = 100 to
                ' _TotalInvoice and 2 × 7.5 = 15 to _TotalTaxAmount.
                _TotalInvoice += Val(InvoiceResultClass_var.InvoiceLinesClass_Var(a).InvoicedQuantity_Value) * Val(InvoiceResultClass_var.InvoiceLinesClass_Var.Item(a).Price_PriceAmount)
                _TotalTaxAmount += Val(InvoiceResultClass_var.InvoiceLinesClass_Var.Item(a).InvoicedQuantity_Value) * Val(InvoiceResultClass_var.InvoiceLinesClass_Var(a).TaxTotal_TaxAmount)

            Next

            Dim _AllowanceAmount As Double = Val(InvoiceResultClass_var.AllowanceCharge_Var.Amount)
            ' The allowance's share of tax comes off the total tax: an allowance of 10 at 15
            ' percent lowers it by 10 × 15 / 100 = 1.5, so a tax of 15 becomes 13.5.
            _TotalTaxAmount -= _AllowanceAmount * Val(InvoiceResultClass_var.AllowanceCharge_Var.TaxCategory_Var.Percent) / 100
            ' Continuing that example, 100 − 10 + 13.5 gives 103.5, later written as both
            ' tax-inclusive and payable amount.
            _TotalInvoiceWithTax = _TotalInvoice - _AllowanceAmount + _TotalTaxAmount

            .TaxTotal = New UblLarsen.Ubl2.Cac.TaxTotalType(2) {}
            .TaxTotal(1) = New UblLarsen.Ubl2.Cac.TaxTotalType() With {.TaxAmount = ToCurrency(_TotalTaxAmount)}

            ' Both branches write two TaxTotal entries: the first holds only the tax amount, the
            ' second repeats it with one subtotal carrying the taxable amount (lines less
            ' allowance) and the invoice-level category. Only category "O" adds
            ' TaxExemptionReasonCode and TaxExemptionReason, which default to empty strings. CDec
            ' on TaxCategory_Percent_var throws for an empty string.
            If InvoiceResultClass_var.TaxCategory_ID_Value = "O" Then
                .TaxTotal = {New UblLarsen.Ubl2.Cac.TaxTotalType() With {.TaxAmount = ToCurrency(_TotalTaxAmount)},
                            New UblLarsen.Ubl2.Cac.TaxTotalType() With {.TaxAmount = ToCurrency(_TotalTaxAmount),
                                .TaxSubtotal = {New UblLarsen.Ubl2.Cac.TaxSubtotalType() With {.TaxableAmount = ToCurrency(_TotalInvoice - _AllowanceAmount),
                                    .TaxAmount = ToCurrency(_TotalTaxAmount),
                                    .TaxCategory = New UblLarsen.Ubl2.Cac.TaxCategoryType() With {.ID = New UblLarsen.Ubl2.Udt.IdentifierType With {.schemeID = "UN/ECE 5305", .schemeAgencyID = "6", .Value = InvoiceResultClass_var.TaxCategory_ID_Value},
                                        .Percent = CDec(InvoiceResultClass_var.TaxCategory_Percent_var),
                                        .TaxScheme = New UblLarsen.Ubl2.Cac.TaxSchemeType() With {.ID = New UblLarsen.Ubl2.Udt.IdentifierType With {.schemeID = "UN/ECE 5153", .schemeAgencyID = "6", .Value = "VAT"}},
                                        .TaxExemptionReasonCode = InvoiceResultClass_var.TaxExemptionReasonCode_Var,
                                        .TaxExemptionReason = {New UblLarsen.Ubl2.Udt.TextType With {.Value = InvoiceResultClass_var.TaxExemptionReason_Var}}}}}}}
            Else
                .TaxTotal = {New UblLarsen.Ubl2.Cac.TaxTotalType() With {.TaxAmount = ToCurrency(_TotalTaxAmount)},
                            New UblLarsen.Ubl2.Cac.TaxTotalType() With {.TaxAmount = ToCurrency(_TotalTaxAmount),
                                .TaxSubtotal = {New UblLarsen.Ubl2.Cac.TaxSubtotalType() With {.TaxableAmount = ToCurrency(_TotalInvoice - _AllowanceAmount),
                                    .TaxAmount = ToCurrency(_TotalTaxAmount),
                                    .TaxCategory = New UblLarsen.Ubl2.Cac.TaxCategoryType() With {.ID = New UblLarsen.Ubl2.Udt.IdentifierType With {.schemeID = "UN/ECE 5305", .schemeAgencyID = "6", .Value = InvoiceResultClass_var.TaxCategory_ID_Value},
                                        .Percent = CDec(InvoiceResultClass_var.TaxCategory_Percent_var),
                                        .TaxScheme = New UblLarsen.Ubl2.Cac.TaxSchemeType() With {.ID = New UblLarsen.Ubl2.Udt.IdentifierType With {.schemeID = "UN/ECE 5153", .schemeAgencyID = "6", .Value = "VAT"}}}}}}}
            End If


            ' LineExtensionAmount is the sum of quantity times price, and TaxExclusiveAmount is that
            ' sum less the allowance. In the example above they are 100.00, and TaxInclusive and Payable are 115.00.
            .LegalMonetaryTotal = New UblLarsen.Ubl2.Cac.MonetaryTotalType() With {.LineExtensionAmount = ToCurrency(_TotalInvoice), .TaxExclusiveAmount = ToCurrency(_TotalInvoice - _AllowanceAmount), .TaxInclusiveAmount = ToCurrency(_TotalInvoiceWithTax), .AllowanceTotalAmount = ToCurrency(_AllowanceAmount), .PrepaidAmount = ToCurrency(0), .PayableAmount = ToCurrency(_TotalInvoiceWithTax)}

            ' An upper bound of Count − 1 sizes the array to Count elements. For an empty line
            ' list the bound is −1 and the array is empty, and the totals above come only from the
            ' allowance.
            .InvoiceLine = New UblLarsen.Ubl2.Cac.InvoiceLineType(InvoiceResultClass_var.InvoiceLinesClass_Var.Count - 1) {}

            For a = 0 To InvoiceResultClass_var.InvoiceLinesClass_Var.Count - 1
                ' Line net is quantity × price and line tax is quantity × per-unit tax, recomputed
                ' with Val exactly as in the totals loop so each line agrees with the document
                ' totals.
                Dim _InvoicedQuantity_Value As Double = (Val(InvoiceResultClass_var.InvoiceLinesClass_Var(a).InvoicedQuantity_Value) * Val(InvoiceResultClass_var.InvoiceLinesClass_Var(a).Price_PriceAmount))
                Dim _TaxTotal_TaxAmount As Double = (Val(InvoiceResultClass_var.InvoiceLinesClass_Var(a).InvoicedQuantity_Value) * Val(InvoiceResultClass_var.InvoiceLinesClass_Var(a).TaxTotal_TaxAmount))

                ' Written as the line's RoundingAmount: net plus tax, so the sample line gives 100
                ' + 15 = 115.00.
                Dim _QTY_Salary_SubTotal As Double = (_InvoicedQuantity_Value + _TaxTotal_TaxAmount)

                ' The branch follows the invoice-level TaxCategory_ID_Value, not the line's own
                ' Item_ClassifiedTaxCat_ID; under "O" every line's tax category carries the
                ' invoice-wide exemption code and reason.
                If InvoiceResultClass_var.TaxCategory_ID_Value = "O" Then


                    ' Line IDs are 1-based positions in the list. InvoicedQuantity uses CDec,
                    ' which follows the current culture and throws on empty text, while the totals
                    ' read the same string with Val; PriceAmount and the price allowance Amount
                    ' are strings converted implicitly to Decimal for ToCurrency, with the same
                    ' failure on empty text.
                    .InvoiceLine(a) = New UblLarsen.Ubl2.Cac.InvoiceLineType() With {
                        .ID = (a + 1).ToString,
                        .InvoicedQuantity = New UblLarsen.Ubl2.Udt.QuantityType() With {.unitCode = InvoiceResultClass_var.InvoiceLinesClass_Var(a).InvoicedQuantity_unitCode, .Value = CDec(InvoiceResultClass_var.InvoiceLinesClass_Var(a).InvoicedQuantity_Value)},
                        .LineExtensionAmount = ToCurrency(_InvoicedQuantity_Value),
                        .TaxTotal = {New UblLarsen.Ubl2.Cac.TaxTotalType() With {.TaxAmount = ToCurrency(_TaxTotal_TaxAmount), .RoundingAmount = ToCurrency(_QTY_Salary_SubTotal)}},
                        .Item = New UblLarsen.Ubl2.Cac.ItemType() With {
                            .Name = InvoiceResultClass_var.InvoiceLinesClass_Var(a).Item_Name,
                            .ClassifiedTaxCategory = {New UblLarsen.Ubl2.Cac.TaxCategoryType() With {
                                .ID = New UblLarsen.Ubl2.Udt.IdentifierType With {.Value = InvoiceResultClass_var.InvoiceLinesClass_Var(a).Item_ClassifiedTaxCat_ID},
                                .Percent = CDec(InvoiceResultClass_var.InvoiceLinesClass_Var(a).Item_ClassifiedTaxCat_Percent),
                                .TaxScheme = New UblLarsen.Ubl2.Cac.TaxSchemeType() With {.ID = "VAT"},
                                .TaxExemptionReasonCode = InvoiceResultClass_var.TaxExemptionReasonCode_Var,
                                .TaxExemptionReason = {New UblLarsen.Ubl2.Udt.TextType With {.Value = InvoiceResultClass_var.TaxExemptionReason_Var}}}}},
                        .Price = New UblLarsen.Ubl2.Cac.PriceType() With {
                            .PriceAmount = ToCurrency(InvoiceResultClass_var.InvoiceLinesClass_Var(a).Price_PriceAmount),
                            .AllowanceCharge = {New UblLarsen.Ubl2.Cac.AllowanceChargeType With {
                                .ChargeIndicator = InvoiceResultClass_var.InvoiceLinesClass_Var(a).Price_AllowanceCharge.ChargeIndicator,
                                .AllowanceChargeReason = {InvoiceResultClass_var.InvoiceLinesClass_Var(a).Price_AllowanceCharge.AllowanceChargeReason},
                                .Amount = ToCurrency(InvoiceResultClass_var.InvoiceLinesClass_Var(a).Price_AllowanceCharge.Amount)}}}}
                Else

                    ' Same line as in the "O" branch, without the exemption code and reason in
                    ' ClassifiedTaxCategory.
                    .InvoiceLine(a) = New UblLarsen.Ubl2.Cac.InvoiceLineType() With {
                        .ID = (a + 1).ToString,
                        .InvoicedQuantity = New UblLarsen.Ubl2.Udt.QuantityType() With {.unitCode = InvoiceResultClass_var.InvoiceLinesClass_Var(a).InvoicedQuantity_unitCode, .Value = CDec(InvoiceResultClass_var.InvoiceLinesClass_Var(a).InvoicedQuantity_Value)},
                        .LineExtensionAmount = ToCurrency(_InvoicedQuantity_Value),
                        .TaxTotal = {New UblLarsen.Ubl2.Cac.TaxTotalType() With {.TaxAmount = ToCurrency(_TaxTotal_TaxAmount), .RoundingAmount = ToCurrency(_QTY_Salary_SubTotal)}},
                        .Item = New UblLarsen.Ubl2.Cac.ItemType() With {
                            .Name = InvoiceResultClass_var.InvoiceLinesClass_Var(a).Item_Name,
                            .ClassifiedTaxCategory = {New UblLarsen.Ubl2.Cac.TaxCategoryType() With {
                                .ID = New UblLarsen.Ubl2.Udt.IdentifierType With {.Value = InvoiceResultClass_var.InvoiceLinesClass_Var(a).Item_ClassifiedTaxCat_ID},
                                .Percent = CDec(InvoiceResultClass_var.InvoiceLinesClass_Var(a).Item_ClassifiedTaxCat_Percent),
                                .TaxScheme = New UblLarsen.Ubl2.Cac.TaxSchemeType() With {.ID = "VAT"}}}},
                        .Price = New UblLarsen.Ubl2.Cac.PriceType() With {
                            .PriceAmount = ToCurrency(InvoiceResultClass_var.InvoiceLinesClass_Var(a).Price_PriceAmount),
                            .AllowanceCharge = {New UblLarsen.Ubl2.Cac.AllowanceChargeType With {
                                .ChargeIndicator = InvoiceResultClass_var.InvoiceLinesClass_Var(a).Price_AllowanceCharge.ChargeIndicator,
                                .AllowanceChargeReason = {InvoiceResultClass_var.InvoiceLinesClass_Var(a).Price_AllowanceCharge.AllowanceChargeReason},
                                .Amount = ToCurrency(InvoiceResultClass_var.InvoiceLinesClass_Var(a).Price_AllowanceCharge.Amount)}}}}

                End If
            Next
        End With
        Return retVal

    End Function

    ''' <summary>
    ''' Serializes the invoice to filename_Var, then edits the text so the root is unprefixed with
    ''' the Invoice namespace as default and the namespace declarations sit in a fixed order, and
    ''' finally leaves the file as UTF-8 without a byte-order mark. The same file is rewritten
    ''' several times, so nothing else may hold it open during the call.
    ''' </summary>
    Function SaveXML_File(ByRef invoice As UblLarsen.Ubl2.InvoiceType, filename_Var As String) As String

        Dim docFile As String = filename_Var

        ' Tabs indent the output; Encoding.UTF8 makes the writer emit a byte-order mark, which the
        ' later rewrites drop.
        Dim settings As XmlWriterSettings = New XmlWriterSettings With {.Indent = True, .IndentChars = vbTab, .NewLineOnAttributes = False, .Encoding = System.Text.Encoding.UTF8}

        Using writer As XmlWriter = XmlWriter.Create(docFile, settings)
            Dim serializer As XmlSerializer = New XmlSerializer(invoice.[GetType]())
            Dim xmlNameSpaces As XmlSerializerNamespaces = New XmlSerializerNamespaces()
            ' Registering an empty prefix for the empty namespace stops XmlSerializer from adding
            ' its own xsi and xsd declarations to the root element.
            xmlNameSpaces.Add(String.Empty, String.Empty)
            serializer.Serialize(writer, invoice, xmlNameSpaces)
        End Using
        Dim xmlString As String = System.IO.File.ReadAllText(docFile)
        ' These two plain-text replacements turn a root written with a q1 prefix and its xmlns:q1
        ' declaration into an unprefixed root with a default namespace; when no q1 prefix appears
        ' they change nothing, and any other "q1:Invoice" text in the file would change as well.
        xmlString = xmlString.Replace("q1:Invoice", "Invoice")
        xmlString = xmlString.Replace("xmlns:q1", "xmlns")

        ' This swap only fires when the four declarations appear exactly in this order with single
        ' spaces between them; it then reorders them to default, cac, cbc, ext. Any other
        ' serializer output passes through unchanged.
        xmlString = xmlString.Replace("xmlns:cbc=""urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2"" xmlns:ext=""urn:oasis:names:specification:ubl:schema:xsd:CommonExtensionComponents-2"" xmlns:cac=""urn:oasis:names:specification:ubl:schema:xsd:CommonAggregateComponents-2"" xmlns=""urn:oasis:names:specification:ubl:schema:xsd:Invoice-2""", "xmlns=""urn:oasis:names:specification:ubl:schema:xsd:Invoice-2"" xmlns:cac=""urn:oasis:names:specification:ubl:schema:xsd:CommonAggregateComponents-2"" xmlns:cbc=""urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2"" xmlns:ext=""urn:oasis:names:specification:ubl:schema:xsd:CommonExtensionComponents-2""")

        ' UTF8Encoding(False) writes no byte-order mark; ReadAllText had already consumed the one
        ' the writer produced.
        System.IO.File.WriteAllText(docFile, xmlString, New System.Text.UTF8Encoding(False))


        ' Create an instance of XmlDocument and set the PreserveWitespace property to true.
        Dim document As XmlDocument = New XmlDocument() With {.PreserveWhitespace = True}
        ' Load an XML file into the XmlDocument object.
        document.Load(docFile)
        ' Round-trips the file through XmlDocument with whitespace preserved; the read and rewrite
        ' that follow leave the file without a byte-order mark whatever Save emitted.
        document.Save(docFile)

        xmlString = System.IO.File.ReadAllText(docFile)

        System.IO.File.WriteAllText(docFile, xmlString, New System.Text.UTF8Encoding(False))

        ' The returned string is the in-memory document's markup, not the bytes of the file on
        ' disk.
        Return document.InnerXml

    End Function

    ''' <summary>
    ''' Loads the XML file with whitespace preserved and saves it back to the same path. The root
    ''' attributes gathered into customRootAttributes and the prefixes registered in the namespace
    ''' manager are held only in locals and are not applied to the document before Save.
    ''' </summary>
    Private Function ReArrangeAttributesForRootXmlFile(xmlFilename As String)
        Dim document As XmlDocument = New XmlDocument() With {.PreserveWhitespace = True}
        document.Load(xmlFilename)

        Dim xmlNamespaceManager = New XmlNamespaceManager(document.NameTable)

        Dim customRootAttributes As List(Of XmlAttribute) = New List(Of XmlAttribute)()

        For Each attribute1 As XmlAttribute In document.DocumentElement.Attributes
            ' Before any AddNamespace the manager knows only the built-in prefixes, the empty one,
            ' xml and xmlns, so this collects every root attribute with one of those, which covers
            ' ordinary attributes and namespace declarations alike.
            If xmlNamespaceManager.HasNamespace(attribute1.Prefix) Then
                customRootAttributes.Add(attribute1)
            End If
        Next

        xmlNamespaceManager.AddNamespace("cbc",
                                  "urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2")
        xmlNamespaceManager.AddNamespace("ext",
                                  "urn:oasis:names:specification:ubl:schema:xsd:CommonExtensionComponents-2")
        xmlNamespaceManager.AddNamespace("cac",
                                  "urn:oasis:names:specification:ubl:schema:xsd:CommonAggregateComponents-2")
        xmlNamespaceManager.AddNamespace("",
                                  "urn:oasis:names:specification:ubl:schema:xsd:Invoice-2")

        document.Save(xmlFilename)

    End Function

    ''' <summary>
    ''' Re-indents a JSON string by parsing it into Newtonsoft's token objects and serializing them
    ''' again with indentation. Any parse failure returns the literal text "Invalid JSON" instead of
    ''' throwing.
    ''' </summary>
    Function BeautifyJson(jsonString As String) As String
        Try
            ' Deserialize the JSON string into a dynamic object
            Dim json = JsonConvert.DeserializeObject(jsonString)

            ' Serialize the object back to a properly formatted JSON string with indentation
            Return JsonConvert.SerializeObject(json, Newtonsoft.Json.Formatting.Indented)
        Catch ex As Exception
            ' If the input is not valid JSON, return an error message
            Return "Invalid JSON"
        End Try
    End Function

    ''' <summary>
    ''' Overwrites an existing file with DataToSave; StreamWriter(path) replaces the old contents
    ''' and writes UTF-8 without a byte-order mark. When the file is missing it writes nothing and
    ''' shows a message box, so callers wanting a saved copy must create the file first. A relative
    ''' path resolves against the current working directory.
    ''' </summary>
    Sub SaveDataToTxtFile(FilePath As String, DataToSave As String)
        Dim myData As String = FilePath
        If File.Exists(myData) Then
            Dim objWriter As StreamWriter
            'Define a new instance for you StreamWriter object.
            objWriter = New StreamWriter(myData)
            objWriter.Write(DataToSave)
            objWriter.Close()
        Else
            MsgBox("File Not Exist")
        End If
    End Sub

#End Region


    ''' <summary>
    ''' Holds one invoice submission payload under InvoiceRequest, which starts as a new empty
    ''' InvoiceRequestData so its fields can be set without a null check.
    ''' </summary>
    Public Class RequestResult
        Public Property InvoiceRequest As New InvoiceRequestData()
        Public Class InvoiceRequestData
            Public Property Invoice As String
            Public Property InvoiceHash As String
            Public Property Uuid As String
        End Class
    End Class

    ''' <summary>
    ''' Input for the three invoice submission calls: invoiceXml_Base64, InvoiceHash and uuid become
    ''' the JSON keys invoice, invoiceHash and uuid and are sent exactly as stored.
    ''' </summary>
    Public Class InvoiceReportingRequest

        Public Property invoiceXml_Base64() As String
        Public Property InvoiceHash() As String
        Public Property uuid() As String
    End Class


    ''' <summary>
    ''' Allowance or charge data kept as strings. For the document-level allowance the builder
    ''' always writes ChargeIndicator false and reads the tax category; for a line's price allowance
    ''' it copies ChargeIndicator, reason and amount. TaxCategory_Var starts as a new instance so
    ''' its fields can be set directly.
    ''' </summary>
    Public Class AllowanceChargeClass
        Public Property ChargeIndicator() As Boolean
        Public Property AllowanceChargeReason() As String
        Public Property Amount() As String
        Public Property TaxCategory_Var As New TaxCategoryClass

    End Class

    ''' <summary>
    ''' ID_Value is written as the category identifier. Percent is read both with CDec and with Val,
    ''' so it must be a plain number in text, for example "15".
    ''' </summary>
    Public Class TaxCategoryClass
        Public Property ID_Value() As String
        Public Property Percent() As String

    End Class

    ''' <summary>
    ''' One invoice line in text form. The builder multiplies quantity by price and by per-unit tax
    ''' as parsed numbers, and numbers the lines in the XML by their list position.
    ''' </summary>
    Public Class InvoiceLineClass
        Public Property ID() As String
        Public Property InvoicedQuantity_unitCode() As String
        Public Property InvoicedQuantity_Value() As String
        Public Property TaxTotal_TaxAmount() As String
        Public Property Item_Name() As String
        Public Property Item_ClassifiedTaxCat_ID() As String
        Public Property Item_ClassifiedTaxCat_Percent() As String
        Public Property Price_PriceAmount() As String
        Public Property ExemptionReasonCode() As String

        Public Property Price_AllowanceCharge As New AllowanceChargeClass

    End Class
    ''' <summary>
    ''' Supplier party fields in text form; CRN is written as the scheme ID and CRN_Value as the
    ''' identifier of the party identification.
    ''' </summary>
    Public Class AccountingSupplierClass

        Public Property CRN() As String
        Public Property CRN_Value() As String
        Public Property StreetName() As String
        Public Property BuildingNumber() As String
        Public Property PlotIdentification() As String
        Public Property CitySubdivisionName() As String
        Public Property CityName() As String
        Public Property PostalZone() As String
        Public Property CountrySubentity() As String
        Public Property CountryCode() As String
        Public Property PartyTax_CompanyID() As String
        Public Property RegistrationName() As String

    End Class


    ''' <summary>
    ''' Customer party fields. For standard invoices the builder writes all of them except
    ''' PlotIdentification and Phone; for other types only street, city subdivision, country and
    ''' registration name.
    ''' </summary>
    Public Class AccountingCustomerClass

        Public Property CRN() As String
        Public Property CRN_Value() As String
        Public Property StreetName() As String
        Public Property BuildingNumber() As String
        Public Property PlotIdentification() As String
        Public Property CitySubdivisionName() As String
        Public Property CityName() As String
        Public Property PostalZone() As String
        Public Property CountrySubentity() As String
        Public Property CountryCode() As String
        Public Property PartyTax_CompanyID() As String
        Public Property RegistrationName() As String
        Public Property Phone() As String

        'singleton object
        Private Shared _instance As AccountingCustomerClass

        ''' <summary>
        ''' Returns one lazily created shared instance. It is separate from the instance each
        ''' InvoiceResultClass creates for CustomerClass_Var, so filling one does not fill the
        ''' other.
        ''' </summary>
        Public Shared Function GetInstance() As AccountingCustomerClass
            If _instance Is Nothing Then
                _instance = New AccountingCustomerClass()
            End If

            Return _instance
        End Function
        ''' <summary>
        ''' Resets every field to an empty string.
        ''' </summary>
        Public Sub Clear()
            Me.CRN = String.Empty
            Me.CRN_Value = String.Empty
            Me.StreetName = String.Empty
            Me.BuildingNumber = String.Empty
            Me.PlotIdentification = String.Empty
            Me.CitySubdivisionName = String.Empty
            Me.CityName = String.Empty
            Me.PostalZone = String.Empty
            Me.CountrySubentity = String.Empty
            Me.CountryCode = String.Empty
            Me.PartyTax_CompanyID = String.Empty
            Me.RegistrationName = String.Empty
            Me.Phone = String.Empty

        End Sub

    End Class

    ''' <summary>
    ''' Flat, all-string invoice model that FillInv fills and PopulateInvoiceWithSampleData_Invoice
    ''' reads. Party, allowance and line-list properties start as new instances, so callers add
    ''' lines and set nested fields without creating them; the two exemption properties default to
    ''' empty strings because the builder writes them whenever the tax category is "O".
    ''' </summary>
    Public Class InvoiceResultClass

        Public Property ID() As String
        Public Property UUID() As String
        Public Property IssueDate() As String
        Public Property IssueTime() As String
        ''' <summary>
        ''' Compared with InovoiceTypeNameClass.List.Standared to choose the customer block, and
        ''' written as the name attribute of InvoiceTypeCode.
        ''' </summary>
        Public Property InvoiceTypeCode_Name_Simp_02_Or_Stand_01() As String
        Public Property InvoiceTypeCode_Value() As String

        Public Property Note_languageID_AR_Or_EN() As String
        Public Property Note_Value() As String
        Public Property DocumentCurrencyCode_SAR() As String
        Public Property TaxCurrencyCode_SAR() As String
        Public Property InvoiceDocumentReference_ID() As String
        Public Property AdditionalDocumentReference_ICV_ID() As String
        Public Property AdditionalDocumentReference_ICV_UUID() As String
        ''' <summary>
        ''' Base64 text of the previous invoice hash; the builder decodes it, so an invalid value
        ''' throws FormatException there.
        ''' </summary>
        Public Property AdditionalDocumentReference_PIH_Value() As String
        Public Property AdditionalDocumentReference_QR_Value() As String

        Public Property SupplierClass_Var As New AccountingSupplierClass
        Public Property CustomerClass_Var As New AccountingCustomerClass

        Public Property PaymentMeans_Code() As String
        Public Property PaymentMeans_InstructionNote() As String

        Public Property AllowanceCharge_Var As New AllowanceChargeClass

        Public Property TaxAmount_ForAllInv() As String

        Public Property TaxCategory_ID_Value() As String
        Public Property TaxCategory_Percent_var() As String
        Public Property InvoiceLinesClass_Var As New List(Of InvoiceLineClass)

        Public Property TaxExemptionReasonCode_Var() As String = ""
        Public Property TaxExemptionReason_Var() As String = ""

    End Class


    ''' <summary>
    ''' Same three codes and values as InovoiceTypeClass.List, declared directly in the module.
    ''' </summary>
    Public Enum InovoiceTypeVar
        InvoiceDoc = 388
        CreditNote = 381
        DebitNote = 383
    End Enum

End Module
