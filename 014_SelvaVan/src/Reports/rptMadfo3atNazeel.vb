''' <summary>
''' A guest's payments: the receipts, refunds and services of one booking (no totals: the rows
''' mix money in and out).
''' </summary>
Public Class rptMadfo3atNazeel
    Inherits ListReport

    Public Sub New()
        MyBase.New("مدفوعات النزيل")
        AddVoucherHeader()
        AddParameter("ParamCh_name", "النزيل", GetType(String))
        AddParameter("ParamFrom_Date", "من", GetType(Date), DateFormat)
        AddParameter("ParamTo_Date", "إلى", GetType(Date), DateFormat)
        AddColumn("receipt_date", "التاريخ", DateFormat)
        AddColumn("receipt_no", "رقم السند")
        AddColumn("r_Type", "النوع")
        AddColumn("purpose", "البيان")
        AddColumn("u_name", "المستخدم")
        AddColumn("vat_amount", "الضريبة", AmountFormat)
        AddColumn("lodgingtaxamount", "رسوم الإيواء", AmountFormat)
        AddColumn("total_received", "المبلغ", AmountFormat)
    End Sub
End Class
