''' <summary>
''' A shop's bank deposits (Main_Reports_shops).
''' </summary>
Public Class rptBank_shop
    Inherits ListReport

    Public Sub New()
        MyBase.New("تقرير الإيداعات البنكية")
        AddBranchAndPeriod()
        AddParameter("ParamFloorName", "المحل", GetType(String))
        AddExpenseColumns()
    End Sub
End Class
