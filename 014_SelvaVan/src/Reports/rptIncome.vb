''' <summary>
''' Revenue per day, net of VAT and lodging tax: booking and other receipts, booking and other
''' refunds. Called by MAIN_Reports and Main_reports_7sabat.
''' </summary>
Public Class rptIncome
    Inherits ListReport

    Public Sub New()
        MyBase.New("تقرير الإيرادات")
        AddBranchAndPeriod()
        AddIncomeColumns()
    End Sub
End Class
