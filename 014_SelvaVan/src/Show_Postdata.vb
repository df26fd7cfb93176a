''' <summary>
''' Form whose Load handler is empty, so loading runs no setup.
''' </summary>
Public Class Show_Postdata

    Private Sub Show_Postdata_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
