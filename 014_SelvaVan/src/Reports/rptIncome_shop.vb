''' <summary>
''' A shop's revenue per day (Main_Reports_shops).
''' </summary>
Public Class rptIncome_shop
    Inherits ListReport

    Public Sub New()
        MyBase.New("تقرير الإيرادات")
        AddBranchAndPeriod()
        AddParameter("ParamFloorName", "المحل", GetType(String))
        AddIncomeColumns()
    End Sub
End Class
