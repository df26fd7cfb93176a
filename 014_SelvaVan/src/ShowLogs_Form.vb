Public Class ShowLogs_Form
    ''' <summary>
    ''' Runs after InitializeComponent, so these flags override any designer values.
    ''' </summary>
    Private Sub ShowLogs_Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Enable HTML drawing for column headers and group headers
        grdBookings.OptionsView.AllowHtmlDrawHeaders = True
        grdBookings.OptionsView.AllowHtmlDrawGroups = True
    End Sub
End Class
