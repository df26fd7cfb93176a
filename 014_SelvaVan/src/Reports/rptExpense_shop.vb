''' <summary>
''' A shop's expenses (Main_Reports_shops).
''' </summary>
Public Class rptExpense_shop
    Inherits ListReport

    Public Sub New()
        MyBase.New("تقرير المصروفات")
        AddBranchAndPeriod()
        AddParameter("ParamFloorName", "المحل", GetType(String))
        AddExpenseColumns()
    End Sub
End Class
