''' <summary>
''' The cash ledger of the period: receipts (Dr), refunds and expenses (Cr), after the balance
''' carried in (pOpeningBal). Called by MAIN_Reports and Main_reports_7sabat.
''' </summary>
Public Class rptLedger
    Inherits ListReport

    Public Sub New()
        MyBase.New("كشف حساب النقدية")
        AddBranchAndPeriod()
        AddParameter("pOpeningBal", "الرصيد الافتتاحي", GetType(Decimal), AmountFormat)
        AddColumn("VDate", "التاريخ", DateFormat)
        AddColumn("VNo", "رقم السند")
        AddColumn("Description", "البيان")
        AddColumn("BranchName", "الفرع")
        AddColumn("receipt_mode", "طريقة الدفع")
        AddColumn("Dr", "مدين", AmountFormat, True)
        AddColumn("Cr", "دائن", AmountFormat, True)
    End Sub
End Class
