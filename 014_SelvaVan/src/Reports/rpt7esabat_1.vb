''' <summary>
''' Every branch's receipts of the period by kind and mode, refunds and taxes, one row per branch
''' (Reports_7esabat).
''' </summary>
Public Class rpt7esabat_1
    Inherits ListReport

    Public Sub New()
        MyBase.New("تقرير الحسابات")
        AddBranchAndPeriod()
        AddColumn("wh_name", "الفرع")
        AddColumn("cash_amt", "المقبوضات", AmountFormat, True)
        AddColumn("rf_amt", "المصروفات", AmountFormat, True)
        AddColumn("C", "نقدي", AmountFormat, True)
        AddColumn("N", "شبكة", AmountFormat, True)
        AddColumn("O", "حجوزات مدفوعة", AmountFormat, True)
        AddColumn("T", "تحويل بنكي", AmountFormat, True)
        AddColumn("Ins", "تأمين", AmountFormat, True)
        AddColumn("vat", "الضريبة", AmountFormat, True)
        AddColumn("lodg", "رسوم الإيواء", AmountFormat, True)
        AddColumn("other", "أخرى", AmountFormat, True)
        AddColumn("without_amt", "بدون ضريبة", AmountFormat, True)
    End Sub
End Class
