''' <summary>
''' A shop's daily report (Main_Reports_shops): the shape of rptDailyReport for one shop
''' (ParamFloorName).
''' </summary>
Public Class rptDaily
    Inherits ListReport

    Public Sub New()
        MyBase.New("تقرير اليومية")
        AddBranchAndPeriod()
        AddParameter("ParamFloorName", "المحل", GetType(String))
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
