''' <summary>
''' Room transfers of the period: booking, guest, old and new apartment, reason, user
''' (MAIN_Reports).
''' </summary>
Public Class rptRoomTransfer
    Inherits ListReport

    Public Sub New()
        MyBase.New("تقرير نقل الغرف")
        AddBranchAndPeriod()
        AddColumn("ChangeDateTime", "التاريخ", DateTimeFormat)
        AddColumn("b_no", "رقم الحجز")
        AddColumn("ch_name", "العميل")
        AddColumn("old_room", "من شقة")
        AddColumn("new_room", "إلى شقة")
        AddColumn("fromdate", "من", DateFormat)
        AddColumn("toDate", "إلى", DateFormat)
        AddColumn("Reason", "السبب")
        AddColumn("UserName", "المستخدم")
    End Sub
End Class
