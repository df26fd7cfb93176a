''' <summary>
''' Open bookings that end within the coming seven days (MAIN_Reports); its caller gives only the
''' branch name.
''' </summary>
Public Class rptMoghadreenforWeek
    Inherits ListReport

    Public Sub New()
        MyBase.New("المغادرون خلال أسبوع")
        AddParameter("ParamWh_name", "الفرع", GetType(String))
        AddDepartureColumns()
    End Sub
End Class
