''' <summary>
''' Guests whose booking was closed (checked out) in the period, with their documents. Called by
''' MAIN_Reports and Main_reports_7sabat.
''' </summary>
Public Class rptCheckOutCust
    Inherits ListReport

    Public Sub New()
        MyBase.New("النزلاء المغادرون")
        AddBranchAndPeriod()
        AddGuestColumns()
        AddColumn("checkoutdatetime2", "تاريخ المغادرة", DateTimeFormat)
    End Sub
End Class
