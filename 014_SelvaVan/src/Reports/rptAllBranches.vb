''' <summary>
''' The closing figures of every shop of the period, one row per shop (Main_Reports_shops).
''' </summary>
Public Class rptAllBranches
    Inherits ListReport

    Public Sub New()
        MyBase.New("تقفيل كل المحلات")
        AddBranchAndPeriod()
        AddColumn("floor_name", "المحل")
        AddClosingColumns()
    End Sub
End Class
