' Shows a Crystal Reports booking report, filtered by one id, in a viewer form. The constructor
' stores the report file name and id. Load passes that id to the viewer as two parameters, then
' SetDb loads the report, points its tables at the configured database and binds it to the viewer.
' The loaded document is kept in a field so that closing or disposing the form releases it.
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine

Public Class ReportFormHBooking
    Public Property ReportName As String
    Public Property QuotId As Integer
    Private oReportDoc As ReportDocument
    Private Sub ReportForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' If the icon can't be loaded, the error is swallowed and the form keeps its default
            ' icon.
            Me.Icon = New Icon(gIconFile)
        Catch ex As Exception
        End Try
        Me.Text = My.Settings.ProductVersion

        ' Set the parameter field values on the CrystalReportViewer (if any)

        Dim XParams As ParameterFields = New ParameterFields()
        Dim bookingIdParam As ParameterField = New ParameterField()

        ' The parameter names must match those defined in the report file.
        bookingIdParam.ParameterFieldName = "pB_id"
        Dim val As New ParameterDiscreteValue

        val.Value = QuotId
        bookingIdParam.CurrentValues.Add(val)
        XParams.Add(bookingIdParam)

        ' The same id feeds a second parameter, so QuotId 42 sets both pB_id and pB_id2 to 42.
        Dim bookingIdParam2 As ParameterField = New ParameterField()
        bookingIdParam2.ParameterFieldName = "pB_id2"
        Dim val2 As New ParameterDiscreteValue

        val2.Value = QuotId
        bookingIdParam2.CurrentValues.Add(val2)
        XParams.Add(bookingIdParam2)

        ' These are set before SetDb assigns ReportSource, so they are in place when the report is
        ' bound.
        CrystalReportViewer1.ParameterFieldInfo = XParams

        SetDb()
    End Sub
    Public Sub New(rptName As String, quotId As Integer)
        InitializeComponent()
        ReportName = rptName
        Me.QuotId = quotId
    End Sub
    ''' <summary>
    ''' This runs on both FormClosed and Disposed; clearing the field makes the second call do
    ''' nothing.
    ''' </summary>
    Private Sub ReleaseReport(sender As Object, e As EventArgs) Handles Me.FormClosed, Me.Disposed
        If oReportDoc IsNot Nothing Then
            oReportDoc.Close()
            oReportDoc.Dispose()
            oReportDoc = Nothing
        End If
    End Sub
    Private Sub SetDb()


        Try
            Dim repDoc As New ReportDocument
            ' The field is stored before Load, so ReleaseReport can close the document even if
            ' loading throws.
            oReportDoc = repDoc
            repDoc.Load(Application.StartupPath & "\" & ReportName)
            Dim crConnectionInfo As New ConnectionInfo

            crConnectionInfo.ServerName = My.Settings.XServer
            crConnectionInfo.DatabaseName = My.Settings.XDatabase
            crConnectionInfo.UserID = My.Settings.XUserID
            crConnectionInfo.Password = My.Settings.XPassword

            ' Only main-report tables are re-pointed here; subreport tables keep their stored
            ' connection.
            For Each crTable As Table In repDoc.Database.Tables
                Dim crTablelogoninfo As TableLogOnInfo = crTable.LogOnInfo
                crTable.LogOnInfo.ConnectionInfo = crConnectionInfo
                crTable.ApplyLogOnInfo(crTable.LogOnInfo)
            Next

            If Not CrystalReportViewer1.LogOnInfo Is Nothing Then
                For Each l As TableLogOnInfo In CrystalReportViewer1.LogOnInfo
                    l.ConnectionInfo = crConnectionInfo
                Next
            End If

            ' VerifyDatabase checks the tables against the new connection before Refresh loads the
            ' data.
            repDoc.VerifyDatabase()
            repDoc.Refresh()

            CrystalReportViewer1.ReportSource = repDoc
            CrystalReportViewer1.Refresh()

        Catch ex As Exception
            ' Any failure is shown as a message, and the viewer is left without a report.
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Reads the report from ReportPath joined with no separator, sets only a server name without
    ''' credentials, re-points subreport tables too, and doesn't store the document in oReportDoc.
    ''' </summary>
    Private Sub XSetDb()


        Try
            Dim repDoc As New ReportDocument
            repDoc.Load(My.Settings.ReportPath & ReportName)
            Dim crConnectionInfo As New ConnectionInfo

            crConnectionInfo.ServerName = My.Settings.DbPathName

            For Each t As Table In repDoc.Database.Tables
                t.LogOnInfo.ConnectionInfo = crConnectionInfo
                t.ApplyLogOnInfo(t.LogOnInfo)
            Next

            For Each sr As ReportDocument In repDoc.Subreports
                For Each t2 As Table In sr.Database.Tables
                    t2.LogOnInfo.ConnectionInfo = crConnectionInfo
                    t2.ApplyLogOnInfo(t2.LogOnInfo)
                Next
            Next

            If Not CrystalReportViewer1.LogOnInfo Is Nothing Then
                For Each l As TableLogOnInfo In CrystalReportViewer1.LogOnInfo
                    l.ConnectionInfo = crConnectionInfo
                Next
            End If
            repDoc.VerifyDatabase()
            repDoc.Refresh()

            CrystalReportViewer1.ReportSource = repDoc
            CrystalReportViewer1.Refresh()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
End Class
