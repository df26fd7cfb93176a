''' <summary>
''' Guests staying now (open bookings in occupied apartments), with their documents. Called by
''' MAIN_Reports and Main_reports_7sabat.
''' </summary>
Public Class rptCheckINCust
    Inherits ListReport

    Public Sub New()
        MyBase.New("النزلاء الساكنون")
        AddBranchAndPeriod()
        AddGuestColumns()
    End Sub
End Class
