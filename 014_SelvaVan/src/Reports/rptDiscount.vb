''' <summary>
''' Discounts given in the period: booking, apartment, discount type and reason, user
''' (MAIN_Reports).
''' </summary>
Public Class rptDiscount
    Inherits ListReport

    Public Sub New()
        MyBase.New("تقرير الخصومات")
        AddBranchAndPeriod()
        AddColumn("discountdate", "التاريخ", DateFormat)
        AddColumn("b_no", "رقم الحجز")
        AddColumn("a_name", "الشقة")
        AddColumn("dt_name", "نوع الخصم")
        AddColumn("discountreason", "السبب")
        AddColumn("FName", "المستخدم")
        AddColumn("Discount", "الخصم", AmountFormat, True)
        AddColumn("Discount_R_amt", "قيمة الخصم", AmountFormat, True)
    End Sub
End Class
