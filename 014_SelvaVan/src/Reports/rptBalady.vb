''' <summary>
''' The municipality report: receipts of the period net of taxes, with the refund that used each and
''' what remains. Called by MAIN_Reports and Main_reports_7sabat.
''' </summary>
Public Class rptBalady
    Inherits ListReport

    Public Sub New()
        MyBase.New("تقرير البلدية")
        AddBranchAndPeriod()
        AddColumn("Receipt_no", "رقم السند")
        AddColumn("receipt_date", "التاريخ", DateFormat)
        AddColumn("a_name", "الشقة")
        AddColumn("atype_name", "النوع")
        AddColumn("ch_name", "العميل")
        AddColumn("receipt_fromdate", "من", DateFormat)
        AddColumn("receipt_todate", "إلى", DateFormat)
        AddColumn("Received", "المبلغ", AmountFormat, True)
        AddColumn("rft", "المسترد", AmountFormat, True)
        AddColumn("W", "الصافي", AmountFormat, True)
    End Sub
End Class
