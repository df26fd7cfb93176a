''' <summary>
''' The branch's daily report: receipts (Received) and refunds (Paid) of the period, one row each,
''' with the deposits received (ParamGuard). Called by MAIN_Reports and Main_reports_7sabat.
''' </summary>
Public Class rptDailyReport
    Inherits ListReport

    Public Sub New()
        MyBase.New("تقرير اليومية")
        AddBranchAndPeriod()
        AddParameter("ParamGuard", "التأمينات", GetType(Decimal), AmountFormat)
        AddColumn("receipt_date", "التاريخ", DateFormat)
        AddColumn("Receipt_no", "رقم السند")
        AddColumn("b_no", "رقم الحجز")
        AddColumn("a_name", "الشقة")
        AddColumn("ch_name", "العميل")
        AddColumn("receipt_mode", "طريقة الدفع")
        AddColumn("purpose", "البيان")
        AddColumn("Received", "مقبوض", AmountFormat, True)
        AddColumn("Paid", "مصروف", AmountFormat, True)
    End Sub
End Class
