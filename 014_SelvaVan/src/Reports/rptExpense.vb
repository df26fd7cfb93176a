''' <summary>
''' Expenses of the period with their category (all categories but the bank deposits 712-715).
''' Called by MAIN_Reports and Main_reports_7sabat.
''' </summary>
Public Class rptExpense
    Inherits ListReport

    Public Sub New()
        MyBase.New("تقرير المصروفات")
        AddBranchAndPeriod()
        AddExpenseColumns()
    End Sub
End Class
