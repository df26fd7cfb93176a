Namespace SelvaVan
''' <summary>
''' The Shomoos registration list: bookings with their guest, apartment and whether they were
''' registered in and out of Shomoos. Printed from fensatroForm (one branch, with the period) and
''' Fensatro_Mojam3Form (all branches, the grid's rows).
''' </summary>
Public Class fensatro
    Inherits ListReport

    Public Sub New()
        MyBase.New("تسجيل النزلاء في شموس")
        AddBranchAndPeriod()
        AddColumn("B_No", "رقم الحجز")
        AddColumn("B_date", "التاريخ")
        AddColumn("wh_name", "الفرع")
        AddColumn("a_name", "الشقة")
        AddColumn("ch_name", "النزيل")
        AddColumn("Days", "الأيام", AmountFormat)
        AddColumn("Dependants", "المرافقون")
        AddColumn("RegistrationStatus", "الدخول")
        AddColumn("CancellationStatus", "الخروج")
        AddColumn("BookingStatus", "الحالة")
        AddColumn("LastMessage", "آخر رسالة")
    End Sub
End Class
End Namespace
