''' <summary>
''' Refunds of the period with the receipt each used. Called by MAIN_Reports and
''' Main_reports_7sabat.
''' </summary>
Public Class rptRefunds
    Inherits ListReport

    Public Sub New()
        MyBase.New("تقرير سندات الصرف")
        AddBranchAndPeriod()
        AddColumn("Receipt_No", "رقم السند")
        AddColumn("Receipt_date", "التاريخ", DateFormat)
        AddColumn("B_No", "رقم الحجز")
        AddColumn("a_name", "الشقة")
        AddColumn("used", "سند القبض")
        AddColumn("Purpose", "البيان")
        AddColumn("FName", "المستخدم")
        AddColumn("Comments", "ملاحظات")
        AddColumn("total_received", "المبلغ", AmountFormat, True)
    End Sub
End Class
