''' <summary>
''' Bank deposits of the period (expense categories 712-715). Called by MAIN_Reports and
''' Main_reports_7sabat.
''' </summary>
Public Class rptBank
    Inherits ListReport

    Public Sub New()
        MyBase.New("تقرير الإيداعات البنكية")
        AddBranchAndPeriod()
        AddExpenseColumns()
    End Sub
End Class
