''' <summary>
''' A receipt to a company (tax invoice): rptRecSimple's fields with the buyer's VAT number and the
''' branch's address.
''' </summary>
Public Class rptRecCompany
    Inherits ListReport

    Public Sub New()
        MyBase.New("سند قبض - فاتورة ضريبية")
        AddVoucherHeader()
        AddParameter("Parambuilding_no", "رقم المبنى", GetType(String))
        AddParameter("Paramstreet_name", "الشارع", GetType(String))
        AddParameter("Paramcity_name", "المدينة", GetType(String))
        AddParameter("Parampostal_code", "الرمز البريدي", GetType(String))
        AddReceiptFields()
        AddField("vat_number", "الرقم الضريبي للعميل")
        AddWords()
    End Sub
End Class
