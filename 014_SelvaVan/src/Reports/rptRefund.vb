''' <summary>
''' A refund (one row of h_refundsView) with the amount in words, printed from the booking screens.
''' </summary>
Public Class rptRefund
    Inherits ListReport

    Public Sub New()
        MyBase.New("سند صرف")
        AddVoucherHeader()
        AddField("receipt_no", "رقم السند")
        AddField("receipt_date", "التاريخ", DateFormat)
        AddField("b_no", "رقم الحجز")
        AddField("a_name", "الشقة")
        AddField("ch_name", "صرفنا إلى")
        AddField("purpose", "البيان")
        AddField("receipt_mode", "طريقة الصرف")
        AddField("total_received", "المبلغ", AmountFormat)
        AddWords()
    End Sub
End Class
