''' <summary>
''' A guest's invoice: the receipts (credit) and refunds (debit) of one booking with VAT and lodging
''' tax, and the invoice's QR code.
''' </summary>
Public Class rptFatooraNazeel
    Inherits ListReport

    Public Sub New()
        MyBase.New("فاتورة نزيل")
        AddVoucherHeader()
        AddParameter("ParamCh_name", "النزيل", GetType(String))
        AddParameter("ParamA_name", "الشقة", GetType(String))
        AddParameter("ParamB_No", "رقم الحجز", GetType(String))
        AddParameter("ParamB_DateTime", "تاريخ الدخول", GetType(String))
        AddParameter("ParamB_DateTime2", "تاريخ المغادرة", GetType(String))
        AddColumn("docdate", "التاريخ", DateFormat)
        AddColumn("gdesc", "رقم السند")
        AddColumn("purpose", "البيان")
        AddColumn("cr", "دائن", AmountFormat, True)
        AddColumn("dr", "مدين", AmountFormat, True)
        AddColumn("beforeVAT", "قبل الضريبة", AmountFormat, True)
        AddColumn("vat", "الضريبة", AmountFormat, True)
        AddColumn("lodg", "رسوم الإيواء", AmountFormat, True)
        AddFooterParameter("ParamQR2", "رمز الفاتورة", GetType(String))
    End Sub
End Class
