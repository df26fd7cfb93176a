''' <summary>
''' Open bookings that end in the period (departures), with the guest's mobile. Called by
''' MAIN_Reports and Main_reports_7sabat.
''' </summary>
Public Class rptMoghadreen
    Inherits ListReport

    Public Sub New()
        MyBase.New("المغادرون")
        AddBranchAndPeriod()
        AddDepartureColumns()
    End Sub
End Class
