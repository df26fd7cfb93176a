''' <summary>
''' Receipts of the period by booking source (all sources but the first). Called by MAIN_Reports and
''' Main_reports_7sabat.
''' </summary>
Public Class rptBooking
    Inherits ListReport

    Public Sub New()
        MyBase.New("تقرير البوكينج")
        AddBranchAndPeriod()
        AddColumn("Receipt_No", "رقم السند")
        AddColumn("bs_name_ar", "مصدر الحجز")
        AddColumn("b_no", "رقم الحجز")
        AddColumn("Received_From", "العميل")
        AddColumn("receipt_fromdate", "من", DateFormat)
        AddColumn("receipt_todate", "إلى", DateFormat)
        AddColumn("u_name", "المستخدم")
        AddColumn("total_received", "المبلغ", AmountFormat, True)
    End Sub
End Class
