''' <summary>
''' Plain data holders for one invoice: receipt number, timing, type and payment codes, amounts and
''' two integer indexes, plus a nested customer record. They carry no logic, so any checking is up
''' to the code that fills them.
''' </summary>
Public Class InvoiceParameters
    Property ReceiptNo As String
    Property Timestamp As Date
    ''' <summary>
    ''' Kept as a string beside the Date Timestamp, so the two can disagree unless both are set
    ''' together.
    ''' </summary>
    Property Time As String
    Property InvoiceTypeCodeName As String
    Property InvoiceTypeCode As String
    Property PaymentMeansCode As String
    Property TaxableAmount As Decimal
    Property VatTotal As Decimal
    Property ReceiptTypeIndex As Integer
    Property ModeIndex As Integer
    ''' <summary>
    ''' Starts as Nothing, so a CustomerInfoClass must be assigned before its fields are read.
    ''' </summary>
    Property CustomerInfo As CustomerInfoClass
End Class

''' <summary>
''' All customer fields are free strings with no format checks.
''' </summary>
Public Class CustomerInfoClass
    Property CRN As String
    Property StreetName As String
    Property BuildingNumber As String
    Property PlotIdentification As String
    Property CitySubdivisionName As String
    Property CityName As String
    Property PostalZone As String
    Property CountrySubentity As String
    Property CountryCode As String
    Property PartyTax_CompanyID As String
    Property RegistrationName As String
End Class
