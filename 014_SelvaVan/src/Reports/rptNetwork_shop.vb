''' <summary>
''' A shop's non-cash receipts (Main_Reports_shops).
''' </summary>
Public Class rptNetwork_shop
    Inherits ListReport

    Public Sub New()
        MyBase.New("تقرير الشبكة")
        AddBranchAndPeriod()
        AddParameter("ParamFloorName", "المحل", GetType(String))
        AddNetworkColumns()
    End Sub
End Class
