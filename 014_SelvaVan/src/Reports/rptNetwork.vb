''' <summary>
''' Receipts of the period paid other than in cash (card network, transfer, online), with the bank.
''' Called by MAIN_Reports and Main_reports_7sabat.
''' </summary>
Public Class rptNetwork
    Inherits ListReport

    Public Sub New()
        MyBase.New("تقرير الشبكة")
        AddBranchAndPeriod()
        AddNetworkColumns()
    End Sub
End Class
